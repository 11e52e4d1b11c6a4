Public Class frmValleyRatingCurve
    'This variable is used in the form resize process.  It is needed 
    'to avoid de-facto recursive call of the plotting procedure.

    Public HasPlot As Boolean
    Public ResizingForm As Boolean 'used to keep from re-drawing form during resize
    Public SavedRatingCurve As cRatingCurve

    Public Sub ShowTheForm()
        Me.Show()
    End Sub

    Private Sub frmValleyRatingCurve_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Closing is cancelled and the form is only hidden, so this one instance keeps its inputs,
        ' table, HasPlot and SavedRatingCurve between showings.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub btnComputePlotRatingCurve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComputePlotRatingCurve.Click
        'If there is no interior cross section data
        'then inform the user and exit.

        '2/25/2010

        ComputeTheRatingCurve()
        PlotTheRatingCurve()
    End Sub

    Public Sub ComputeTheRatingCurve()

        ' Cleared first so that any early return below leaves Paint and ResizeEnd with nothing to
        ' draw. SavedRatingCurve still holds the previous curve.
        HasPlot = False

        'Define variables.
        Dim i As Integer
        Dim NewRow As DataRow
        Dim MessageString As String = ""
        Dim NumPoints As Integer
        Dim ErrorCond As Boolean
        Dim RatingCurve As cRatingCurve

        'There must be at least 3 cross section points in the table.
        'Get the data from the grid and into an object.

        '2/25/2010

        Dim mXSectionData As New cXSectionData
        mXSectionData.GetDataFromGrid(TWDataTable, _
                frmValleyCrossSection1.txtChannelSlope.Text.Trim(), frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim(), _
                frmValleyCrossSection1.txtRightOverBankStation.Text.Trim())

        'Check for errors in the data.
        mXSectionData.CheckData(ErrorCond, MessageString)

        'If there are data errors then notify the user and exit.
        If ErrorCond Then
            ' The cross-section form is shown before the message so the user can see the data that
            ' failed the check.
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(MessageString)
            mXSectionData = Nothing
            Return
        End If

        'Process the raw data entered by the user and move on.
        mXSectionData.ProcessRawData()

        'Create a rating curve object.
        RatingCurve = New cRatingCurve

        'Put the cross-sectional data into the rating curve object.
        RatingCurve.XSection = mXSectionData

        'Give the rating curve data for the starting and stopping elevations 
        'and for the increment.
        RatingCurve.StartElev = Trim(frmValleyRatingCurve1.txtStartElev.Text)
        RatingCurve.EndElev = Trim(frmValleyRatingCurve1.txtEndElev.Text)
        RatingCurve.StepSize = Trim(frmValleyRatingCurve1.txtIncrement.Text)

        'Check the rating curve data for errors.
        RatingCurve.CheckData(ErrorCond, MessageString)

        'If there are errors then notify the user and exit.
        If ErrorCond Then
            MessageBox.Show(MessageString)
            RatingCurve = Nothing
            mXSectionData = Nothing
            Return
        End If

        'Compute the rating curve.
        RatingCurve.ComputeRatingCurve()

        'Put the results of the rating curve computations in the table
        'of results.
        TWRatingCurveDT.Rows.Clear()

        ' The table arrays are read from index 1. A count of zero skips the loop and leaves the
        ' table empty.
        NumPoints = RatingCurve.NumTablePoints()
        For i = 1 To NumPoints

            NewRow = TWRatingCurveDT.NewRow

            ' Values are stored as "N2" text with the culture's group separator, e.g. 1234.567
            ' becomes "1,234.57". These column names must match TWRatingCurveDT.
            NewRow.Item("Stage") = RatingCurve.TableWSElev(i).ToString("N2")
            NewRow.Item("Depth") = RatingCurve.TableDepth(i).ToString("N2")
            NewRow.Item("Q") = RatingCurve.TableQ(i).ToString("N2")
            NewRow.Item("Velocity") = RatingCurve.TableVelocity(i).ToString("N2")
            NewRow.Item("Area") = RatingCurve.TableWArea(i).ToString("N2")
            NewRow.Item("Conveyance") = RatingCurve.TableConveyance(i).ToString("N2")
            TWRatingCurveDT.Rows.Add(NewRow)

        Next

        'If there are no points to plot then inform the user and exit.
        If RatingCurve.NumPlotPoints() < 1 Then
            MessageBox.Show("There are no data points to plot.")
            Return
        End If

        'Save the rating curve.  Used for plotting, printing, or saving.

        '2/25/2010

        SavedRatingCurve = New cRatingCurve
        ' SavedRatingCurve now refers to the same object just computed.
        SavedRatingCurve = RatingCurve

        HasPlot = True

    End Sub

    Public Sub PlotTheRatingCurve()

        ' Without a computed curve, nothing is drawn and the panel keeps its earlier contents.
        If Not HasPlot Then Return

        Dim PlotValleyRatingCurve As New PlotTheValleyRatingCurve
        PlotValleyRatingCurve.PicBox = panelValleyRatingCurvePlot
        PlotValleyRatingCurve.mXRateCurve = SavedRatingCurve
        PlotValleyRatingCurve.PlotRatingCurveOnPictureBox()

    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        ' WhichToPrint must be set before ShowDialog so the printer form knows to print the table.
        frmSelectPrinter1.WhichToPrint = WhatToPrint.ValleyRatingCurveTable
        frmSelectPrinter1.ShowDialog()
        Return

    End Sub

    ''' <summary>
    ''' This recomputes from the current inputs rather than reusing SavedRatingCurve. It never sets
    ''' HasPlot or SavedRatingCurve, so later Paint and ResizeEnd events redraw the saved curve, not
    ''' the one printed here.
    ''' </summary>
    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click

        'If there is no interior cross section data or bridge geomentry and flow data 
        'then inform the user and exit.

        '2/25/2010

        'Define variables.
        Dim i As Integer
        Dim NewRow As DataRow
        Dim MessageString As String = ""
        Dim NumPoints As Integer
        Dim ErrorCond As Boolean
        Dim RatingCurve As cRatingCurve



        'There must be at least 3 cross section points in the table.
        'Get the data from the grid and into an object.

        '2/25/2010

        Dim mXSectionData As New cXSectionData
        mXSectionData.GetDataFromGrid(TWDataTable, _
                frmValleyCrossSection1.txtChannelSlope.Text.Trim(), frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim(), _
                frmValleyCrossSection1.txtRightOverBankStation.Text.Trim())

        'Check for errors in the data.
        mXSectionData.CheckData(ErrorCond, MessageString)

        'If there are data errors then notify the user and exit.
        If ErrorCond Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(MessageString)
            mXSectionData = Nothing
            Return
        End If

        'Process the raw data entered by the user and move on.
        mXSectionData.ProcessRawData()

        'Create a rating curve object.
        RatingCurve = New cRatingCurve

        'Put the cross-sectional data into the rating curve object.
        RatingCurve.XSection = mXSectionData

        'Give the rating curve data for the starting and stopping elevations 
        'and for the increment.
        RatingCurve.StartElev = Trim(frmValleyRatingCurve1.txtStartElev.Text)
        RatingCurve.EndElev = Trim(frmValleyRatingCurve1.txtEndElev.Text)
        RatingCurve.StepSize = Trim(frmValleyRatingCurve1.txtIncrement.Text)

        'Check the rating curve data for errors.
        RatingCurve.CheckData(ErrorCond, MessageString)

        'If there are errors then notify the user and exit.
        If ErrorCond Then
            MessageBox.Show(MessageString)
            RatingCurve = Nothing
            mXSectionData = Nothing
            Return
        End If

        'Compute the rating curve.
        RatingCurve.ComputeRatingCurve()

        'Put the results of the rating curve computations in the table
        'of results.
        TWRatingCurveDT.Rows.Clear()

        NumPoints = RatingCurve.NumTablePoints()
        For i = 1 To NumPoints

            NewRow = TWRatingCurveDT.NewRow

            NewRow.Item("Stage") = RatingCurve.TableWSElev(i).ToString("N2")
            NewRow.Item("Depth") = RatingCurve.TableDepth(i).ToString("N2")
            NewRow.Item("Q") = RatingCurve.TableQ(i).ToString("N2")
            NewRow.Item("Velocity") = RatingCurve.TableVelocity(i).ToString("N2")
            NewRow.Item("Area") = RatingCurve.TableWArea(i).ToString("N2")
            NewRow.Item("Conveyance") = RatingCurve.TableConveyance(i).ToString("N2")
            TWRatingCurveDT.Rows.Add(NewRow)

        Next

        'If there are no points to plot then inform the user and exit.
        If RatingCurve.NumPlotPoints() < 1 Then
            MessageBox.Show("There are no data points to print.")
            Return
        End If


        'Plot the rating curve first.
        Dim PlotValleyRatingCurve As New PlotTheValleyRatingCurve
        PlotValleyRatingCurve.PicBox = panelValleyRatingCurvePlot
        PlotValleyRatingCurve.mXRateCurve = RatingCurve
        PlotValleyRatingCurve.PlotRatingCurveOnPictureBox()

        ' The print module reads the curve from this module field, so it must be set before the
        ' printer dialog opens.
        modPrintValleyRatingCurvePlot.mXRateCurve = RatingCurve
        frmSelectPrinter1.WhichToPrint = WhatToPrint.ValleyRatingCurvePlot
        frmSelectPrinter1.ShowDialog()
        Return

    End Sub

    Private Sub frmValleyRatingCurve_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The form is placed 10 pixels inside frmMain.Panel1 on every side. For example, a panel
        ' 1000 wide gives a form 980 wide.
        Me.Left = 10
        Me.Top = 10
        Me.Width = frmMain.Panel1.Width - 2 * Me.Left
        Me.Height = frmMain.Panel1.Height - 2 * Me.Top

    End Sub

    Private Sub frmValleyRatingCurve_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        If Not HasPlot Then Return
        ' Drawing is skipped while the user drags the border. ResizeEnd draws the curve once when
        ' the drag finishes.
        If ResizingForm Then Return

        'Plot the rating curve.
        PlotTheRatingCurve()

    End Sub

    Private Sub frmValleyRatingCurve_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeBegin
        ResizingForm = True
    End Sub

    Private Sub frmValleyRatingCurve_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        ' The flag is cleared before the HasPlot test, so it is reset even when there is no plot.
        ResizingForm = False

        If Not HasPlot Then Return

        'Plot the rating curve.
        PlotTheRatingCurve()

    End Sub

End Class
