''' <summary>
''' Results form for the bridge backwater with no overtopping: it collects the design Q values, runs
''' the solver for each, lists the results one flood per column and starts the three plots for a
''' selected flood.
''' </summary>
Public Class frmBackWater
    Public BridgeBackwaterPlotDone As Boolean
    ''' <summary>
    ''' Shows the same instance that closing hid, with its earlier contents.
    ''' </summary>
    Public Sub ShowTheForm()
        Me.Show()
    End Sub
    ''' <summary>
    ''' Closing only hides the form, so the same instance keeps its grids and their results and can
    ''' be shown again.
    ''' </summary>
    Private Sub frmBackWater_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Don't want the form unloaded from the memory - this just makes it invisible to the user
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub
    Private Sub btnComputeBackwaters_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComputeBackwaters.Click
        ' Any run-time error in this handler, including one raised by the classes it calls or by a
        ' combo box with no selection, ends here with a message box instead of closing the
        ' program.
        On Error GoTo L0
        Dim vq() As Double
        Dim ncols As Integer
        Dim vqStr() As String
        Dim i As Integer
        Dim mcBackWaterComps As cBackWater
        Dim mcValleyXSection As cXSectionData
        Dim mcBridgeXSection As cBridgeXSection

        'if the valley or bridge backwater plot is open, close it and reset the arrays
        BridgeBackwaterPlotDone = False
        ' The three plots may show results from earlier inputs, so all are hidden and cleared
        ' before a new run.
        frmBridgeBackwaterPlot1.Panel1.Refresh()
        frmBridgeBackwaterPlot1.Hide()
        frmValleyBackwaterPlot1.Hide()
        frmValleyBackwaterPlot1.Panel1.Refresh()
        frmBridgeValleyBackwaterPlot1.Panel1.Refresh()
        frmBridgeValleyBackwaterPlot1.Hide()
        'OK - check the user-input variables against our limits - only go ahead if we pass this first check point
        'check the angles of attack and pier lengths  (if not skew bridge, ignore)
        Dim bError As Boolean = False
        Dim mcBridgeRiverValley As cBridgeRiverValley
        Dim vBridgeAbutData() As String

        Dim sErrMsg As String = ""

        ' Sized only so the arrays exist before being passed ByRef.
        ReDim vqStr(1)
        ReDim vq(1)

        bError = False
        sErrMsg = ""
        ' GetQRPValues re-sizes both arrays, so the sizes set just above do not limit how many Q
        ' values come back.
        Call GetQRPValues(vq, vqStr, bError, sErrMsg)
        If bError Then
            MsgBox(sErrMsg)
            Exit Sub
        End If


        ' The angle is taken from the selected item of the drop-down, so a value can only be one
        ' of its listed items.
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        If Piers.PierLengthsAreMissing() Then
            'show the pier data form
            frmMain.ShowTheBridgePiersForm()
            sErrMsg = "The Angle of Attack for Piers is greater than 0. You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(sErrMsg)
            Exit Sub
        End If
        'changed this 12/16/2013 to add a single design Q to the BW object and replace DesignQs object in class,
        'the design Qs needed by the specific component classes while ComputeBackWaters iterates thru the Q values
        mcBackWaterComps = New cBackWater()
        ncols = 0
        ' Index 0 is never used, so the upper bound equals the number of Q values.
        ncols = UBound(vq)
        For i = 1 To ncols
            'gather data and send it to the class
            mcBackWaterComps.AddDesignQ(vqStr(i), vq(i))
        Next
        'validate, especially the Mann eqn Data
        mcValleyXSection = New cXSectionData
        mcValleyXSection.GetDataFromGrid(TWDataTable, frmValleyCrossSection1.txtChannelSlope.Text.Trim, frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        mcValleyXSection.CheckData(bError, sErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheValleyCrossSection()
            System.Windows.Forms.MessageBox.Show(sErrMsg)
            mcValleyXSection = Nothing
            mcBackWaterComps = Nothing

            Exit Sub
        End If

        'if there was no error, then process the data
        mcValleyXSection.ProcessRawData()

        'send off the valley xsection to the backwater component class
        mcBackWaterComps.ValleyXSection = mcValleyXSection


        'validate the bridge Xsection data
        mcBridgeXSection = New cBridgeXSection
        vBridgeAbutData = New String(3) {}
        vBridgeAbutData(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        vBridgeAbutData(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        vBridgeAbutData(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        vBridgeAbutData(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        mcBridgeXSection.GetDataFromGrid(BridgeCrossSectionDataTable, vBridgeAbutData)
        ' Reset to 0 first so an empty selection never keeps a previous type.
        mcBridgeXSection.AbutmentType = 0
        ' The abutment type is 1-based: 0 means no selection and list index 2 becomes type 3.
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then mcBridgeXSection.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        mcBridgeXSection.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        mcBridgeXSection.CheckData(bError, sErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sErrMsg)
            mcBridgeXSection = Nothing
            mcValleyXSection = Nothing
            mcBackWaterComps = Nothing
            Exit Sub
        End If
        mcBridgeXSection.ProcessRawData()

        'send to the Backwater class
        mcBackWaterComps.BridgeXSection = mcBridgeXSection


        'validate the Bridge River Valley Data
        mcBridgeRiverValley = New cBridgeRiverValley
        mcBridgeRiverValley.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        mcBridgeRiverValley.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        mcBridgeRiverValley.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        mcBridgeRiverValley.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        mcBridgeRiverValley.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        mcBridgeRiverValley.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        ' The slope is read from the valley section, so the valley section must be checked and
        ' processed before this step; moving the river-valley block above it would feed in a slope
        ' that has not been checked.
        mcBridgeRiverValley.ValleyToBridgeSlope = mcValleyXSection.ChannelSlope
        mcBridgeRiverValley.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)
        mcBridgeRiverValley.DataCheck(bError, sErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)
            mcBridgeXSection = Nothing
            mcValleyXSection = Nothing
            mcBridgeRiverValley = Nothing
            mcBackWaterComps = Nothing
            Exit Sub
        End If
        'Update the Elev adjustment to fix any sign issues
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(mcBridgeRiverValley.ElevOffSetValue, 3)


        ' The river-valley object is attached only after DataCheck passes, so ComputeBackWaters
        ' never sees an unchecked one.
        mcBackWaterComps.BridgeRiverValley = mcBridgeRiverValley

        'finally we can solve for the backwater
        mcBackWaterComps.ComputeBackWaters()


        'now put the results for each Q into the results columns

        Call modBackWater.ClearCalcsColumns()
        Dim Col As Integer = 0
        Dim v As String = ""

        ' NumBWs comes from the solver, so the grid gets one column for each flood it returned.
        ncols = mcBackWaterComps.NumBWs
        For i = 1 To ncols
            ' Row 0 must stay the return period and row 1 the Q, because the three plot buttons
            ' read exactly these two rows of the selected column to rebuild a single flood.
            Col = 1
            'the return period is forced to a string and should NOT be bothered
            v = mcBackWaterComps.BW_RP(i)
            ' The first argument is the grid row and i is the grid column, so each flood fills one
            ' column and each quantity fills one row; Col - 1 turns the 1-based quantity number
            ' into a 0-based row.
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = 2
            ' Q is shown rounded to whole units, and the plot buttons recompute from this shown
            ' text, so a Q of 1250.4 is plotted as 1250.
            v = FormatNumber(mcBackWaterComps.BW_Q(i), 0)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = 3
            v = FormatNumber(mcBackWaterComps.BW_Hbw(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = 4
            v = FormatNumber(mcBackWaterComps.BW_FreeBoard(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = 5
            v = FormatNumber(mcBackWaterComps.BW_ValleyStage(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = 6
            v = FormatNumber(mcBackWaterComps.BW_ValleyDepth(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = 7
            v = FormatNumber(mcBackWaterComps.BW_BridgeStage(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)

            Col = 8
            v = FormatNumber(mcBackWaterComps.BW_An2(i), 1)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = 9
            v = FormatNumber(mcBackWaterComps.BW_An2Skew(i), 1)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = 10
            v = FormatNumber(mcBackWaterComps.BW_Vn2(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            ' From here on each row index is only Col + 1, so inserting or removing a quantity
            ' shifts every row below it and changes what the printout and any reader of this grid
            ' see in each row.
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_BridgeBElev(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)

            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_BridgeBLeftStation(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_BridgeBRightStation(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_ValleyBLeftStation(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_ValleyBRightStation(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_BWidth(i), 2)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)

            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_Qa(i), 0)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_Qb(i), 0)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_Qc(i), 0)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_Qcheck(i), 0)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_M(i), 3)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v) 'ratio of L1/Length of the Contracted Section
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_Kb(i), 3)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_Eccen(i), 3)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_Ke(i), 3)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_APiers(i), 1)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_J(i), 3)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_Kp(i), 3)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_SkewDegree(i), 1)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_Ks(i), 3)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)
            Col = Col + 1
            v = FormatNumber(mcBackWaterComps.BW_KTotal(i), 3)
            Call modBackWater.AddResultCalcfromFileOpen(Col - 1, i, v)

        Next
        ' Needed so a successful run does not fall through into the error message at L0.
        Exit Sub

L0:
        ' Err.Number and Err.Description are shown as they stand; no partial results are cleared.
        MsgBox("Error Number: " & Err.Number & ", " & Err.Description, , "ERROR")

    End Sub

    ''' <summary>
    ''' Fills 1-based arrays of Q values and return periods from the rows marked Use of DesignQsDT
    ''' (the backwater design Q table when none is given); on any rejected row it stops at that
    ''' row, sets bIsError to True and sErrMsg to a message.
    ''' </summary>
    Public Sub GetQRPValues(ByRef dQValues() As Double, ByRef sRPs() As String, _
                            ByRef bIsError As Boolean, ByRef sErrMsg As String, Optional ByVal DesignQsDT As DataTable = Nothing)
        'routine to gather the Q and return period values used for the bridge no overtopping backwater results
        'bIsError is False if the table or user input passes validity checks - True if any mistakes are made by the user

        Dim nRow, nUsedRows As Integer
        Dim dVal As Double
        Dim iCol As Integer
        Dim i As Integer

        Dim dr As DataRow
        Dim sVal As String
        Dim bUse As Boolean
        Dim sQs() As String

        ' Starts as True so that every early Exit Sub below reports an error; it becomes False
        ' only at the end, after at least one Q has been accepted.
        bIsError = True
        sErrMsg = ""

        'setup the arrays
        nRow = 0
        iCol = 0
        nUsedRows = 0
        sVal = ""

        dVal = 0.0

        Dim sRP As String
        sRP = ""
        bUse = False

        'size things initially
        nUsedRows = 0

        ' The arrays are 1-based: element 0 is never filled, so UBound equals the number of
        ' accepted Q values. Example: used rows with Q blank, 500 and 1200, plus an unused row
        ' with 800, give dQValues(1) = 500, dQValues(2) = 1200 and UBound 2.
        ReDim dQValues(nUsedRows)
        ReDim sRPs(nUsedRows)
        ReDim sQs(nUsedRows)

        ReDim sQs(1)

        i = 0

        For Each dr In If(DesignQsDT, modBackWater.BackwaterDesignQsDT).Rows

            ' Counts every row, used or not, so the row number in the messages matches the row the
            ' user sees in the table.
            nRow = nRow + 1 'this should be the same as i, but just to keep the error message consistent
            'get the use flag
            'if the use flag is true, then get the data and add it to the table
            bUse = dr.Item("Use")
            If bUse = True Then
                sVal = dr.Item("Q").ToString.Trim
                If sVal <> "" Then
                    If IsNumeric(sVal) = False Then
                        'cant evaluate it as a number - get outta here
                        sErrMsg = "The ""Design Q"" value in row " & nRow & " can not be evaluated as a number. Please re-enter."
                        Exit Sub
                    Else
                        ' Converted with the current regional number format, the same format
                        ' IsNumeric accepted.
                        dVal = sVal
                    End If
                Else
                    ' A used row with a blank Q is skipped without an error, the same as an unused
                    ' row.
                    GoTo Label_Skip
                End If
                ' Zero and negative flows are rejected, and the whole list is refused rather than
                ' just that row.
                If dVal <= 0 Then
                    sErrMsg = "The ""Design Q"" value in row " & nRow & " is <=0. Q values must be > 0."
                    Exit Sub
                End If

                'it makes it thru the gauntlet of validity checks
                'first increment the counter
                i = i + 1
                'increase the size of the arrays
                nUsedRows = i
                ' The arrays grow by one for each accepted row, so their length always matches the
                ' counter i.
                ReDim Preserve dQValues(nUsedRows)
                ReDim Preserve sRPs(nUsedRows)
                ReDim Preserve sQs(nUsedRows)

                dQValues(i) = dVal
                ' The return period is kept as trimmed text and may be blank; it is never checked.
                sRPs(i) = dr.Item("Return Period").ToString.Trim
                sQs(i) = sVal

            End If
Label_Skip:
        Next
        ' Reached with i = 0 when no row is both used and filled in.
        If i < 1 Then
            sErrMsg = "No ""Design Q"" values have been entered or selected to Use."
            Exit Sub
        End If

        bIsError = False


    End Sub

    Private Sub btnPrintTheData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintTheData.Click
        ' The report type must be set before the modal dialog opens, because the dialog is what
        ' prints it.
        frmSelectPrinter1.WhichToPrint = WhatToPrint.BackWaterDataNoOT
        frmSelectPrinter1.ShowDialog()
    End Sub

    Private Sub btnPlotBackwaterBridge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotBackwaterBridge.Click
        Dim bError As Boolean
        Dim mcBridgeRiverValley As cBridgeRiverValley
        Dim mcBridgeXSection As cBridgeXSection
        ' -1 marks that no flood column has been found yet.
        Dim SelectedColumnIndex As Integer = -1
        Dim cell As Integer = 0
        Dim mcBackWaterComps As cBackWater
        Dim vBridgeAbutData() As String
        Dim UserErrMsg As String
        Dim SelectedQ As String
        Dim SelectedReturnPeriod As String
        Dim mcValleyXSection As cXSectionData
        'if the valley or bridge backwater plot is open, close it and reset the arrays
        BridgeBackwaterPlotDone = False
        frmBridgeBackwaterPlot1.Panel1.Refresh()
        frmBridgeBackwaterPlot1.Hide()
        'See if the Main Results grid is filled
        If modBackWater.BackwaterCalcsDT.Columns.Count < 2 Then Exit Sub
        'see if a cell in a Main Results Column has been clicked
        If dgBackWaterCols.SelectedCells.Count < 1 Then Exit Sub
        For cell = 0 To dgBackWaterCols.SelectedCells.Count - 1
            ' Column 0 never holds a flood, since the results are written to columns 1 to NumBWs;
            ' when cells from several flood columns are selected, whichever comes first in
            ' SelectedCells is plotted.
            If dgBackWaterCols.SelectedCells(cell).ColumnIndex > 0 Then
                'if true, then this is a column for a specific flood event
                SelectedColumnIndex = dgBackWaterCols.SelectedCells(cell).ColumnIndex
                Exit For
            End If
        Next
        ' Reached when only cells in column 0 are selected.
        If SelectedColumnIndex < 0 Then
            MessageBox.Show("Click a cell in the column for the results you want to plot.")
            Exit Sub
        End If
        SelectedQ = ""
        SelectedReturnPeriod = ""
        'In this procedure, this is the Q, NOT the Discharge!
        SelectedReturnPeriod = dgBackWaterCols.Item(SelectedColumnIndex, 0).Value.ToString
        SelectedQ = dgBackWaterCols.Item(SelectedColumnIndex, 1).Value.ToString
        'check if Q & discharge can be evaluated as a number
        If Not IsNumeric(SelectedQ) Then
            MessageBox.Show("Q value in the column selected cannot be evaluated as a number.")
            Exit Sub
        End If

        'Assume things are OK (GASP)
        bError = False
        UserErrMsg = ""
        'rebuild everything to account for any changes made by the user
        '**************************************************************************************************************************
        'error-check the valley cross section data
        'moved this here so the result is always the same.
        'this is NOT where it was in frmfilemanagement (i think)
        'reality - the results were different and it also clears the results on the sub-forms

        bError = False
        UserErrMsg = ""
        'Set the public variables based on the users input
        'if the user changes the angle of attack between 0 and non-zero, then the UpstreamEmb values would change,
        'so we have to rerun the overtopping calcs
        'changed to reflect drop-down selection by the user
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        If Piers.PierLengthsAreMissing() Then
            'show the pier data form
            frmMain.ShowTheBridgePiersForm()
            UserErrMsg = "The Angle of Attack for Piers is greater than 0. You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(UserErrMsg)
            Exit Sub
        End If
        'changed this 12/16/2013 to add a single design Q to the BW object and replace DesignQs object in class,
        'the design Qs needed by the specific component classes while ComputeBackWaters iterates thru the Q values
        mcBackWaterComps = New cBackWater()

        ' Only the selected flood is added, so ComputeBackWaters solves one Q and the plot shows
        ' that flood alone.
        mcBackWaterComps.AddDesignQ(SelectedReturnPeriod, SelectedQ)
        'validate, especially the Mann eqn Data
        mcValleyXSection = New cXSectionData
        mcValleyXSection.GetDataFromGrid(TWDataTable, frmValleyCrossSection1.txtChannelSlope.Text.Trim, frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        mcValleyXSection.CheckData(bError, UserErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(UserErrMsg)
            mcValleyXSection = Nothing
            mcBackWaterComps = Nothing

            Exit Sub
        End If

        'if there was no error, then process the data
        mcValleyXSection.ProcessRawData()

        'send off the valley xsection to the backwater component class
        mcBackWaterComps.ValleyXSection = mcValleyXSection


        'validate the bridge Xsection data
        mcBridgeXSection = New cBridgeXSection
        vBridgeAbutData = New String(3) {}
        vBridgeAbutData(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        vBridgeAbutData(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        vBridgeAbutData(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        vBridgeAbutData(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        mcBridgeXSection.GetDataFromGrid(BridgeCrossSectionDataTable, vBridgeAbutData)
        mcBridgeXSection.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then mcBridgeXSection.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        mcBridgeXSection.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        mcBridgeXSection.CheckData(bError, UserErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(UserErrMsg)
            mcBridgeXSection = Nothing
            mcValleyXSection = Nothing
            mcBackWaterComps = Nothing
            Exit Sub
        End If
        mcBridgeXSection.ProcessRawData()

        'send to the Backwater class
        mcBackWaterComps.BridgeXSection = mcBridgeXSection


        'validate the Bridge River Valley Data
        mcBridgeRiverValley = New cBridgeRiverValley
        mcBridgeRiverValley.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        mcBridgeRiverValley.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        mcBridgeRiverValley.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        mcBridgeRiverValley.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        mcBridgeRiverValley.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        mcBridgeRiverValley.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        mcBridgeRiverValley.ValleyToBridgeSlope = mcValleyXSection.ChannelSlope
        mcBridgeRiverValley.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)
        mcBridgeRiverValley.DataCheck(bError, UserErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(UserErrMsg)
            mcBridgeXSection = Nothing
            mcValleyXSection = Nothing
            mcBridgeRiverValley = Nothing
            mcBackWaterComps = Nothing
            Exit Sub
        End If
        'Update the Elev adjustment to fix any sign issues
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(mcBridgeRiverValley.ElevOffSetValue, 3)


        mcBackWaterComps.BridgeRiverValley = mcBridgeRiverValley

        'finally we can solve for the backwater
        mcBackWaterComps.ComputeBackWaters()

        ' The sections are attached to the river-valley object only after the solve, for the plot
        ' module, which reads them through this object.
        mcBridgeRiverValley.VXSection = mcValleyXSection
        mcBridgeRiverValley.BXSection = mcBridgeXSection
        ' The plot module fields must all be set before the timer is enabled, because the plot
        ' reads them when the timer fires.
        modBridgeBackwaterPlot.mcBackWaterComps = mcBackWaterComps
        modBridgeBackwaterPlot.mcBridgeRiverValley = mcBridgeRiverValley

        'set plot parameters
        modBridgeBackwaterPlot.mbPlotWSLine = True

        'and out picture box
        modBridgeBackwaterPlot.PicBox = frmBridgeBackwaterPlot1.Panel1
        ' Shows the plot form before the timer is enabled, so the plot is drawn into a form that
        ' is already visible.
        ShowTheBridgeBackwaterPlotForm()

        'set this to true so the replot will work when the user resizes the plot window
        BridgeBackwaterPlotDone = True


        'turn on the timer to load the data and put the plot into the picturebox
        frmBridgeBackwaterPlot1.Timer1.Enabled = True


    End Sub
    ''' <summary>
    ''' ShowTheForm is called only while the form is hidden; a minimized window is restored and the
    ''' form is brought to the front in every case.
    ''' </summary>
    Public Sub ShowTheBridgeBackwaterPlotForm()
        If Not frmBridgeBackwaterPlot1.Visible Then frmBridgeBackwaterPlot1.ShowTheForm()

        'if its in the back, restore it 
        If frmBridgeBackwaterPlot1.WindowState = FormWindowState.Minimized Then frmBridgeBackwaterPlot1.WindowState = FormWindowState.Normal

        'bring it to the forefront
        frmBridgeBackwaterPlot1.BringToFront()

    End Sub
    ''' <summary>
    ''' Same steps as the bridge plot form: show if hidden, restore if minimized, bring to the
    ''' front.
    ''' </summary>
    Public Sub ShowTheValleyBackwaterPlotForm()
        If Not frmValleyBackwaterPlot1.Visible Then frmValleyBackwaterPlot1.ShowTheForm()

        'if its in the back, restore it 
        If frmValleyBackwaterPlot1.WindowState = FormWindowState.Minimized Then frmValleyBackwaterPlot1.WindowState = FormWindowState.Normal

        'bring it to the forefront
        frmValleyBackwaterPlot1.BringToFront()

    End Sub

    Private Sub btnValleyBackwaterPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValleyBackwaterPlot.Click
        Dim bError As Boolean
        Dim mcBridgeRiverValley As cBridgeRiverValley
        Dim mcBridgeXSection As cBridgeXSection
        Dim SelectedColumnIndex As Integer = -1
        Dim cell As Integer = 0
        Dim mcBackWaterComps As cBackWater
        Dim vBridgeAbutData() As String
        Dim UserErrMsg As String
        Dim SelectedQ As String
        Dim SelectedReturnPeriod As String
        Dim mcValleyXSection As cXSectionData

        ' Unlike the bridge plot, the valley plot has no done-flag to reset.
        frmValleyBackwaterPlot1.Hide()
        frmValleyBackwaterPlot1.Panel1.Refresh()

        'See if the Main Results grid is filled
        If modBackWater.BackwaterCalcsDT.Columns.Count < 2 Then Exit Sub

        'see if a cell in a Main Results Column has been clicked
        If dgBackWaterCols.SelectedCells.Count < 1 Then Exit Sub

        For cell = 0 To dgBackWaterCols.SelectedCells.Count - 1
            If dgBackWaterCols.SelectedCells(cell).ColumnIndex > 0 Then
                'if true, then this is a column for a specific flood event
                SelectedColumnIndex = dgBackWaterCols.SelectedCells(cell).ColumnIndex
                Exit For
            End If
        Next
        If SelectedColumnIndex < 0 Then
            MessageBox.Show("Click a cell in the column for the results you want to plot.")
            Exit Sub
        End If
        SelectedQ = ""
        SelectedReturnPeriod = ""
        'In this procedure, this is the Q, NOT the Discharge!
        SelectedReturnPeriod = dgBackWaterCols.Item(SelectedColumnIndex, 0).Value.ToString
        SelectedQ = dgBackWaterCols.Item(SelectedColumnIndex, 1).Value.ToString
        'check if Q & discharge can be evaluated as a number
        If Not IsNumeric(SelectedQ) Then
            MessageBox.Show("Q value in the column selected cannot be evaluated as a number.")
            Exit Sub
        End If

        'Assume things are OK (GASP)
        bError = False
        UserErrMsg = ""
        'rebuild everything to account for any changes made by the user
        '**************************************************************************************************************************
        'error-check the valley cross section data
        'moved this here so the result is always the same.
        'this is NOT where it was in frmfilemanagement (i think)
        'reality - the results were different and it also clears the results on the sub-forms

        bError = False
        UserErrMsg = ""
        'Set the public variables based on the users input
        'if the user changes the angle of attack between 0 and non-zero, then the UpstreamEmb values would change,
        'so we have to rerun the overtopping calcs
        'changed to reflect drop-down selection by the user
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        If Piers.PierLengthsAreMissing() Then
            'show the pier data form
            frmMain.ShowTheBridgePiersForm()
            UserErrMsg = "The Angle of Attack for Piers is greater than 0. You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(UserErrMsg)
            Exit Sub
        End If
        'changed this 12/16/2013 to add a single design Q to the BW object and replace DesignQs object in class,
        'the design Qs needed by the specific component classes while ComputeBackWaters iterates thru the Q values
        mcBackWaterComps = New cBackWater()

        mcBackWaterComps.AddDesignQ(SelectedReturnPeriod, SelectedQ)


        'validate, especially the Mann eqn Data
        mcValleyXSection = New cXSectionData
        mcValleyXSection.GetDataFromGrid(TWDataTable, frmValleyCrossSection1.txtChannelSlope.Text.Trim, frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        mcValleyXSection.CheckData(bError, UserErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(UserErrMsg)
            mcValleyXSection = Nothing
            mcBackWaterComps = Nothing

            Exit Sub
        End If

        'if there was no error, then process the data
        mcValleyXSection.ProcessRawData()

        'send off the valley xsection to the backwater component class
        mcBackWaterComps.ValleyXSection = mcValleyXSection

        'validate the bridge Xsection data
        mcBridgeXSection = New cBridgeXSection
        vBridgeAbutData = New String(3) {}
        vBridgeAbutData(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        vBridgeAbutData(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        vBridgeAbutData(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        vBridgeAbutData(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        mcBridgeXSection.GetDataFromGrid(BridgeCrossSectionDataTable, vBridgeAbutData)
        mcBridgeXSection.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then mcBridgeXSection.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        mcBridgeXSection.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        mcBridgeXSection.CheckData(bError, UserErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(UserErrMsg)
            mcBridgeXSection = Nothing
            mcValleyXSection = Nothing
            mcBackWaterComps = Nothing
            Exit Sub
        End If
        mcBridgeXSection.ProcessRawData()

        'send to the Backwater class
        mcBackWaterComps.BridgeXSection = mcBridgeXSection


        'validate the Bridge River Valley Data
        mcBridgeRiverValley = New cBridgeRiverValley
        mcBridgeRiverValley.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        mcBridgeRiverValley.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        mcBridgeRiverValley.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        mcBridgeRiverValley.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        mcBridgeRiverValley.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        mcBridgeRiverValley.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        mcBridgeRiverValley.ValleyToBridgeSlope = mcValleyXSection.ChannelSlope
        mcBridgeRiverValley.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)
        mcBridgeRiverValley.DataCheck(bError, UserErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(UserErrMsg)
            mcBridgeXSection = Nothing
            mcValleyXSection = Nothing
            mcBridgeRiverValley = Nothing
            mcBackWaterComps = Nothing
            Exit Sub
        End If

        'Update the Elev adjustment to fix any sign issues
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(mcBridgeRiverValley.ElevOffSetValue, 3)

        mcBackWaterComps.BridgeRiverValley = mcBridgeRiverValley

        'finally we can solve for the backwater
        mcBackWaterComps.ComputeBackWaters()
        mcBridgeRiverValley.VXSection = mcValleyXSection
        mcBridgeRiverValley.BXSection = mcBridgeXSection
        modValleyBackwaterPlot.mcBackWaterComps = mcBackWaterComps
        modValleyBackwaterPlot.mcBridgeRiverValley = mcBridgeRiverValley

        'set plot parameters
        modValleyBackwaterPlot.mbPlotWSLine = True

        'and out picture box
        modValleyBackwaterPlot.PicBox = frmValleyBackwaterPlot1.Panel1
        ShowTheValleyBackwaterPlotForm()

        'turn on the timer to load the data and put the plot into the picturebox
        frmValleyBackwaterPlot1.Timer1.Enabled = True
    End Sub

    Private Sub btnBridgeValleyBackwaterPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBridgeValleyBackwaterPlot.Click
        Dim bError As Boolean
        Dim mcBridgeRiverValley As cBridgeRiverValley
        Dim mcBridgeXSection As cBridgeXSection
        Dim SelectedColumnIndex As Integer = -1
        Dim cell As Integer = 0
        Dim mcBackWaterComps As cBackWater
        Dim vBridgeAbutData() As String
        Dim UserErrMsg As String
        Dim SelectedQ As String
        Dim SelectedReturnPeriod As String
        Dim mcValleyXSection As cXSectionData
        'if the valley or bridge backwater plot is open, close it and reset the arrays
        frmBridgeValleyBackwaterPlot1.Panel1.Refresh()
        frmBridgeValleyBackwaterPlot1.Hide()
        'See if the Main Results grid is filled
        If modBackWater.BackwaterCalcsDT.Columns.Count < 2 Then Exit Sub
        'see if a cell in a Main Results Column has been clicked
        If dgBackWaterCols.SelectedCells.Count < 1 Then Exit Sub
        For cell = 0 To dgBackWaterCols.SelectedCells.Count - 1
            If dgBackWaterCols.SelectedCells(cell).ColumnIndex > 0 Then
                'if true, then this is a column for a specific flood event
                SelectedColumnIndex = dgBackWaterCols.SelectedCells(cell).ColumnIndex
                Exit For
            End If
        Next
        If SelectedColumnIndex < 0 Then
            MessageBox.Show("Click a cell in the column for the results you want to plot.")
            Exit Sub
        End If
        SelectedQ = ""
        SelectedReturnPeriod = ""
        'In this procedure, this is the Q, NOT the Discharge!
        SelectedReturnPeriod = dgBackWaterCols.Item(SelectedColumnIndex, 0).Value.ToString
        SelectedQ = dgBackWaterCols.Item(SelectedColumnIndex, 1).Value.ToString
        'check if Q & discharge can be evaluated as a number
        If Not IsNumeric(SelectedQ) Then
            MessageBox.Show("Q value in the column selected cannot be evaluated as a number.")
            Exit Sub
        End If

        'Assume things are OK (GASP)
        bError = False
        UserErrMsg = ""
        'rebuild everything to account for any changes made by the user
        '**************************************************************************************************************************
        'error-check the valley cross section data
        'moved this here so the result is always the same.
        'this is NOT where it was in frmfilemanagement (i think)
        'reality - the results were different and it also clears the results on the sub-forms
        bError = False
        UserErrMsg = ""

        'Set the public variables based on the users input
        'if the user changes the angle of attack between 0 and non-zero, then the UpstreamEmb values would change,
        'so we have to rerun the overtopping calcs
        'changed to reflect drop-down selection by the user
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        If Piers.PierLengthsAreMissing() Then
            'show the pier data form
            frmMain.ShowTheBridgePiersForm()
            UserErrMsg = "The Angle of Attack for Piers is greater than 0. You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(UserErrMsg)
            Exit Sub
        End If

        'changed this 12/16/2013 to add a single design Q to the BW object and replace DesignQs object in class,
        'the design Qs needed by the specific component classes while ComputeBackWaters iterates thru the Q values
        mcBackWaterComps = New cBackWater()

        mcBackWaterComps.AddDesignQ(SelectedReturnPeriod, SelectedQ)


        'validate, especially the Mann eqn Data
        mcValleyXSection = New cXSectionData
        mcValleyXSection.GetDataFromGrid(TWDataTable, frmValleyCrossSection1.txtChannelSlope.Text.Trim, frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        mcValleyXSection.CheckData(bError, UserErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(UserErrMsg)
            mcValleyXSection = Nothing
            mcBackWaterComps = Nothing

            Exit Sub
        End If

        'if there was no error, then process the data
        mcValleyXSection.ProcessRawData()

        'send off the valley xsection to the backwater component class
        mcBackWaterComps.ValleyXSection = mcValleyXSection

        'validate the bridge Xsection data
        mcBridgeXSection = New cBridgeXSection
        vBridgeAbutData = New String(3) {}
        vBridgeAbutData(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        vBridgeAbutData(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        vBridgeAbutData(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        vBridgeAbutData(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        mcBridgeXSection.GetDataFromGrid(BridgeCrossSectionDataTable, vBridgeAbutData)
        mcBridgeXSection.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then mcBridgeXSection.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        mcBridgeXSection.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        mcBridgeXSection.CheckData(bError, UserErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(UserErrMsg)
            mcBridgeXSection = Nothing
            mcValleyXSection = Nothing
            mcBackWaterComps = Nothing
            Exit Sub
        End If
        mcBridgeXSection.ProcessRawData()

        'send to the Backwater class
        mcBackWaterComps.BridgeXSection = mcBridgeXSection


        'validate the Bridge River Valley Data
        mcBridgeRiverValley = New cBridgeRiverValley
        mcBridgeRiverValley.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        mcBridgeRiverValley.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        mcBridgeRiverValley.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        mcBridgeRiverValley.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        mcBridgeRiverValley.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        mcBridgeRiverValley.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        mcBridgeRiverValley.ValleyToBridgeSlope = mcValleyXSection.ChannelSlope
        mcBridgeRiverValley.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)
        mcBridgeRiverValley.DataCheck(bError, UserErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(UserErrMsg)
            mcBridgeXSection = Nothing
            mcValleyXSection = Nothing
            mcBridgeRiverValley = Nothing
            mcBackWaterComps = Nothing
            Exit Sub
        End If

        'Update the Elev adjustment to fix any sign issues
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(mcBridgeRiverValley.ElevOffSetValue, 3)


        mcBackWaterComps.BridgeRiverValley = mcBridgeRiverValley

        'finally we can solve for the backwater
        mcBackWaterComps.ComputeBackWaters()
        mcBridgeRiverValley.VXSection = mcValleyXSection
        mcBridgeRiverValley.BXSection = mcBridgeXSection
        modBridgeValleyBackwaterPlot.mcBackWaterComps = mcBackWaterComps
        modBridgeValleyBackwaterPlot.mcBridgeRiverValley = mcBridgeRiverValley

        'set plot parameters
        modBridgeValleyBackwaterPlot.mbPlotWSLine = True

        'and out picture box
        modBridgeValleyBackwaterPlot.PicBox = frmBridgeValleyBackwaterPlot1.Panel1
        ShowTheBridgeValleyBackwaterPlotForm()

        'turn on the timer to load the data and put the plot into the picturebox
        frmBridgeValleyBackwaterPlot1.Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Same steps as the other plot forms: show if hidden, restore if minimized, bring to the
    ''' front.
    ''' </summary>
    Public Sub ShowTheBridgeValleyBackwaterPlotForm()
        If Not frmBridgeValleyBackwaterPlot1.Visible Then frmBridgeValleyBackwaterPlot1.ShowTheForm()

        'if its in the back, restore it 
        If frmBridgeValleyBackwaterPlot1.WindowState = FormWindowState.Minimized Then frmBridgeValleyBackwaterPlot1.WindowState = FormWindowState.Normal

        'bring it to the forefront
        frmBridgeValleyBackwaterPlot1.BringToFront()

    End Sub

    Private Sub btnCopyDesignQs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyDesignQs.Click
        'copies the Design Qs to the backwater table
        Dim frmCopy As frmCopyDesignQsTo
        Dim ErrMsg As String = ""

        ' NoValidDesignQs returns True with a message when there is nothing to copy, and then no
        ' copy dialog is opened.
        If NoValidDesignQs(ErrMsg) Then
            MessageBox.Show(ErrMsg)
            Exit Sub
        Else
            'Set the flag so the code knows where the user clicked the button from
            frmCopy = New frmCopyDesignQsTo
            ' Display the form to the user
            frmCopy.Left = 100
            frmCopy.Top = 100
            ' Set before ShowDialog so the modal dialog knows to copy into the backwater table and
            ' not elsewhere.
            frmCopy.WhichToCopyTo = CopyDesignQsTo.Backwater
            frmCopy.ShowDialog()
            frmCopy.Dispose()

        End If

    End Sub

    Private Sub frmBackWater_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Honoured because the form's StartPosition is Manual.
        Me.Left = 10
        Me.Top = 10

        ' Leaves the same 10-pixel gap below the form as above it; a panel 700 high gives a form
        ' 680 high.
        Me.Height = frmMain.Panel1.Height - 2 * Me.Top
    End Sub
End Class
