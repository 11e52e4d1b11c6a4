''' <summary>
''' Collects road grade profile data for the left and right overbanks in two grids, validates and
''' plots each profile, and sends plots or tables to the printer dialog. A plot button builds a
''' cRoadGradeProfile from the grid's data table and the flow skew text, runs CheckData, then
''' ProcessRawData, and keeps the result. Paint, resize, tab change and the timer then redraw only
''' the kept profiles through modPlotOverbankRoadGradeProfile, so redraws never re-read the grids.
''' One context menu serves both grids and remembers which grid opened it, so later paste and insert
''' steps go to the right table.
''' </summary>
Public Class frmOverFlowProfile

    ''' <summary>
    ''' One menu instance is shared by both grids; its SourceControl tells which grid it was opened
    ''' on.
    ''' </summary>
    Private GridPopUpContextMenuStrip As ContextMenuStrip
    ''' <summary>
    ''' Grid row chosen in TryInsertBlankRows, kept so InsertBlankRows can use it after the modal
    ''' insert dialog closes.
    ''' </summary>
    Private InsertRowsStartRow As Integer

    ''' <summary>
    ''' Name of the grid that last opened the context menu; InsertBlankRows depends on it being set
    ''' before it runs.
    ''' </summary>
    Private TheGridClicked As String = ""
    ''' <summary>
    ''' True only after a left profile passes CheckData and is saved; redraw paths test it before
    ''' plotting.
    ''' </summary>
    Public HasLeftProfilePlot As Boolean
    Public HasRightProfilePlot As Boolean
    ''' <summary>
    ''' Set between ResizeBegin and ResizeEnd so Paint and tab changes skip redrawing during a drag.
    ''' </summary>
    Public ResizingForm As Boolean

    ''' <summary>
    ''' Validated, processed profiles that redraws reuse instead of rebuilding from the grids.
    ''' </summary>
    Private SavedLeftRoadGradePlot As cRoadGradeProfile
    Private SavedRightRoadGradePlot As cRoadGradeProfile

    Public Sub New()

        InitializeComponent()

        ' The item texts added here must match the strings tested in
        ' GridPopUpContextMenuStrip_ItemClicked.
        GridPopUpContextMenuStrip = New ContextMenuStrip()
        GridPopUpContextMenuStrip.Items.Add("Copy")
        GridPopUpContextMenuStrip.Items.Add("Paste")
        GridPopUpContextMenuStrip.Items.Add("Insert Rows")
        AddHandler GridPopUpContextMenuStrip.ItemClicked, AddressOf GridPopUpContextMenuStrip_ItemClicked

        dgRoadGradeProfile.ContextMenuStrip = GridPopUpContextMenuStrip
        dgRoadGradeProfileR.ContextMenuStrip = GridPopUpContextMenuStrip

    End Sub

    Public Sub ShowTheForm()

        Me.Show()

    End Sub

    ''' <summary>
    ''' Only a user close is cancelled and turned into Hide, so grid data and saved plots survive
    ''' for the next ShowTheForm; other close reasons go ahead normally.
    ''' </summary>
    Private Sub frmOverFlowProfile_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True 'This cancels the close event.
        Me.Hide() 'This simply hides the form.

    End Sub
    Private Sub frmOverFlowProfile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim FlowSkewText As String = ""

        FlowSkewText = "Flow Skew (from perpendicular): Enter the angle by which the flow direction over the roadway varies from perpendicular to the roadway centerline (perpendicular is 0 degress)."

        Label5.Text = FlowSkewText
        Label6.Text = FlowSkewText

        Me.Left = 10
        Me.Top = 10
        ' Fits the form inside frmMain.Panel1 with a margin equal to the offset on each side, e.g.
        ' a 1000-pixel-wide panel gives 1000 - 2*10 = 980.
        Me.Width = (frmMain.Panel1.Width - (2 * Me.Left))
        Me.Height = (frmMain.Panel1.Height - (2 * Me.Top))
    End Sub
    Private Sub btnPrintRoadGradeProfileLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintRoadGradeProfileLeft.Click

        frmSelectPrinter1.WhichToPrint = WhatToPrint.RoadGradeProfileLeft
        frmSelectPrinter1.ShowDialog()

    End Sub
    Private Sub btnPrintRoadGradeProfileRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintRoadGradeProfileRight.Click

        frmSelectPrinter1.WhichToPrint = WhatToPrint.RoadGradeProfileRight
        frmSelectPrinter1.ShowDialog()

    End Sub

    Sub PlotTheLeftProfile()

        ' Returns quietly when no validated left profile exists, so redraw callers can invoke it
        ' freely.
        If Not HasLeftProfilePlot Then
            Return
        End If

        ' The shared profile, plot-only flag and target panel are all set before PlotTheData runs,
        ' since it draws from those shared values.
        mRoadGradeProfile = SavedLeftRoadGradePlot
        mbPlotProfileOnly = True
        modPlotOverbankRoadGradeProfile.PicBox = Panel1
        modPlotOverbankRoadGradeProfile.PlotTheData()

    End Sub

    Private Sub btnPlotTheProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheProfile.Click

        ' Cleared first so that an empty or invalid grid leaves no earlier plot to be redrawn on
        ' the next paint.
        HasLeftProfilePlot = False

        Dim DataError As Boolean = False
        Dim ErrorString As String = ""
        Dim mRoadGradeProfile As cRoadGradeProfile

        mRoadGradeProfile = New cRoadGradeProfile()

        ' Reads rows from the left data table together with the trimmed flow skew text from the
        ' frmOverFlowProfile1 instance.
        mRoadGradeProfile.GetDataFromGrid(LeftRoadGradeProfileDT, frmOverFlowProfile1.txtFlowSkew.Text.Trim)

        If mRoadGradeProfile.ThereIsData = False Then
            MsgBox("No Road Grade Profile Data has been entered for the Left Overbank.")
            Return
        End If

        If mRoadGradeProfile.ThereIsData Then

            mRoadGradeProfile.CheckData(DataError, ErrorString)

            If DataError Then
                MsgBox("Road Grade Profile - LOB: " & ErrorString)
                mRoadGradeProfile = Nothing
                Return
            End If

            ' Processing happens only after CheckData reports no error.
            mRoadGradeProfile.ProcessRawData()

        End If

        ' The profile is saved and the flag set only once it is valid, then drawn at once.
        SavedLeftRoadGradePlot = mRoadGradeProfile
        HasLeftProfilePlot = True
        PlotTheLeftProfile()

    End Sub

    Sub PlotTheRightProfile()

        If Not HasRightProfilePlot Then
            Return
        End If

        mRoadGradeProfile = SavedRightRoadGradePlot
        mbPlotProfileOnly = True
        modPlotOverbankRoadGradeProfile.PicBox = Panel2
        modPlotOverbankRoadGradeProfile.PlotTheData()

    End Sub

    Private Sub btnPlotTheProfileRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlotTheProfileRight.Click

        ' Same flow as the left plot, using the right table, skew box, Panel2 and the right saved
        ' profile.
        HasRightProfilePlot = False

        Dim DataError As Boolean = False
        Dim ErrorString As String = ""
        Dim mRoadGradeProfile As cRoadGradeProfile

        mRoadGradeProfile = New cRoadGradeProfile()

        mRoadGradeProfile.GetDataFromGrid(RightRoadGradeProfileDT, frmOverFlowProfile1.txtFlowSkewR.Text.Trim)

        If mRoadGradeProfile.ThereIsData = False Then
            MsgBox("No Road Grade Profile Data has been entered for the Right Overbank.")
            Return
        End If

        If mRoadGradeProfile.ThereIsData Then

            mRoadGradeProfile.CheckData(DataError, ErrorString)

            If DataError Then
                MsgBox("Road Grade Profile - ROB: " & ErrorString)
                mRoadGradeProfile = Nothing
                Return
            End If

            mRoadGradeProfile.ProcessRawData()

        End If


        SavedRightRoadGradePlot = mRoadGradeProfile
        HasRightProfilePlot = True
        PlotTheRightProfile()

    End Sub
    ''' <summary>
    ''' Builds and validates a fresh left profile from the grid rather than using the saved one,
    ''' plots it on Panel1, then opens the printer dialog; HasLeftProfilePlot and the saved profile
    ''' are left unchanged.
    ''' </summary>
    Private Sub btnPrintTheProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintTheProfile.Click

        Dim DataError As Boolean = False
        Dim ErrorString As String = ""
        Dim mRoadGradeProfile As cRoadGradeProfile

        mRoadGradeProfile = New cRoadGradeProfile()

        mRoadGradeProfile.GetDataFromGrid(LeftRoadGradeProfileDT, frmOverFlowProfile1.txtFlowSkew.Text.Trim)

        If mRoadGradeProfile.ThereIsData = False Then
            MsgBox("No Road Grade Profile Data has been entered for the Left Overbank.")
            Return
        End If

        If mRoadGradeProfile.ThereIsData Then

            mRoadGradeProfile.CheckData(DataError, ErrorString)

            If DataError Then
                MsgBox("Road Grade Profile - LOB: " & ErrorString)
                mRoadGradeProfile = Nothing
                Return
            End If

            mRoadGradeProfile.ProcessRawData()

        End If

        ' We'll plot the profile and then print it
        modPlotOverbankRoadGradeProfile.mRoadGradeProfile = mRoadGradeProfile
        mbPlotProfileOnly = True
        modPlotOverbankRoadGradeProfile.PicBox = Panel1

        modPlotOverbankRoadGradeProfile.PlotTheData()

        ' Marks the plot being printed as the left overbank; the right print handler sets it
        ' False.
        mLOB = True

        ' Now print
        frmSelectPrinter1.WhichToPrint = WhatToPrint.RoadGradeProfilePlot
        frmSelectPrinter1.ShowDialog()

    End Sub

    ''' <summary>
    ''' Mirror of the left print handler for the right grid, Panel2 and mLOB = False.
    ''' </summary>
    Private Sub btnPrintTheProfileR_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintTheProfileR.Click

        Dim DataError As Boolean = False
        Dim ErrorString As String = ""
        Dim mRoadGradeProfile As cRoadGradeProfile

        mRoadGradeProfile = New cRoadGradeProfile()

        mRoadGradeProfile.GetDataFromGrid(RightRoadGradeProfileDT, frmOverFlowProfile1.txtFlowSkewR.Text.Trim)

        If mRoadGradeProfile.ThereIsData = False Then
            MsgBox("No Road Grade Profile Data has been entered for the Right Overbank.")
            Return
        End If

        If mRoadGradeProfile.ThereIsData Then

            mRoadGradeProfile.CheckData(DataError, ErrorString)

            If DataError Then
                MsgBox("Road Grade Profile - ROB: " & ErrorString)
                mRoadGradeProfile = Nothing
                Return
            End If

            mRoadGradeProfile.ProcessRawData()

        End If

        ' We'll plot the profile and then print it
        modPlotOverbankRoadGradeProfile.mRoadGradeProfile = mRoadGradeProfile
        mbPlotProfileOnly = True
        modPlotOverbankRoadGradeProfile.PicBox = Panel2

        modPlotOverbankRoadGradeProfile.PlotTheData()

        mLOB = False

        ' Now print
        frmSelectPrinter1.WhichToPrint = WhatToPrint.RoadGradeProfilePlot
        frmSelectPrinter1.ShowDialog()

    End Sub
    ''' <summary>
    ''' Each paint redraws the saved plots, except while a resize drag is under way.
    ''' </summary>
    Private Sub frmOverFlowProfile_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If ResizingForm = True Then Return
        If HasLeftProfilePlot = True Then PlotTheLeftProfile()
        If HasRightProfilePlot = True Then PlotTheRightProfile()

    End Sub
    Private Sub frmOverFlowProfile_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ResizingForm = True

    End Sub
    ''' <summary>
    ''' Clears the resize flag and redraws once now that the final size is known.
    ''' </summary>
    Private Sub frmOverFlowProfile_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        ResizingForm = False

        If HasLeftProfilePlot = True Then PlotTheLeftProfile()
        If HasRightProfilePlot = True Then PlotTheRightProfile()


    End Sub
    ''' <summary>
    ''' Redraws after a tab switch so the newly shown panel gets its plot.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        If ResizingForm = True Then Return
        If HasLeftProfilePlot = True Then PlotTheLeftProfile()
        If HasRightProfilePlot = True Then PlotTheRightProfile()

    End Sub
    Sub plotDataOnDisplay()

        If HasLeftProfilePlot = True Then PlotTheLeftProfile()
        If HasRightProfilePlot = True Then PlotTheRightProfile()

    End Sub
    ''' <summary>
    ''' Disables itself before redrawing, so each enabling of the timer gives exactly one redraw.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Timer1.Enabled = False
        plotDataOnDisplay()

    End Sub
    Private Sub GridPopUpContextMenuStrip_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)


        Dim ClickedItem As String = ""
        ClickedItem = e.ClickedItem.Text

        Dim GridName As String = ""
        ' Identifies the grid by control name; the names tested below must match the grid
        ' controls' names.
        GridName = GridPopUpContextMenuStrip.SourceControl.Name.ToString
        TheGridClicked = GridName

        If ClickedItem = "Paste" Then
            Call PasteFromClipBoard(GridName)
            Exit Sub
        End If

        If ClickedItem = "Insert Rows" Then
            Call TryInsertBlankRows()
            Exit Sub
        End If

        ' Copy goes to the grid the menu was opened on; another source name does nothing.
        If ClickedItem = "Copy" Then

            Select Case GridName
                Case Is = "dgRoadGradeProfile"
                    CopyTailwaterGridSelectionToClipBoard(dgRoadGradeProfile)
                Case Is = "dgRoadGradeProfileR"
                    CopyTailwaterGridSelectionToClipBoard(dgRoadGradeProfileR)
            End Select

            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Pastes clipboard data into the data table behind the named grid, starting at that grid's
    ''' first selected row.
    ''' </summary>
    Sub PasteFromClipBoard(ByVal GridName As String)

        ' Stays 0 if GridName matches neither grid, and in that case the paste below also does
        ' nothing.
        Dim StartRow As Integer = 0

        Select Case GridName
            Case Is = "dgRoadGradeProfile"
                StartRow = GetFirstSelectedRowInGrid(dgRoadGradeProfile)
            Case Is = "dgRoadGradeProfileR"
                StartRow = GetFirstSelectedRowInGrid(dgRoadGradeProfileR)
        End Select

        ' A negative result from GetFirstSelectedRowInGrid is treated as "no row selected", so
        ' nothing is pasted.
        If StartRow < 0 Then
            MessageBox.Show("Click on a row in the Road Grade Profile table to select an insertion point.")
            Exit Sub
        End If

        Dim NextRow As Integer = 0
        NextRow = StartRow

        Select Case GridName
            Case Is = "dgRoadGradeProfile"
                PasteClipBoardIntoLeftProfileDataTable(NextRow)
            Case Is = "dgRoadGradeProfileR"
                PasteClipBoardIntoRightProfileDataTable(NextRow)
        End Select


    End Sub
    ''' <summary>
    ''' Checks that the clicked grid has a selected row, records it, and opens frmInsertRows modally
    ''' to ask how many rows to add.
    ''' </summary>
    Sub TryInsertBlankRows()

        ' Now make sure that a row is selected:
        Dim SelectedRow As Integer = 0

        ' Uses TheGridClicked, which the menu handler sets before calling this method.
        Select Case TheGridClicked
            Case Is = "dgRoadGradeProfile"
                SelectedRow = GetFirstSelectedRowInGrid(dgRoadGradeProfile)
            Case Is = "dgRoadGradeProfileR"
                SelectedRow = GetFirstSelectedRowInGrid(dgRoadGradeProfileR)
        End Select

        If SelectedRow < 0 Then
            MessageBox.Show("Click on a row in the Road Grade Profile table to select an insertion point.")
            Exit Sub
        End If

        InsertRowsStartRow = SelectedRow

        Dim InsertRows As New frmInsertRows
        InsertRows.CalledFrom = InsertRowsCallingForms.RoadGradeProfile
        InsertRows.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' explicitly.
        InsertRows.Dispose()


    End Sub
    ''' <summary>
    ''' Inserts NumRows empty rows at InsertRowsStartRow into the table behind the grid recorded in
    ''' TheGridClicked; both values must have been set by TryInsertBlankRows first.
    ''' </summary>
    Sub InsertBlankRows(ByVal NumRows As Integer)

        Select Case TheGridClicked
            Case Is = "dgRoadGradeProfile"
                InsertEmptyRowsIntoLeftProfileDataTable(InsertRowsStartRow, NumRows)
            Case Is = "dgRoadGradeProfileR"
                InsertEmptyRowsIntoRightProfileDataTable(InsertRowsStartRow, NumRows)
        End Select
    End Sub


End Class
