''' <summary>
''' Collects the bridge-to-river skew angle and the alignment, datum and elevation values that place
''' the bridge cross-section in the valley cross-section, and draws a skew sketch in a panel. The
''' plot button first redraws the skew, then builds and checks the valley section, then the bridge
''' section, then the relationship object. It stops at the first stage that fails, after bringing
''' forward the form that holds the bad data and showing its message. Only when all stages pass is
''' the relationship object handed to the relationship-plot module and the plot form shown with its
''' timer started. HasSkewPlot and ResizingForm decide when paint and resize events redraw the skew
''' sketch.
''' </summary>
Public Class frmBridgeRiverValley

    ''' <summary>
    ''' Set true only after a successful skew plot and cleared at the start of each PlotTheSkew
    ''' attempt, so a failed check stops later repaints.
    ''' </summary>
    Public HasSkewPlot As Boolean
    ''' <summary>
    ''' True between ResizeBegin and ResizeEnd, so Paint skips redrawing during a drag and ResizeEnd
    ''' redraws once.
    ''' </summary>
    Public ResizingForm As Boolean

    ''' <summary>
    ''' A user close is cancelled and the form only hidden, so the same instance and its entered values
    ''' are reused on the next ShowTheForm.
    ''' </summary>
    Private Sub frmBridgeRiverValley_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes for any other reason, such as application shutdown, go ahead normally.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    Public Sub ShowTheForm()
        Me.Show()
    End Sub

    ''' <summary>
    ''' Sets the explanatory label texts in code and pins the form near the top-left corner of the
    ''' screen.
    ''' </summary>
    Private Sub frmBridgeRiverValley_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        Dim S As String

        S = "Enter the angle for the bridge skew relative to the river. " _
        & "If the roadway CL is 90 degrees to the river flow direction, this is a skew angle of 0 degrees. Use a positive angle for left " _
        & "abutment ahead, and a negative angle for right abutment ahead. "
        lblBridgeSkew1.Text = S

        S = "Angle (Degrees) between Bridge CL and River Flow:"
        lblBridgeSkew.Text = S

        S = "The following information is used to correctly orientate " _
            & "the Bridge cross-section in the Valley cross-section."
        lblPurpose.Text = S

        Me.Left = 10
        Me.Top = 10

    End Sub

    Private Sub btnPrintTheData_Click(sender As System.Object, e As System.EventArgs) Handles btnPrintTheData.Click
        ' WhichToPrint is set before the modal dialog opens, so the printer form knows this data
        ' set is the one to print.
        frmSelectPrinter1.WhichToPrint = WhatToPrint.BridgeRiverValley
        frmSelectPrinter1.ShowDialog()
    End Sub

    Private Sub btnPlotTheCrossSection_Click(sender As System.Object, e As System.EventArgs) Handles btnPlotTheCrossSection.Click

        Dim HasAnErrorInTheData As Boolean
        Dim StringData(0 To 3) As String
        Dim ErrorMessage As String
        Dim SkewPlotError As Boolean
        Dim VXSection As cXSectionData
        Dim BXSection As cBridgeXSection
        Dim BridgeRiverValley As cBridgeRiverValley

        'Make sure that the bridge is plotted
        Call PlotTheSkew(SkewPlotError)
        If SkewPlotError = True Then Exit Sub

        'Load and Check the valley cross-section
        ErrorMessage = ""
        HasAnErrorInTheData = False
        VXSection = New cXSectionData
        With VXSection
            ' The valley data come from TWDataTable plus three trimmed text boxes on the valley
            ' form. Its channel slope is used again later by the relationship object.
            .GetDataFromGrid(TWDataTable, frmValleyCrossSection1.txtChannelSlope.Text.Trim, frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, _
                             frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
            Call .CheckData(HasAnErrorInTheData, ErrorMessage)
            If HasAnErrorInTheData = True Then
                ' On error the valley form is brought forward so the user sees the bad entries
                ' together with the message.
                frmMain.ShowTheValleyCrossSection()
                MessageBox.Show(ErrorMessage)
                VXSection = Nothing
                Exit Sub
            End If
            Call .ProcessRawData()
        End With

        'Load and check the bridge cross-section
        BXSection = New cBridgeXSection
        With BXSection

            ' The four deck abutment values are passed in this fixed order: left station, left
            ' elevation, right station, right elevation.
            StringData(0) = Trim$(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
            StringData(1) = Trim$(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
            StringData(2) = Trim$(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
            StringData(3) = Trim$(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
            Call .GetDataFromGrid(BridgeCrossSectionDataTable, StringData)

            ' A value of 0 means nothing is selected in the combo. Otherwise the index is shifted
            ' up by one, so index 0 gives 1 and index 2 gives 3.
            .AbutmentType = 0
            If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
                .AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
            End If

            .LowStructureElevation = Trim$(frmBridgeCrossSection1.txtLowStructureElevation.Text)

            Call .CheckData(HasAnErrorInTheData, ErrorMessage)
            If HasAnErrorInTheData = True Then
                'Revision to QuanoVio for WSPRO Calls starts
                frmMain.ShowTheBridgeCrossSectionForm()
                MsgBox(ErrorMessage)

                BXSection = Nothing
                VXSection = Nothing

                Exit Sub
            End If

            Call .ProcessRawData()

        End With

        'Process the bridge river valley data
        BridgeRiverValley = New cBridgeRiverValley
        With BridgeRiverValley

            ' These values are passed as trimmed text and are validated by DataCheck.
            .BridgeRiverSkew = Trim$(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
            .AlignBridgeStation = Trim$(frmBridgeRiverValley1.txtChannelStation0.Text)
            .AlignValleyStation = Trim$(frmBridgeRiverValley1.txtChannelStation1.Text)
            .ElevOffSet = Trim$(frmBridgeRiverValley1.txtElevAdjustment.Text)
            .BridgeDatum = Trim$(frmBridgeRiverValley1.txtDatum0.Text)
            .ValleyDatum = Trim$(frmBridgeRiverValley1.txtDatum1.Text)
            ' The slope comes from the processed valley section, not from a box on this form.
            .ValleyToBridgeSlope = VXSection.ChannelSlope
            .ValleyToBridgeDistance = Trim$(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)

            Call .DataCheck(HasAnErrorInTheData, ErrorMessage)

            If HasAnErrorInTheData = True Then
                'Revision to QuanoVio for WSPRO Calls starts
                frmMain.ShowTheBridgeRiverValleyRelationshipForm()
                MsgBox(ErrorMessage)

                BXSection = Nothing
                VXSection = Nothing
                BridgeRiverValley = Nothing
                Exit Sub
            End If

            'Display elevation difference
            frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(.ElevOffSetValue, 3)

            ' Both sections are attached only after every check has passed, so the plot module
            ' never receives a partial set.
            .VXSection = VXSection
            .BXSection = BXSection

        End With
        ' The plot module reads its data from this module-level reference.
        modBridgeValleyRelationshipPlot.BridgeRiverValley = BridgeRiverValley

        'Plot the data
        modBridgeValleyRelationshipPlot.PlotWSLine = False
        WSValleyElev = 0.0#
        DesignQ = ""
        ReturnPeriod = ""
        modBridgeValleyRelationshipPlot.ToPrinter = False
        modBridgeValleyRelationshipPlot.PicBox = frmBridgeValleyRelationshipPlot1.Panel1
        FirstPlotCall = True
        ShowAForm(frmBridgeValleyRelationshipPlot1)
        frmBridgeValleyRelationshipPlot1.Timer1.Enabled = True


    End Sub

    ''' <summary>
    ''' Validates the trimmed angle with BridgeSkewDataCheck. On failure it sets SkewPlotError,
    ''' shows the message and leaves HasSkewPlot false. On success it points the skew plot module at
    ''' PanelBridgeRiverPlot and draws.
    ''' </summary>
    Public Sub PlotTheSkew(ByRef SkewPlotError As Boolean)

        'Revision to QuanoVio for WSPRO Calls starts
        'Plots the bridge river valley skew

        Dim BridgeSkewString As String
        Dim HasAnErrorInTheData As Boolean
        Dim ErrorMessage As String

        SkewPlotError = False
        HasSkewPlot = False

        'Check Data
        BridgeSkewString = ""
        BridgeSkewString = txtBridgeRiverAngle.Text.Trim

        HasAnErrorInTheData = False
        ErrorMessage = ""
        BridgeSkewDataCheck(BridgeSkewString, HasAnErrorInTheData, ErrorMessage)
        If HasAnErrorInTheData = True Then
            SkewPlotError = True
            MessageBox.Show(ErrorMessage)
            Exit Sub
        End If

        ' PicBox must be set before PlotTheData, and the later Paint and ResizeEnd redraws reuse
        ' this target.
        modBridgeRiverSkewPlot.PicBox = PanelBridgeRiverPlot
        modBridgeRiverSkewPlot.PlotTheData()
        HasSkewPlot = True

    End Sub

    Public Sub PlotSkewOnPaint()

        If HasSkewPlot = False Then Exit Sub

    End Sub

    Private Sub btnPlotSkew_Click(sender As System.Object, e As System.EventArgs) Handles btnPlotSkew.Click
        Dim DemoError As Boolean
        DemoError = False
        ' PlotTheSkew already shows any error message, so the flag needs no further handling here.
        Call PlotTheSkew(DemoError)
    End Sub

    Private Sub frmBridgeRiverValley_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        'Updates the plot when the window scrolls
        If HasSkewPlot = False Then Exit Sub
        ' Skipping redraws mid-drag avoids repeated drawing, and ResizeEnd draws once when the
        ' drag finishes.
        If ResizingForm = True Then Exit Sub
        modBridgeRiverSkewPlot.PlotTheData()
    End Sub


    Private Sub frmBridgeRiverValley_ResizeBegin(sender As Object, e As System.EventArgs) Handles Me.ResizeBegin
        ResizingForm = True
    End Sub

    Private Sub frmBridgeRiverValley_ResizeEnd(sender As Object, e As System.EventArgs) Handles Me.ResizeEnd
        ResizingForm = False
        If HasSkewPlot = False Then Exit Sub
        modBridgeRiverSkewPlot.PlotTheData()
    End Sub

    Private Sub txtValleyToBridgeDistance_Leave(sender As Object, e As System.EventArgs) Handles txtValleyToBridgeDistance.Leave
        'Updates the bridge elevation if the valley channel slope is changed (Revision 49)
        UpdateforValleyChannelSlopeChange()
    End Sub

    ''' <summary>
    ''' Only the Enter key triggers the update; other keys pass through unchanged. Leaving the field
    ''' triggers the same update.
    ''' </summary>
    Private Sub txtValleyToBridgeDistance_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtValleyToBridgeDistance.KeyDown
        'Updates the bridge elevation if the valley channel slope is changed (Revision 49)
        If e.KeyCode = Keys.Enter Then UpdateforValleyChannelSlopeChange()
    End Sub

End Class
