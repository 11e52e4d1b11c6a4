''' <summary>
''' Lets the user edit a valley cross-section grid, check it, draw it on Panel1, and print either
''' the plot or the table; when the user closes the form it is hidden rather than closed. Plotting
''' happens in two steps. TryPlotting reads the grid and the slope and overbank text boxes into a
''' cXSectionData, checks it, processes it, keeps it in PlotCopyxsec and sets HasPlotDone.
''' PlotTheCrossSection then draws from that kept copy, and Paint and ResizeEnd redraw it only while
''' HasPlotDone is true. A context menu built in the constructor sends grid commands by item text,
''' and row insertion is split so that InsertBlankRows uses the start row saved by
''' TryInsertBlankRows.
''' </summary>
Public Class frmValleyCrossSection

    ''' <summary>
    ''' True only after the last TryPlotting passed CheckData; the plot button, Paint and ResizeEnd
    ''' all test it before drawing.
    ''' </summary>
    Public HasPlotDone As Boolean
    ''' <summary>
    ''' Set from ResizeBegin to ResizeEnd so Paint skips redrawing on every step of a drag;
    ''' ResizeEnd then redraws once.
    ''' </summary>
    Public ResizingForm As Boolean
    ''' <summary>
    ''' Snapshot of processed data that every redraw uses; only a successful TryPlotting replaces
    ''' it, so grid edits don't appear until the next plot.
    ''' </summary>
    Dim PlotCopyxsec As New cXSectionData
    Dim GridPopUpContextMenuStrip As ContextMenuStrip

    Private FirstLoadDone As Boolean
    ''' <summary>
    ''' Row index saved by TryInsertBlankRows and read later by InsertBlankRows, which takes only
    ''' the row count.
    ''' </summary>
    Private InsertRowsStartRow As Integer

    Public Sub ShowTheForm()
        Me.Show()
    End Sub

    Private Sub frmValleyCrossSection_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Instead of closing window, it gets hidden
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Hide()
    End Sub


    Private Sub btnPlotXSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotXSection.Click
        TryPlotting()
        If HasPlotDone Then
            PlotTheCrossSection()
        End If
    End Sub

    Public Sub TryPlotting()
        Dim cx As cXSectionData
        Dim AnyErrors As Boolean
        Dim ErrorMessage As String

        ' Cleared first, so if the check fails, Paint and ResizeEnd stop redrawing the earlier
        ' plot.
        HasPlotDone = False

        AnyErrors = False
        ErrorMessage = ""
        ' Always refresh the panel before attempting to plot
        ' because... do we really want the old plot sitting there?
        Panel1.Refresh()

        cx = New cXSectionData
        cx.GetDataFromGrid(TWDataTable, txtChannelSlope.Text.Trim, txtLeftOverBankStation.Text.Trim, txtRightOverBankStation.Text.Trim)
        cx.CheckData(AnyErrors, ErrorMessage)
        ' On failure the message is shown and PlotCopyxsec keeps its earlier contents, but
        ' HasPlotDone remains False.
        If AnyErrors Then
            MessageBox.Show(ErrorMessage)
            cx = Nothing
            Exit Sub
        End If

        cx.ProcessRawData()
        PlotCopyxsec = New cXSectionData
        ' The snapshot becomes the checked and processed instance, not the raw grid contents.
        PlotCopyxsec = cx

        HasPlotDone = True
    End Sub

    Public Sub PlotTheCrossSection()
        ' The ValleyCrossSection Data is continuously updated, even without the plot
        ' So we need to make a copy of the special Cross Section data as it was
        ' when the grid was read AND any needed changes applied.
        Panel1.Refresh()

        ' A MarginScale of 12 matches the print path, and SendPlotToPrinter False sends the
        ' drawing to Panel1 instead.
        Dim p As New PlotCrossSection

        p.PicBox = Panel1
        p.xdata = PlotCopyxsec
        p.MarginScale = 12
        p.SendPlotToPrinter = False
        p.PlotCrossSectionOnPictureBox()
    End Sub

    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click
        Dim xdata As cXSectionData
        Dim AnyErrors As Boolean
        Dim ErrorMessage As String

        AnyErrors = False
        ErrorMessage = ""

        ' The grid is read and checked again here rather than reusing PlotCopyxsec, so the
        ' printout reflects the current grid even if it was never replotted.
        xdata = New cXSectionData
        xdata.GetDataFromGrid(TWDataTable, txtChannelSlope.Text.Trim, txtLeftOverBankStation.Text.Trim, txtRightOverBankStation.Text.Trim)
        xdata.CheckData(AnyErrors, ErrorMessage)
        If AnyErrors Then
            MessageBox.Show(ErrorMessage)
            xdata = Nothing
            Exit Sub
        End If

        xdata.ProcessRawData()
        ' Data and margin go to the printing module's fields before the dialog opens; the dialog
        ' uses WhichToPrint to pick which job to run.
        modPrintTheValleyCrossSectionPlot.xdata = xdata

        modPrintTheValleyCrossSectionPlot.MarginScale = 12
        frmSelectPrinter1.WhichToPrint = WhatToPrint.ValleyCrossSectionPlot

        frmSelectPrinter1.ShowDialog()

    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        ' Print Table

        frmSelectPrinter1.WhichToPrint = WhatToPrint.ValleyCrossSectionTable
        ' Table printing reads nothing from the grid here and does no CheckData.
        frmSelectPrinter1.ShowDialog()
    End Sub

    Private Sub frmValleyCrossSection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Left = 10
        Me.Top = 10
        ' Fills frmMain.Panel1, leaving a 10-pixel margin on each side; for example, a panel 800
        ' wide gives a width of 780.
        Me.Width = frmMain.Panel1.Width - 2 * Me.Left
        Me.Height = frmMain.Panel1.Height - 2 * Me.Top

    End Sub

    Private Sub frmValleyCrossSection_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Do nothing important until the form is re-sized
        If ResizingForm = True Then
            Exit Sub
        End If
        If HasPlotDone = False Then
            Exit Sub
        End If

        ' Always produce the cross section plot
        PlotTheCrossSection()

    End Sub

    Private Sub frmValleyCrossSection_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ' Just set the resizingform flag; do nothing here!
        ResizingForm = True
    End Sub

    Private Sub frmValleyCrossSection_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ResizingForm = False
        ' A resize alone never plots new data; it only redraws an existing snapshot.
        If HasPlotDone Then
            ' Need to re-draw the plot!
            PlotTheCrossSection()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SortValleyCrossSectionByStation()
    End Sub

    Private Sub txtChannelSlope_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtChannelSlope.Leave
        UpdateforValleyChannelSlopeChange()
    End Sub

    Private Sub txtChannelSlope_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtChannelSlope.KeyDown
        If e.KeyCode = Keys.Enter Then
            UpdateforValleyChannelSlopeChange()
        End If
    End Sub

    Public Sub PasteFromClipBoard()
        Dim StartRow As Integer

        StartRow = GetFirstSelectedRowInGrid(dgTWXSection)
        ' A negative result is treated as "no row selected", so nothing is pasted.
        If StartRow < 0 Then
            MessageBox.Show("Click on a row in the Valley Cross-Section grid to select an insertion point.")
            Exit Sub
        End If

        Dim iRow As Integer = 0
        iRow = StartRow
        modValleyCrossSection.PasteClipBoardIntoDataTable(iRow)
    End Sub

    Private Sub GridPopUpContextMenuStrip_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim GridName As String
        Dim ItemText As String = ""

        ItemText = e.ClickedItem.Text
        GridName = ""
        ' SourceControl is the control the menu was opened on; only Copy depends on it, while the
        ' other commands always act on dgTWXSection.
        GridName = GridPopUpContextMenuStrip.SourceControl.Name.ToString()

        ' Commands are matched by their exact text, so these strings must stay identical to the
        ' ones added in New.
        If ItemText = "Paste" Then
            PasteFromClipBoard()
        ElseIf ItemText = "Insert Rows" Then
            TryInsertBlankRows()
        ElseIf ItemText = "Clear Values in Selected Cells" Then
            DeleteValuesInSelectedCells()
        ElseIf ItemText = "Copy" Then
            Select Case GridName
                Case "dgTWXSection"
                    ' Copy from any control other than dgTWXSection does nothing.
                    CopyTailwaterGridSelectionToClipBoard(dgTWXSection)
            End Select
        End If
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        GridPopUpContextMenuStrip = New ContextMenuStrip

        ' This should actually be put into the Designer part of the code as
        ' the user or IDE expects
        ' But it's easier to do it here -- trust me.

        GridPopUpContextMenuStrip.Items.Add("Copy")
        GridPopUpContextMenuStrip.Items.Add("Paste")
        GridPopUpContextMenuStrip.Items.Add("Insert Rows")
        GridPopUpContextMenuStrip.Items.Add("Clear Values in Selected Cells")
        ' The handler is attached by hand because the menu is created in code rather than in the
        ' designer.
        AddHandler GridPopUpContextMenuStrip.ItemClicked, AddressOf GridPopUpContextMenuStrip_ItemClicked

        dgTWXSection.ContextMenuStrip = GridPopUpContextMenuStrip

    End Sub

    Public Sub TryInsertBlankRows()
        Dim iRow As Integer
        Dim StartRow As Integer

        StartRow = GetFirstSelectedRowInGrid(dgTWXSection)
        If StartRow < 0 Then
            MessageBox.Show("Click on a row in the Valley Cross-Section grid to select an insertion point.")
            Exit Sub
        End If
        iRow = CInt(StartRow)

        ' Activate the Insert Rows form so the number of rows to insert is asked.
        InsertRowsStartRow = iRow

        Dim frmInsertRows1 As New frmInsertRows
        frmInsertRows1.CalledFrom = 1
        ' The dialog is modal, so it is disposed only after it closes.
        frmInsertRows1.ShowDialog()
        frmInsertRows1.Dispose()

    End Sub

    Public Sub InsertBlankRows(ByVal NumRows As Integer)
        modValleyCrossSection.InsertEmptyRowsIntoDataTable(InsertRowsStartRow, NumRows)
    End Sub

    Public Sub DeleteValuesInSelectedCells()
        Dim iRow As Integer
        Dim iCol As Integer
        Dim LastSelectedRow As Integer
        Dim LastSelectedColumn As Integer
        Dim FirstSelectedRow As Integer
        LastSelectedRow = -1
        LastSelectedColumn = -1
        FirstSelectedRow = -1
        Dim NSelectedCells As Integer
        NSelectedCells = dgTWXSection.GetCellCount(DataGridViewElementStates.Selected)

        If NSelectedCells < 1 Then
            Exit Sub
        End If

        FirstSelectedRow = dgTWXSection.SelectedCells(0).RowIndex
        ' Every selected cell is cleared to an empty string, whatever its column; with no
        ' selection the method returns earlier.
        For iRow = 0 To NSelectedCells - 1
            dgTWXSection.SelectedCells(iRow).Value = ""
        Next
    End Sub

End Class
