''' <summary>
''' Computes hydraulic results for a valley cross-section: a stage and depth for each discharge, a
''' discharge for each stage, or a discharge and stage for each depth. The section is defined on the
''' cross-section form. btnCompute rebuilds a cXSectionData from TWDataTable and that form's text
''' boxes, checks and processes it, and reads the input column chosen by the radio buttons into
''' mudtInputValues through GetInputValues. It then clears ValleyStageCalcsDataTable and refills it,
''' so one table holds both the inputs and the results. Plotting reads the selected grid row into
''' module-level fields of modPlotValleyStageCalc and sets HasPlotDone, so later Paint and ResizeEnd
''' events can redraw. The grid's context menu sends Copy, Paste and Insert Rows to helper routines,
''' and closing the form only hides it, so its data stays between showings.
''' </summary>
Public Class frmValleyStageCalcs
    Private GridPopUpContextMenuStrip As ContextMenuStrip
    ''' <summary>
    ''' Set by TryInsertBlankRows before the insert-rows dialog opens; InsertBlankRows is the only
    ''' reader here, and it uses this value once the row count is known.
    ''' </summary>
    Private InsertRowsStartRow As Integer
    ''' <summary>
    ''' True between ResizeBegin and ResizeEnd, so the Paint handler skips redrawing while the user
    ''' drags the form's border.
    ''' </summary>
    Public ResizingForm As Boolean
    Public HasPlotDone As Boolean
    ''' <summary>
    ''' One entry per non-blank input row. sValue keeps the text as typed so it can be written back
    ''' unchanged, and only the numeric field that matches mlInputType is filled.
    ''' </summary>
    Private Structure udtInputValuesType
        Dim sRP As String
        Dim sValue As String
        Dim dQ As Double
        Dim dStage As Double
        Dim dDepth As Double

    End Structure

    ''' <summary>
    ''' 0 means discharge given, 1 stage given, 2 depth given. btnCompute must set it before calling
    ''' GetInputValues, because both the column read and the field filled depend on it.
    ''' </summary>
    Private mlInputType As Integer = 0
    Private mbValidInput As Boolean = False
    ''' <summary>
    ''' Slot 0 is never filled, so valid entries run from 1 to UBound and UBound equals their count.
    ''' </summary>
    Private mudtInputValues() As udtInputValuesType

    Public Sub ShowTheForm()
        Me.Show()
    End Sub

    Private Sub frmValleyStageCalcs_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is cancelled and turned into a hide; any other close reason, such as
        ' the application shutting down, goes ahead.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub btnCompute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompute.Click
        Dim sErrMsg As String = ""
        Dim bErr As Boolean = False
        Dim i As Integer = 0
        Dim lMaxIndexInputValues As Integer
        Dim dQ As Double
        Dim dNewRow As DataRow
        Dim dX1, dX2, dWSElev As Double
        Dim dVelocity, dArea, dEnergyElev As Double
        Dim dDepth As Double
        Dim nLeftBankIndex As Integer
        Dim adLeftSideRetData() As Double
        Dim adRightSideRetData() As Double

        ' =============================================================
        ' instanciate a cross-sectional data object
        ' fill it from the data grid
        ' check the data entered
        ' process it
        ' =============================================================
        Dim oXsecData As New cXSectionData

        ' The section is rebuilt on every compute from the current grid and text boxes, so edits
        ' made on the cross-section form since the last run take effect.
        oXsecData.GetDataFromGrid(TWDataTable, _
                                  frmValleyCrossSection1.txtChannelSlope.Text.Trim, _
                                  frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, _
                                  frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        oXsecData.CheckData(bErr, sErrMsg)
        If bErr Then
            ' =============================================================
            ' Display the error in s data entry form and exit
            ' =============================================================
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sErrMsg)
            oXsecData = Nothing
            Return

        End If


        ' Runs only after CheckData passes and before any query on oXsecData such as GetPointX,
        ' Ymin or GetQGivenWS.
        oXsecData.ProcessRawData()
        ' =============================================================
        ' set the flags
        ' =============================================================
        mlInputType = -1
        If radbtnGivenQ.Checked Then mlInputType = 0
        If (radbtnGivenStage.Checked) Then mlInputType = 1
        If (radbtnGivenDepth.Checked) Then mlInputType = 2

        ' The inputs are read from the same table that is cleared further down, so this call has
        ' to come before the clear.
        GetInputValues(bErr, sErrMsg)
        If bErr Then
            ' =============================================================
            ' Needed data has not been entered show a dialog
            ' and return
            ' =============================================================
            MsgBox(sErrMsg)
            oXsecData = Nothing
            Return

        End If

        ' Clearing is possible only because the inputs have already been copied to
        ' mudtInputValues. Blank input rows do not come back: rows with Q 100, blank and 250 are
        ' rebuilt as two rows.
        ValleyStageCalcsDataTable.Rows.Clear()
        dWSElev = 0.0
        dQ = 0.0
        dArea = 0.0
        dDepth = 0.0
        nLeftBankIndex = 0
        lMaxIndexInputValues = 0

        ' Because slot 0 is unused, this bound is the number of valid inputs, and every loop below
        ' runs from 1 to it.
        lMaxIndexInputValues = UBound(mudtInputValues)
        ' =============================================================
        ' Get the stage values 
        ' =============================================================
        If (mlInputType = 0) Then
            Dim oWSCalcs As New cWSCalcs
            oWSCalcs.XSection = oXsecData
            For i = 1 To lMaxIndexInputValues
                dNewRow = ValleyStageCalcsDataTable.NewRow
                dQ = mudtInputValues(i).dQ
                ' dArea, dDepth and nLeftBankIndex are passed in on each pass and are not reset
                ' between rows. The depth written to the row is whatever dDepth holds after this
                ' call.
                dWSElev = oWSCalcs.GetElevGivenQ(dQ, dArea, dDepth, nLeftBankIndex)
                dNewRow("Return Period") = mudtInputValues(i).sRP
                ' The discharge column gets back the text the user typed, while the computed
                ' columns are formatted to two decimals.
                dNewRow("Q") = mudtInputValues(i).sValue
                dNewRow("Stage") = FormatNumber(dWSElev, 2)
                dNewRow("Depth") = FormatNumber(dDepth, 2)
                ValleyStageCalcsDataTable.Rows.Add(dNewRow)
            Next i
        End If
        ' =============================================================
        ' Need Q's
        ' =============================================================
        dX1 = 0.0
        dX2 = 0.0
        dVelocity = 0.0
        dEnergyElev = 0.0
        ' The water-surface queries below span the whole section, from the first to the last
        ' point, using 1-based point indices.
        dX1 = oXsecData.GetPointX(1)
        dX2 = oXsecData.GetPointX(oXsecData.NumDataPoints)
        ' Both arrays are sized to indices 0 and 1 before GetQGivenWS receives them.
        ReDim adLeftSideRetData(1)
        ReDim adRightSideRetData(1)

        If (mlInputType = 1) Then
            For i = 1 To lMaxIndexInputValues
                dNewRow = ValleyStageCalcsDataTable.NewRow()
                dWSElev = mudtInputValues(i).dStage
                oXsecData.GetQGivenWS(dWSElev, _
                                      dX1, _
                                      dX2, _
                                      dQ, _
                                      dVelocity, _
                                      adLeftSideRetData, _
                                      dEnergyElev, _
                                      adRightSideRetData)
                ' Depth is stage minus the lowest ground elevation: a stage of 102.5 over a Ymin
                ' of 98.0 gives a depth of 4.50.
                dDepth = dWSElev - oXsecData.Ymin
                dNewRow("Return Period") = mudtInputValues(i).sRP
                dNewRow("Stage") = mudtInputValues(i).sValue
                dNewRow("Q") = FormatNumber(dQ, 2)
                dNewRow("Depth") = FormatNumber(dDepth, 2)
                ValleyStageCalcsDataTable.Rows.Add(dNewRow)
            Next i
        End If

        If (mlInputType = 2) Then
            For i = 1 To lMaxIndexInputValues
                dNewRow = ValleyStageCalcsDataTable.NewRow()
                ' This reverses the stage case: a depth of 3.2 over a Ymin of 98.0 gives a water
                ' surface of 101.2, which is then used to find Q.
                dWSElev = mudtInputValues(i).dDepth + oXsecData.Ymin
                oXsecData.GetQGivenWS(dWSElev, _
                                      dX1, _
                                      dX2, _
                                      dQ, _
                                      dVelocity, _
                                      adLeftSideRetData, _
                                      dEnergyElev, _
                                      adRightSideRetData)
                dNewRow("Return Period") = mudtInputValues(i).sRP
                dNewRow("Depth") = mudtInputValues(i).sValue
                dNewRow("Q") = FormatNumber(dQ, 2)
                dNewRow("Stage") = FormatNumber(dWSElev, 2)
                ValleyStageCalcsDataTable.Rows.Add(dNewRow)
            Next i
        End If

    End Sub
    ''' <summary>
    ''' Copies the non-blank values of the column chosen by mlInputType into mudtInputValues,
    ''' together with each row's return period. It reports failure through bIsError and sErrMsg
    ''' instead of throwing.
    ''' </summary>
    Sub GetInputValues(ByRef bIsError As Boolean, ByRef sErrMsg As String)
        Dim i As Integer = 0
        Dim lValidIndex As Integer = 0
        Dim r As Integer = 0
        Dim sVal As String = ""
        Dim sLabel As String = ""
        Dim dVal As Double = 0.0
        Dim lRowIndex As Integer = 0

        ' =============================================================
        ' Initialize the array of input values
        ' =============================================================
        ReDim mudtInputValues(lValidIndex)
        ' Starts out as a failure; only a run that reaches the end of the method clears the error
        ' flag.
        bIsError = True
        sErrMsg = ""
        mbValidInput = False

        r = 0
        If (ValleyStageCalcsDataTable.Rows.Count < 1) Then
            sErrMsg = "No data has been entered."
            Return
        End If
        ' =============================================================
        ' Get the values of the selected input type
        ' =============================================================
        For Each row As DataRow In ValleyStageCalcsDataTable.Rows

            ' r counts every row, blank ones included, so the row number in the error message
            ' matches the grid position the user sees.
            r = r + 1
            Select Case mlInputType
                Case 0
                    sLabel = "Q"
                    sVal = row("Q").ToString.Trim
                Case 1
                    sLabel = "Stage"
                    sVal = row("Stage").ToString.Trim
                Case 2
                    sLabel = "Depth"
                    sVal = row("Depth").ToString.Trim
            End Select
            ' The first value that cannot be parsed ends the read. Entries collected before it
            ' stay in the array, but bIsError remains True, so the caller ignores them.
            If sVal <> "" AndAlso Not IsNumeric(sVal) Then
                sErrMsg = "The value entered for " & sLabel & " in row " & r.ToString & " can not be evaluated as a number. Please delete or re-enter the value."
                Return
            End If
            If sVal = "" Then Continue For
            dVal = CDbl(sVal)
            ' =============================================================
            ' Increment the valid index and make room
            ' =============================================================
            lValidIndex = lValidIndex + 1
            ' The array grows by one slot for each valid row, keeping earlier entries, so the
            ' values stay in table order from index 1.
            ReDim Preserve mudtInputValues(lValidIndex)
            mudtInputValues(lValidIndex).sRP = row("Return Period").ToString.Trim
            mudtInputValues(lValidIndex).sValue = sVal
            Select Case mlInputType
                Case 0
                    mudtInputValues(lValidIndex).dQ = dVal
                Case 1
                    mudtInputValues(lValidIndex).dStage = dVal
                Case 2
                    mudtInputValues(lValidIndex).dDepth = dVal
            End Select
        Next row
        ' Every row was blank in the chosen column; sLabel holds that column's name from the last
        ' row visited.
        If (lValidIndex = 0) Then
            sErrMsg = "No data has been entered for " & sLabel
            Return
        End If
        mbValidInput = True
        bIsError = False
    End Sub
    Private Sub btnPrintTheTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintTheTable.Click
        frmSelectPrinter1.WhichToPrint = WhatToPrint.ValleyStageCalcsTable
        frmSelectPrinter1.ShowDialog()
    End Sub

    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click
        ' ===============================================================
        ' Test if the plot is active, dialog if not active
        ' ===============================================================
        If Not ActivePlot Then
            MessageBox.Show("You must ""Plot Selected Stage"" before you can ""Print the Plot"".")
            Return
        End If
        frmSelectPrinter1.WhichToPrint = WhatToPrint.ValleyStageCalc
        frmSelectPrinter1.ShowDialog()
    End Sub

    Private Sub btnPlotSelectedStage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotSelectedStage.Click
        ' TryPlotting sets HasPlotDone only when it succeeds, and PlotTheStage returns at once
        ' otherwise, so a failed attempt draws nothing.
        TryPlotting()
        PlotTheStage()
    End Sub
    ''' <summary>
    ''' Checks that a computed row is selected and has a numeric stage, then rebuilds the
    ''' cross-section and loads the plot module's fields. Any failure shows a message and leaves
    ''' both plot flags False.
    ''' </summary>
    Sub TryPlotting()
        Dim dRow As DataGridViewRow
        Dim bIsError As Boolean
        Dim i As Integer
        Dim lRowIndex As Integer = -1

        ' Both flags are cleared first, so after any failed attempt neither Paint nor printing
        ' uses the previous plot.
        HasPlotDone = False
        ActivePlot = False
        ' ===================================================================================
        ' Test if there are any results to plot, dialog and exit if there are none
        ' ===================================================================================
        If (ValleyStageCalcsDataTable.Rows.Count < 1) Then
            MessageBox.Show("There are no results to plot.")
            Return
        End If
        i = 0
        lRowIndex = -1
        dRow = New DataGridViewRow
        ' ===================================================================================
        ' Find out which row in the data grid has been selected
        ' Dialog and exit if none has
        ' ===================================================================================
        For Each row As DataGridViewRow In dgStageCalcs.Rows
            If row.Selected Then
                lRowIndex = i
                dRow = row
                Exit For
            End If
            i = i + 1
        Next row
        If (lRowIndex < 0) Then
            MessageBox.Show("Click on a row in the grid.")
            Return
        End If
        ' ==============================================================
        ' get the Stage in the selected row
        ' Dialog and exit if it has none
        ' =============================================================
        Dim sStage As String = ""
        ' Cells are read by position: 0 is the return period, 1 Q, 2 stage and 3 depth, the same
        ' order used when the plot fields are set below. An empty cell turns into an empty string,
        ' and IsNumeric rejects that.
        sStage = Convert.ToString(dRow.Cells.Item(2).Value).Trim
        If (Not IsNumeric(sStage)) Then
            MessageBox.Show("You must select a row with a value for the Stage")
            Return
        End If
        '
        Dim sErrMessage As String = ""
        bIsError = False
        i = 0
        Dim oXsecData As New cXSectionData
        ' The section is rebuilt from the current inputs, so if it was edited after Compute, the
        ' plot shows the new geometry with the stage computed earlier.
        oXsecData.GetDataFromGrid(TWDataTable, _
                                   frmValleyCrossSection1.txtChannelSlope.Text.Trim, _
                                   frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, _
                                   frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        oXsecData.CheckData(bIsError, sErrMessage)
        If bIsError Then
            ' =============================================================
            ' Display the error in s data entry form and exit
            ' =============================================================
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sErrMessage)
            oXsecData = Nothing
            Return

        End If
        oXsecData.ProcessRawData()
        ' ===================================================================================
        ' Set the module level variables 
        ' ===================================================================================
        modPlotValleyStageCalc.PicBox = Panel1
        modPlotValleyStageCalc.mcValleyXSec = oXsecData
        modPlotValleyStageCalc.RP = dRow.Cells(0).Value.ToString.Trim
        modPlotValleyStageCalc.Q = dRow.Cells(1).Value.ToString.Trim
        modPlotValleyStageCalc.Stage = sStage
        modPlotValleyStageCalc.Depth = dRow.Cells(3).Value.ToString.Trim
        ' Draws to the form's panel with the water-surface line; printing sets up its own target
        ' separately.
        modPlotValleyStageCalc.PlotWSLine = True
        modPlotValleyStageCalc.ToPrinter = False
        ActivePlot = True
        HasPlotDone = True
    End Sub

    ''' <summary>
    ''' Redraws from the fields TryPlotting left in modPlotValleyStageCalc. It does nothing until
    ''' one plot attempt has succeeded.
    ''' </summary>
    Sub PlotTheStage()
        ' ===================================================================================
        ' Test if there are any results to plot, exit if there are none and none has
        ' been plotted yet
        ' ===================================================================================
        If (Not HasPlotDone) Then
            Exit Sub
        End If

        PlotTheData2()

    End Sub

    Private Sub frmValleyStageCalcs_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Fits the form inside the main form's panel with a 10-pixel margin on every side: a 1000
        ' by 700 panel gives a 980 by 680 form.
        Me.Left = 10
        Me.Top = 10
        Me.Width = frmMain.Panel1.Width - 2 * Me.Left
        Me.Height = frmMain.Panel1.Height - 2 * Me.Top

    End Sub

    Private Sub frmValleyStageCalcs_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Plot on paint, but not while the form is being resized
        If Not HasPlotDone Then
            Exit Sub
        End If
        ' Skipping the redraw while resizing avoids repainting on every intermediate size;
        ' ResizeEnd redraws once at the final size.
        If Me.ResizingForm Then
            Exit Sub
        End If
        PlotTheStage()
    End Sub

    Private Sub frmValleyStageCalcs_ResizeBegin(sender As Object, e As EventArgs) Handles Me.ResizeBegin
        Me.ResizingForm = True
    End Sub

    Private Sub frmValleyStageCalcs_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        Me.ResizingForm = False
        If Not HasPlotDone Then
            Exit Sub
        End If
        PlotTheStage()
    End Sub

    Private Sub btnCopyQ_Click(sender As Object, e As EventArgs) Handles btnCopyQ.Click
        '***********************************************************
        ' Description: Will display the "copy q's to table" 
        ' form if the design Q table is not empty
        '***********************************************************
        Dim sErrMsg As String = ""
        ' The copy dialog opens only when NoValidDesignQs returns False; otherwise its message is
        ' shown.
        If (NoValidDesignQs(sErrMsg)) Then
            MessageBox.Show(sErrMsg)
            Return
        End If

        Dim frmCopy As New frmCopyDesignQsTo
        frmCopy.Left = 100
        frmCopy.Top = 100
        ' Tells the shared copy dialog that this form's table is the destination for the design
        ' discharges.
        frmCopy.WhichToCopyTo = CopyDesignQsTo.ValleyStageCalcs
        frmCopy.ShowDialog()
        frmCopy.Dispose()

    End Sub

    Private Sub GridPopUpContextMenuStrip_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)
        '*****************************************************************************
        ' Desc: refer to "GridPopUpContextMenu.ItemClicked". Allow the user to copy,
        ' paste or insert rows in the grid
        '*****************************************************************************
        Dim sSource As String = ""
        Dim sClickedItem As String = ""
        sClickedItem = e.ClickedItem.Text
        sSource = ""
        ' The name of the control that opened the menu decides the Copy target; only dgStageCalcs
        ' is handled, so a Copy from any other source does nothing.
        sSource = GridPopUpContextMenuStrip.SourceControl.Name.ToString
        ' Items are matched by their text, so these strings must stay the same as the ones added
        ' in the constructor.
        If (sClickedItem = "Insert Rows") Then
            '**************************************************************
            ' see if you can put up a dialog to insert rows in the
            ' data grid for a valid start row in the grid
            '**************************************************************
            TryInsertBlankRows()
            Exit Sub
        End If
        If (sClickedItem = "Paste") Then
            PasteFromClipBoard()
            Exit Sub
        End If
        If (sClickedItem = "Copy") Then
            Select Case sSource
                Case Is = "dgStageCalcs"
                    '*************************************************************
                    ' Data selected in the stage calculations grid
                    '*************************************************************
                    CopyTailwaterGridSelectionToClipBoard(dgStageCalcs)
                    Exit Sub

            End Select
        End If

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' *****************************************************************************
        ' Code to handle the insert rows context menu to the grid
        ' *****************************************************************************
        GridPopUpContextMenuStrip = New ContextMenuStrip
        GridPopUpContextMenuStrip.Items.Add("Copy")
        GridPopUpContextMenuStrip.Items.Add("Paste")
        GridPopUpContextMenuStrip.Items.Add("Insert Rows")
        ' The menu is built in code rather than in the designer, so its handler is attached here
        ' by hand and the menu is then assigned to the grid.
        AddHandler GridPopUpContextMenuStrip.ItemClicked, AddressOf GridPopUpContextMenuStrip_ItemClicked
        dgStageCalcs.ContextMenuStrip = GridPopUpContextMenuStrip

    End Sub
    Sub TryInsertBlankRows()
        '*************************************************************************
        '* Description: Dialog if the user has not clicked on the stage calculations
        '* grid to indicate a valid insert point in the grid
        '*************************************************************************
        Dim lStartRow As Integer = GetFirstSelectedRowInGrid(dgStageCalcs)
        '
        ' fail if we can not get a start row from the grid
        '*************************************************
        If (lStartRow < 0) Then
            MessageBox.Show("Click on a row in the Valley Q-Stage Calculations grid to select an insertion point.")
            Exit Sub
        End If
        ' The start row is stored because the modal dialog only supplies the row count later,
        ' through InsertBlankRows.
        InsertRowsStartRow = lStartRow
        ' put up the form to select the number of rows to insert
        '*******************************************************
        Dim frmInsert As New frmInsertRows
        frmInsert.CalledFrom = 5    '' CalledFromValleyStageCalcsDataGrid
        frmInsert.ShowDialog()
        frmInsert.Dispose()
    End Sub
    Sub InsertBlankRows(NumRows As Integer)
        ' Inserts NumRows empty rows at the row saved when the dialog was opened.
        modValleyStageCalcs.InsertEmptyRowsIntoDataTable(InsertRowsStartRow, NumRows)
    End Sub
    Sub PasteFromClipBoard()
        ' check to see what has been clicked before trying to paste
        ' if the user clicked on the stage calculations grid, try the paste
        Dim StartRow As Integer = GetFirstSelectedRowInGrid(dgStageCalcs)

        If (StartRow < 0) Then
            MessageBox.Show("Click on a row in the Valley Stage Calculations grid to select an insertion point.")
            Exit Sub
        End If


        Dim iGridRowCount As Integer = 0
        iGridRowCount = StartRow
        ' Pasting starts at the first selected grid row; the module routine writes the clipboard
        ' contents into the data table from that position on.
        modValleyStageCalcs.PasteClipBoardIntoDataTable(iGridRowCount)
    End Sub

End Class
