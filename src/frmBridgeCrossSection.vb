' Collects the bridge cross-section input (abutment stations and elevations, abutment type, low
' structure elevation and the grid table), checks it through cBridgeXSection and hands the
' processed object to modPlotBridgeCrossSection to draw into Panel1. The inputs are read from the
' frmBridgeCrossSection1 instance rather than from Me. HasPlot and ResizingTheForm together decide
' when Paint and ResizeEnd redraw. The grid's context menu sends Copy, Paste and Insert Rows to
' helper modules. Inserting rows takes two steps: TryInsertBlankRows saves the start row, and
' InsertBlankRows uses it later.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class frmBridgeCrossSection
    ''' <summary>
    ''' Built in New and attached to dgBridgeCrossSection, so right-clicking the grid opens it.
    ''' </summary>
    Dim GridPopUpContextMenuStrip As ContextMenuStrip


    ''' <summary>
    ''' True only after a plot has passed validation and been drawn; Paint and ResizeEnd redraw only
    ''' while it is set.
    ''' </summary>
    Public HasPlot As Boolean
    Public PaintCalls As Integer
    ''' <summary>
    ''' True between ResizeBegin and ResizeEnd, so Paint skips the full redraw during a drag and
    ''' ResizeEnd redraws once.
    ''' </summary>
    Public ResizingTheForm As Boolean
    ''' <summary>
    ''' Saved by TryInsertBlankRows and read by InsertBlankRows; it stays 0 if no insertion point
    ''' was ever chosen.
    ''' </summary>
    Private InsertRowsStartRow As Integer


    Public Sub ShowTheForm()
        Me.Show()
    End Sub

    Private Sub frmBridgeCrossSection_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is cancelled and turned into a hide, so the form and its HasPlot state
        ' survive; other close reasons proceed normally.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()

    End Sub

    Private Sub btnPrintTheData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintTheData.Click
        frmSelectPrinter1.WhichToPrint = WhatToPrint.BridgeCrossSectionTable
        frmSelectPrinter1.ShowDialog()
    End Sub

    Private Sub btnPlotTheCrossSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheCrossSection.Click
        PlotTheCrossSection()
    End Sub

    Sub PlotTheCrossSection()
        ' Reset before validation so a failed check leaves Paint and ResizeEnd with nothing to
        ' redraw.
        HasPlot = False
        Dim bHasError As Boolean = False
        Dim xdata As cBridgeXSection
        Dim BridgeXSectionData() As String

        Dim ErrorMessage As String = ""
        xdata = New cBridgeXSection

        ' The four slots are ordered left station, left elevation, right station, right elevation.
        ReDim BridgeXSectionData(3)   'left and right abutment stations and left and right abutment elevations
        BridgeXSectionData(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        BridgeXSectionData(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        BridgeXSectionData(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        BridgeXSectionData(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)

        xdata.GetDataFromGrid(BridgeCrossSectionDataTable, BridgeXSectionData)
        xdata.AbutmentType = 0
        ' SelectedIndex -1 means nothing is selected, so AbutmentType stays 0; otherwise the index
        ' is shifted by one, so the first item gives 1.
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            xdata.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If
        xdata.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        xdata.CheckData(bHasError, ErrorMessage)
        ' On failure the form is brought forward through frmMain and the message shown; nothing is
        ' plotted and HasPlot stays False.
        If bHasError Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(ErrorMessage)
            xdata = Nothing
            Exit Sub
        End If
        xdata.ProcessRawData()
        ' The plot routine reads the module-level xdata, PlotPiers and PicBox, so all three must
        ' be set before PlotTheBridgeCrossSection runs.
        modPlotBridgeCrossSection.xdata = xdata
        PlotPiers = False 'indicates that no piers will be plotted on the bridge cross-section
        modPlotBridgeCrossSection.PicBox = Panel1
        PlotTheBridgeCrossSection()
        HasPlot = True

    End Sub

    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click
        ' Repeats the build, check and plot steps so the module state is fresh before the printer
        ' dialog opens; it does not set HasPlot.
        Dim bHasError As Boolean = False
        Dim xdata As cBridgeXSection
        Dim BridgeXSectionData() As String
        Dim ErrorMessage As String = ""

        xdata = New cBridgeXSection
        ReDim BridgeXSectionData(3)   'left and right abutment stations and left and right abutment elevations
        BridgeXSectionData(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        BridgeXSectionData(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        BridgeXSectionData(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        BridgeXSectionData(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)

        xdata.GetDataFromGrid(BridgeCrossSectionDataTable, BridgeXSectionData)
        xdata.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            xdata.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If
        xdata.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        xdata.CheckData(bHasError, ErrorMessage)
        If bHasError Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(ErrorMessage)
            xdata = Nothing
            Exit Sub
        End If

        xdata.ProcessRawData()
        modPlotBridgeCrossSection.xdata = xdata
        PlotPiers = False 'indicates that no piers will be plotted on the bridge cross-section
        modPlotBridgeCrossSection.PicBox = Panel1
        PlotTheBridgeCrossSection()

        frmSelectPrinter1.WhichToPrint = WhatToPrint.BridgeCrossSectionPlot
        frmSelectPrinter1.ShowDialog()

    End Sub

    Private Sub frmBridgeCrossSection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'set position of the form
        Me.Left = 10
        Me.Top = 10

        ' Fills frmMain.Panel1 with a 10-pixel margin on each side, e.g. a panel 800 wide gives a
        ' form 780 wide.
        Me.Width = frmMain.Panel1.Width - 2 * Me.Left
        Me.Height = frmMain.Panel1.Height - 2 * Me.Top

    End Sub

    Private Sub frmBridgeCrossSection_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If ResizingTheForm Then
            Exit Sub
        End If
        If HasPlot Then
            PlotTheCrossSection()
        End If
    End Sub

    Private Sub frmBridgeCrossSection_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ResizingTheForm = True
    End Sub

    Private Sub frmBridgeCrossSection_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ResizingTheForm = False
        If HasPlot Then
            PlotTheCrossSection()
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        SortBridgeCrossSectionByStation()
    End Sub

    Public Sub PasteFromClipBoard()
        ' A negative index is taken to mean no row is selected.
        Dim RowIndex As Integer = GetFirstSelectedRowInGrid(dgBridgeCrossSection)
        If RowIndex < 0 Then
            MessageBox.Show("Click on a row in the Bridge Cross-Section grid to select an insertion point.")
            Exit Sub
        End If
        Dim InsertRow As Integer = 0
        InsertRow = RowIndex
        modBridgeCrossSection.PasteClipBoardIntoDataTable(InsertRow)
    End Sub

    Private Sub GridPopUpContextMenuStrip_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        Dim strText As String = ""
        strText = e.ClickedItem.Text
        Dim SourceName As String = ""
        ' Names the control that opened the menu; only Copy looks at it, and only
        ' dgBridgeCrossSection is handled.
        SourceName = GridPopUpContextMenuStrip.SourceControl.Name.ToString
        ' The cases match the exact item texts added in New; any other text falls through and does
        ' nothing.
        Select Case strText
            Case "Paste"
                PasteFromClipBoard()
            Case "Insert Rows"
                TryInsertBlankRows()
            Case "Copy"
                Select Case SourceName
                    Case "dgBridgeCrossSection"
                        CopyTailwaterGridSelectionToClipBoard(dgBridgeCrossSection)
                End Select
            Case Else
        End Select
    End Sub

    Public Sub New()

        InitializeComponent()
        GridPopUpContextMenuStrip = New ContextMenuStrip
        With GridPopUpContextMenuStrip
            .Items.Add("Copy")
            .Items.Add("Paste")
            .Items.Add("Insert Rows")
        End With
        ' The menu is created in code, so its handler must be wired here by hand.
        AddHandler GridPopUpContextMenuStrip.ItemClicked, AddressOf GridPopUpContextMenuStrip_ItemClicked

        Me.dgBridgeCrossSection.ContextMenuStrip = GridPopUpContextMenuStrip
    End Sub

    Public Sub TryInsertBlankRows()
        Dim RowIndex As Integer = GetFirstSelectedRowInGrid(dgBridgeCrossSection)
        If RowIndex < 0 Then
            MessageBox.Show("Click on a row in the Bridge Cross-Section grid to select an insertion point.")
            Exit Sub
        End If
        InsertRowsStartRow = RowIndex
        Dim frmInsertRows1 As New frmInsertRows
        frmInsertRows1.CalledFrom = 3
        ' ShowDialog blocks until frmInsertRows closes, after which it is disposed.
        frmInsertRows1.ShowDialog()
        frmInsertRows1.Dispose()
    End Sub

    Public Sub InsertBlankRows(ByVal NumRows As Integer)
        ' Relies on InsertRowsStartRow having been set by TryInsertBlankRows before this call.
        modBridgeCrossSection.InsertEmptyRowsIntoDataTable(InsertRowsStartRow, NumRows)
    End Sub
End Class
