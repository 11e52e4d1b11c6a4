Public Class frmBackwaterOT
    ''' <summary>
    ''' Shows this single form instance. Closing only hides it, so entered design Qs and the last
    ''' results stay in place.
    ''' </summary>
    Public Sub ShowTheForm()

        Me.Show()

    End Sub
    Private Sub frmBackwaterOT_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Cancelling the close keeps the form alive, so ShowTheForm can show it again with the
        ' same grid contents.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()

    End Sub
    ''' <summary>
    ''' Recomputes every selected design Q from the current inputs on the other forms and fills the
    ''' results grid. Inputs are checked in this order: design Qs, piers, valley section, bridge
    ''' section, bridge-river relationship, then road grade profiles. The first failure shows a
    ''' message, for most checks also brings up the form holding the bad input, and stops.
    ''' </summary>
    Private Sub btnComputeBackwater_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnComputeBackwater.Click

        'Close all the output plots for this form
        frmRoadGradeProfileOTPlot1.Hide()
        frmRoadGradeProfileOTPlot2.Hide()
        frmBridgeBackwaterOTPlot1.Hide()
        frmValleyBackwaterOTPlot1.Hide()
        frmBridgeValleyBackwaterOTPlot1.Hide()

        'This procedure computes the backwater for all Design Q's

        Dim mbHasError As Boolean = False
        Dim mcBridgeRiverValley As cBridgeRiverValley
        Dim mcBridgeCrossSection As cBridgeXSection
        Dim mcRoadGradeL As cRoadGradeProfile
        Dim mcRoadGradeR As cRoadGradeProfile
        Dim mdQValues(1) As Double
        Dim i As Integer
        Dim k As Integer
        Dim mcBackWater As cBackWater
        Dim mcBackwaterOT As cBackwaterOT
        Dim msBXS(3) As String
        Dim msErrMsg As String = ""
        Dim msRPs(1) As String

        'First, get the Design Q values that are selected to be used
        mbHasError = False
        msErrMsg = ""
        ' GetQRPValues returns 1-based arrays with index 0 unused, so the loop below starts at 1.
        ' mbHasError stays True unless at least one valid Q is found.
        GetQRPValues(mdQValues, msRPs, mbHasError, msErrMsg)
        If mbHasError Then
            MsgBox(msErrMsg)
            Exit Sub
        End If
        'All inputs have been collected
        mcBackWater = New cBackWater

        'Copy this table data to the backwater table data
        For i = 1 To UBound(mdQValues)
            mcBackWater.AddDesignQ(msRPs(i), mdQValues(i))
        Next

        'First - check the Bridge Piers and Angle of Attack alignment
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        ' The angle of attack must be taken from the combo box before this test. Per the message
        ' below, pier lengths are needed once that angle is greater than 0.
        If Piers.PierLengthsAreMissing Then
            frmMain.ShowTheBridgePiersForm()
            msErrMsg = "The Angle of Attack for Piers is greater than 0. " & _
                "You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(msErrMsg)
            Exit Sub
        End If

        'Add the valley cross section and check out the data
        Dim mcValleyXSection As New cXSectionData
        ' The valley section is read and checked first because its ChannelSlope feeds
        ' ValleyToBridgeSlope below, and the bridge section check needs it.
        mcValleyXSection.GetDataFromGrid(TWDataTable, _
                                            frmValleyCrossSection1.txtChannelSlope.Text.Trim, _
                                            frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, _
                                            frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        ' ProcessRawData runs only after CheckData passes, so sorting always works on data that
        ' has been checked.
        mcValleyXSection.CheckData(mbHasError, msErrMsg)
        If mbHasError Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(msErrMsg)
            mcValleyXSection = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If

        'Puts the Manning's n values in numerical order (can only use ascending order in the backwater calc) 
        mcValleyXSection.ProcessRawData()

        'Cross section data checks out - copy it. Need it here for the data check in the bridge section
        mcBackWater.ValleyXSection = mcValleyXSection

        'Get the Bridge Cross Section data and check it out
        mcBridgeCrossSection = New cBridgeXSection
        ' The msBXS order is fixed: left abutment station, left elevation, right station, right
        ' elevation.
        msBXS(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        msBXS(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        msBXS(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        msBXS(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        mcBridgeCrossSection.GetDataFromGrid(BridgeCrossSectionDataTable, msBXS)
        ' AbutmentType is 0 when no abutment type is selected. Otherwise it is the combo index
        ' plus 1, so the third entry (index 2) gives type 3.
        mcBridgeCrossSection.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            mcBridgeCrossSection.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If
        mcBridgeCrossSection.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        mcBridgeCrossSection.CheckData(mbHasError, msErrMsg)
        If mbHasError Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(msErrMsg)
            mcBridgeCrossSection = Nothing
            mcValleyXSection = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If


        'Bridge cross section data checks out
        'Save the bridge cross section data in the valley backwater instance
        mcBridgeCrossSection.ProcessRawData()

        'Bridge cross section data checks out - copy it
        mcBackWater.BridgeXSection = mcBridgeCrossSection

        'Set the Bridge and the Valley Crest Station
        'Check the Bridge River Relationship data

        mcBridgeRiverValley = New cBridgeRiverValley
        ' These values are passed as trimmed text from frmBridgeRiverValley1; DataCheck below is
        ' what reports bad entries.
        mcBridgeRiverValley.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        mcBridgeRiverValley.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        mcBridgeRiverValley.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        mcBridgeRiverValley.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        mcBridgeRiverValley.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        mcBridgeRiverValley.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        ' The slope comes from the checked valley section rather than from a text box on this
        ' form.
        mcBridgeRiverValley.ValleyToBridgeSlope = mcValleyXSection.ChannelSlope
        mcBridgeRiverValley.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)

        ' On success, the computed ElevOffSetValue is written back into the input box rounded to 3
        ' decimals. The next run therefore reads that rounded value as its ElevOffSet.
        mcBridgeRiverValley.DataCheck(mbHasError, msErrMsg)
        If mbHasError Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(msErrMsg)
            mcBridgeCrossSection = Nothing
            mcValleyXSection = Nothing
            mcBridgeRiverValley = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If

        'Check succeeds - display the adjustment to the elev adjustment
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(mcBridgeRiverValley.ElevOffSetValue, 3)
        'Cross section data checks out - copy it
        mcBackWater.BridgeRiverValley = mcBridgeRiverValley

        'All inputs have been checked (at levels appropriate to this analysis) and are ready for computing the backwater.
        mcBackWater.ComputeBackWaters()

        'Put the backwater in a container
        mcBackwaterOT = New cBackwaterOT
        ' ComputeBackWaters must run before this hand-off. After ComputeBWOT3, the results table
        ' reads both BW_ and BWOT_ values from this same Backwater object.
        mcBackwaterOT.Backwater = mcBackWater

        'OT: Get the Left and the Right Road Grade Profiles
        mcRoadGradeL = New cRoadGradeProfile
        mcRoadGradeL.GetDataFromGrid(LeftRoadGradeProfileDT, _
                                     frmOverFlowProfile1.txtFlowSkew.Text.Trim)

        mcRoadGradeR = New cRoadGradeProfile
        mcRoadGradeR.GetDataFromGrid(RightRoadGradeProfileDT, _
                                    frmOverFlowProfile1.txtFlowSkewR.Text.Trim)

        'Make sure there is at least one RGP
        If (Not (mcRoadGradeL.ThereIsData Or mcRoadGradeR.ThereIsData)) Then
            ' This exit and the later ones come before ClearCalcsColumns, so the grid keeps the
            ' previous run's results even though the plots were already hidden.
            MsgBox("No Road Grade Profile Data has been entered. Overtopping analysis can not be done.")
            Exit Sub
        End If

        If mcRoadGradeL.ThereIsData Then
            mcRoadGradeL.CheckData(mbHasError, msErrMsg)
            If mbHasError Then
                MsgBox("Road Grade Profile - LOB: " & msErrMsg)
                mcRoadGradeL = Nothing
                Exit Sub
            End If
            'Sort the Road Grades from low to high
            mcRoadGradeL.ProcessRawData()
        End If


        'Send the LOB road grade profile to mcBackwater
        mcBackwaterOT.RoadGradeL = mcRoadGradeL

        ' RoadGradeL above and RoadGradeR below are assigned even when a side has no data. The
        ' result loop reads RoadGradeL.ThereIsData and RoadGradeR.ThereIsData, so neither may be
        ' left as Nothing.
        If mcRoadGradeR.ThereIsData Then
            mcRoadGradeR.CheckData(mbHasError, msErrMsg)
            If mbHasError Then
                MsgBox("Road Grade Profile - ROB: " & msErrMsg)
                mcRoadGradeR = Nothing
                Exit Sub
            End If
            'Sort the Road Grades from low to high
            mcRoadGradeR.ProcessRawData()
        End If

        'Send the ROB road grade profile to mcBackwater
        mcBackwaterOT.RoadGradeR = mcRoadGradeR


        'Do the backwater computations for roadway overtopping
        modBackwaterOT.ClearCalcsColumns()

        'Call ComputeBWOT - uses the I-BDS algorithm for computation of overtopping
        'Call ComputeBWOT2 - uses the I-BDS depth discharge method for computation of overtopping
        'Call ComputeBWOT3 - uses the I-BDS modified sharp crested weir equation
        mcBackwaterOT.ComputeBWOT3()

        'Display the results of the calculations
        Dim iCol As Integer = 0
        Dim sVal As String = ""
        ' NumBWs counts the design Qs added above; BW_ and BWOT_ values are read with 1-based
        ' indices.
        Dim mnDesignQs As Integer = mcBackwaterOT.Backwater.NumBWs
        ' Results are transposed: each design Q gets its own grid column j (starting at 1), and
        ' each quantity gets a fixed row iCol - 1, matching GetQandRP reading RP from row 0 and Q
        ' from row 1. This row order is a contract. The LOB and ROB plot handlers read rows 2, 4,
        ' 7, 8, 9 and 10 by number, so adding, removing or reordering a row here needs the same
        ' change there.
        For j = 1 To mnDesignQs
            iCol = 1
            sVal = mcBackwaterOT.Backwater.BW_RP(j)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            ' Q is written rounded to whole units, and the plot buttons read this text back as
            ' their Q. A design Q entered as 1234.6 shows as 1235 (with the locale's digit
            ' grouping), so a plot recomputes with 1235, not 1234.6.
            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_Q(j), 0)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.BWOT_QBridge(j), 0)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.BWOT_QOT(j), 0)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.BWOT_OTElev(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BWOT_Hbw(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_FreeBoard(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            ' Rows 7 and 8 get "N/A" when the left profile has no data. The rows are still written
            ' so that rows 9 onward keep their fixed positions.
            If mcBackwaterOT.RoadGradeL.ThereIsData Then
                sVal = FormatNumber(mcBackwaterOT.BWOT_QOT_L(j), 0)
            Else
                sVal = "N/A"
            End If
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)

            iCol += 1
            If mcBackwaterOT.RoadGradeL.ThereIsData Then
                sVal = FormatNumber(mcBackwaterOT.BWOT_OTMaxDepth_L(j), 2)
            Else
                sVal = "N/A"
            End If
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)

            iCol += 1
            ' Rows 9 and 10 get "N/A" when the right profile has no data, keeping the remaining
            ' rows in place.
            If mcBackwaterOT.RoadGradeR.ThereIsData Then
                sVal = FormatNumber(mcBackwaterOT.BWOT_QOT_R(j), 0)
            Else
                sVal = "N/A"
            End If
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)

            iCol += 1
            If mcBackwaterOT.RoadGradeR.ThereIsData Then
                sVal = FormatNumber(mcBackwaterOT.BWOT_OTMaxDepth_R(j), 2)
            Else
                sVal = "N/A"
            End If
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)

            iCol += 1
            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_ValleyStage(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_ValleyDepth(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_BridgeStage(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_An2(j), 1)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_An2Skew(j), 1)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BWOT_Vn2(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_BridgeBElev(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_BridgeBLeftStation(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_BridgeBRightStation(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_ValleyBLeftStation(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_ValleyBRightStation(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_BWidth(j), 2)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1


            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_Qa(j), 0)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1


            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_Qb(j), 0)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_Qc(j), 0)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_Qcheck(j), 0)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BWOT_M(j), 3)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BWOT_Kb(j), 3)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_Eccen(j), 3)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_Ke(j), 3)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_APiers(j), 1)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_J(j), 3)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_Kp(j), 3)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1


            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_SkewDegree(j), 1)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1

            sVal = FormatNumber(mcBackwaterOT.Backwater.BW_Ks(j), 3)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)
            iCol += 1


            sVal = FormatNumber(mcBackwaterOT.Backwater.BWOT_KTotal(j), 3)
            modBackwaterOT.AddResultCalcfromFileOpen(iCol - 1, j, sVal)

        Next j

    End Sub
    ''' <summary>
    ''' Fills dQValues and sRPs from rows of BackwaterDesignQsDT whose Use box is checked and whose
    ''' Q is not blank. Both arrays are 1-based, and index 0 keeps its default. Rows stay in table
    ''' order, and duplicate Qs are kept as separate entries. The first non-numeric or non-positive
    ''' Q stops the scan with a message naming its row.
    ''' </summary>
    Public Sub GetQRPValues(ByRef dQValues() As Double, _
                            ByRef sRPs() As String, _
                            ByRef bIsError As Boolean, _
                            ByRef sErrMsg As String)

        'Design Q values that are entered and selected are returned to method used

        bIsError = True
        sErrMsg = ""
        Dim iRow As Integer = 0
        Dim nDesignQ As Integer = 0
        Dim i As Integer
        Dim iCol As Integer = 0
        Dim mdQ As Double = 0
        Dim msQ As String = ""
        Dim msDataGridData() As String
        Dim msRP As String = ""
        Dim mbUse As Boolean = False
        '*************************************************
        nDesignQ = 0

        ' Shrinking to index 0 drops whatever the caller passed in, so a shorter list never keeps
        ' stale entries.
        ReDim dQValues(nDesignQ)    'the Q values to be used
        ReDim sRPs(nDesignQ)        'the Return Periods
        ReDim msDataGridData(nDesignQ) 'the user entered Q values
        'Save the dgDesignQ values
        ReDim msDataGridData(1)
        i = 0
        For Each row As DataRow In modBackwaterOT.BackwaterDesignQsDT.Rows
            ' iRow counts every row, used or not, so the row number in a message matches the grid
            ' row counted from 1.
            iRow += 1
            mbUse = row("Use")
            If mbUse Then
                msQ = row("Q").ToString.Trim
                If msQ <> "" Then
                    'Value is entered - Check for a valid entry
                    If Not IsNumeric(msQ) Then
                        sErrMsg = "The ""Design Q"" value in row " & iRow & " can not be evaluated as a number. Please re-enter."
                        Exit Sub
                    End If

                    ' Conversion is reached only after IsNumeric passes. A Q such as "0" or "-5"
                    ' converts but is rejected next.
                    mdQ = msQ
                    If mdQ <= 0 Then
                        sErrMsg = "The ""Design Q"" value in row " & iRow & " is <=0. Q values must be > 0."
                        Exit Sub
                    End If

                    'No errors thus far - redimension the data arrays
                    nDesignQ = nDesignQ + 1
                    ' Each accepted Q grows the arrays by one. With three checked rows of which
                    ' one is blank, the arrays end with upper bound 2.
                    ReDim Preserve dQValues(nDesignQ)
                    ReDim Preserve sRPs(nDesignQ)
                    ReDim Preserve msDataGridData(nDesignQ)

                    'Put the values in the previously redimmed arrays.
                    dQValues(nDesignQ) = mdQ
                    sRPs(nDesignQ) = row("Return Period").ToString.Trim
                    msDataGridData(nDesignQ) = msQ
                End If 'msQ <> "" 
            End If 'mbUse
        Next 'row
        If nDesignQ < 1 Then
            sErrMsg = "No ""Design Q"" values have been entered or selected to Use."
            Exit Sub
        End If
        ' Reached only when every used row was valid and at least one Q was found.
        bIsError = False
    End Sub
    ''' <summary>
    ''' Returns the RP and Q text from rows 0 and 1 of one results column chosen through the user's
    ''' cell selection. IsError stays True on every early exit; the first two exits show no message.
    ''' </summary>
    Public Sub GetQandRP(ByRef IsError As Boolean, _
                            ByRef sRP As String, _
                            ByRef sQ As String)

        Dim nCol As Integer = -1
        IsError = True
        sRP = ""
        sQ = ""
        ' Fewer than 2 columns means no design Q results have been written yet.
        If modBackwaterOT.BackwaterCalcsDT.Columns.Count < 2 Then Exit Sub
        If dgBackWaterOT.SelectedCells.Count < 1 Then Exit Sub
        Dim j As Integer = 0
        ' The first cell in SelectedCells outside column 0 decides the column. With cells in
        ' several columns selected, only one column is used, and it is not necessarily the
        ' leftmost.
        For j = 0 To dgBackWaterOT.SelectedCells.Count - 1
            If dgBackWaterOT.SelectedCells.Item(j).ColumnIndex > 0 Then
                'The first situation has happened, Q row cannot be selected so,
                nCol = dgBackWaterOT.SelectedCells.Item(j).ColumnIndex
                Exit For
            End If
        Next

        If nCol < 0 Then
            MessageBox.Show("Click a cell in the column for the results you want to plot.")
            Exit Sub
        End If
        ' Row 0 holds the return period and row 1 the Q, as written in btnComputeBackwater_Click.
        sRP = dgBackWaterOT.Item(nCol, 0).Value.ToString
        sQ = dgBackWaterOT.Item(nCol, 1).Value.ToString
        If Not IsNumeric(sQ) Then
            MessageBox.Show("Q value in the column selected cannot be evaluated as a number.")
            Exit Sub
        End If
        IsError = False

    End Sub
    ''' <summary>
    ''' Printing goes through the modal printer-selection dialog, which is told which table to
    ''' print.
    ''' </summary>
    Private Sub btnPrintTheData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintTheData.Click

        frmSelectPrinter1.WhichToPrint = WhatToPrint.BackWaterDataOT
        frmSelectPrinter1.ShowDialog()

    End Sub
    ''' <summary>
    ''' This rebuilds the whole computation for the single selected design Q from the current inputs
    ''' instead of reading the table. If inputs were edited after the last compute, the plot can
    ''' disagree with the table. The input checks repeat those in btnComputeBackwater_Click in the
    ''' same order.
    ''' </summary>
    Private Sub btnPlotBackwaterBridge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotBackwaterBridge.Click

        'First - close any plots that are open
        frmBridgeBackwaterOTPlot1.Hide()

        'Get the RP and Q to be plotted
        Dim bIsError As Boolean = False
        Dim sRP As String = ""
        Dim sQ As String = ""
        GetQandRP(bIsError, sRP, sQ)
        If bIsError Then Exit Sub

        'The RP and Q that has been selected is returned
        '*******************************************************************************************
        bIsError = False
        'Put the RP and Q to be used in a Backwater Object
        Dim mcBackWater As New cBackWater
        ' CDbl is reached only after GetQandRP has confirmed that sQ is numeric.
        mcBackWater.AddDesignQ(sRP, CDbl(sQ))
        Dim sMsg As String = ""

        'First - check the Bridge Piers and Angle of Attack alignment
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        If Piers.PierLengthsAreMissing Then
            frmMain.ShowTheBridgePiersForm()
            sMsg = "The Angle of Attack for Piers is greater than 0. " & _
                "You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(sMsg)
            Exit Sub
        End If

        'Add the valley cross section and check out the data
        Dim mcValleyXSection As New cXSectionData
        mcValleyXSection.GetDataFromGrid(TWDataTable, _
                                            frmValleyCrossSection1.txtChannelSlope.Text.Trim, _
                                            frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, _
                                            frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        mcValleyXSection.CheckData(bIsError, sMsg)
        If bIsError Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sMsg)
            mcValleyXSection = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If

        'Puts the Manning's n values in numerical order (can only use ascending order in the backwater calc) 
        mcValleyXSection.ProcessRawData()

        'Cross section data checks out - copy it. Need it here for the data check in the bridge section
        mcBackWater.ValleyXSection = mcValleyXSection

        'Get the Bridge Cross Section data and check it out
        Dim msBXS(3) As String
        Dim mcBridgeCrossSection As New cBridgeXSection
        msBXS(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        msBXS(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        msBXS(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        msBXS(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        mcBridgeCrossSection.GetDataFromGrid(BridgeCrossSectionDataTable, msBXS)
        mcBridgeCrossSection.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            mcBridgeCrossSection.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If
        mcBridgeCrossSection.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        mcBridgeCrossSection.CheckData(bIsError, sMsg)
        If bIsError Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sMsg)
            mcBridgeCrossSection = Nothing
            mcValleyXSection = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If


        'Bridge cross section data checks out
        'Save the bridge cross section data in the valley backwater instance
        mcBridgeCrossSection.ProcessRawData()

        'Bridge cross section data checks out - copy it
        mcBackWater.BridgeXSection = mcBridgeCrossSection

        'Set the Bridge and the Valley Crest Station
        'Check the Bridge River Relationship data
        Dim mcBridgeRiverValley As New cBridgeRiverValley

        mcBridgeRiverValley.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        mcBridgeRiverValley.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        mcBridgeRiverValley.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        mcBridgeRiverValley.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        mcBridgeRiverValley.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        mcBridgeRiverValley.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        mcBridgeRiverValley.ValleyToBridgeSlope = mcValleyXSection.ChannelSlope
        mcBridgeRiverValley.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)

        mcBridgeRiverValley.DataCheck(bIsError, sMsg)
        If bIsError Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sMsg)
            mcBridgeCrossSection = Nothing
            mcValleyXSection = Nothing
            mcBridgeRiverValley = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If

        'Check succeeds - display the adjustment to the elev adjustment
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(mcBridgeRiverValley.ElevOffSetValue, 3)
        'Cross section data checks out - copy it
        mcBackWater.BridgeRiverValley = mcBridgeRiverValley

        'All inputs have been checked (at levels appropriate to this analysis) and are ready for computing the backwater.
        mcBackWater.ComputeBackWaters()

        'Save the bridge backwater in the Backwater OT object
        Dim mcBackwaterOT As New cBackwaterOT
        mcBackwaterOT.Backwater = mcBackWater

        'Left and Right Road Grade Profiles
        Dim mcRoadGradeL As New cRoadGradeProfile
        mcRoadGradeL.GetDataFromGrid(LeftRoadGradeProfileDT, _
                                     frmOverFlowProfile1.txtFlowSkew.Text.Trim)
        Dim mcRoadGradeR As New cRoadGradeProfile
        mcRoadGradeR.GetDataFromGrid(RightRoadGradeProfileDT, _
                                    frmOverFlowProfile1.txtFlowSkewR.Text.Trim)

        'Make sure there is at least one RGP
        If (Not (mcRoadGradeL.ThereIsData Or mcRoadGradeR.ThereIsData)) Then
            MsgBox("No Road Grade Profile Data has been entered. Overtopping analysis can not be done.")
            Exit Sub
        End If

        If mcRoadGradeL.ThereIsData Then
            mcRoadGradeL.CheckData(bIsError, sMsg)
            If bIsError Then
                MsgBox("Road Grade Profile - LOB: " & sMsg)
                mcRoadGradeL = Nothing
                Exit Sub
            End If
            'Sort the Road Grades from low to high
            mcRoadGradeL.ProcessRawData()
        End If


        'Send the LOB road grade profile to mcBackwater
        mcBackwaterOT.RoadGradeL = mcRoadGradeL

        If mcRoadGradeR.ThereIsData Then
            mcRoadGradeR.CheckData(bIsError, sMsg)
            If bIsError Then
                MsgBox("Road Grade Profile - ROB: " & sMsg)
                mcRoadGradeR = Nothing
                Exit Sub
            End If
            'Sort the Road Grades from low to high
            mcRoadGradeR.ProcessRawData()
        End If

        'Send the ROB road grade profile to mcBackwater
        mcBackwaterOT.RoadGradeR = mcRoadGradeR

        'Call ComputeBWOT - uses the I-BDS algorithm for computation of overtopping
        'Call ComputeBWOT2 - uses the I-BDS depth discharge method for computation of overtopping
        'Call ComputeBWOT3 - uses the I-BDS modified sharp crested weir equation

        mcBackwaterOT.ComputeBWOT3()

        '*******************************************************************************************
        'All the backwater OT data have been returned

        'Save the cross sections in the river valley relationship
        mcBridgeRiverValley.VXSection = mcValleyXSection
        ' The plot reaches both cross sections through the river-valley object, so they are
        ' attached here, after the computation.
        mcBridgeRiverValley.BXSection = mcBridgeCrossSection

        'Save the backwater and the river valley relationship (for referencing) in public
        'variables in the module
        modBridgeBackwaterOTPlot.mcBWOT = mcBackwaterOT
        ' The plot code reads these module variables when it paints, so they and PicBox must be
        ' set before the Refresh below.
        modBridgeBackwaterOTPlot.mcBridgeRiverValley = mcBridgeRiverValley

        'Set the WS line to be plotted
        modBridgeBackwaterOTPlot.mbPlotWSLine = True

        modBridgeBackwaterOTPlot.PicBox = frmBridgeBackwaterOTPlot1.Panel1

        'Show the plot
        frmBridgeBackwaterOTPlot1.Panel1.Refresh()

        ShowAForm(frmBridgeBackwaterOTPlot1)

        frmBridgeBackwaterOTPlot1.Timer1.Enabled = True

    End Sub
    ''' <summary>
    ''' Same sequence as the bridge backwater plot, but the results go to modValleyBackwaterOTPlot
    ''' and the valley plot form.
    ''' </summary>
    Private Sub btnValleyBackwaterPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValleyBackwaterPlot.Click

        'First - close any plots that are open
        frmValleyBackwaterOTPlot1.Hide()

        'Get the RP and Q to be plotted
        Dim bIsError As Boolean = False
        Dim sRP As String = ""
        Dim sQ As String = ""
        GetQandRP(bIsError, sRP, sQ)
        If bIsError Then Exit Sub

        'The RP and Q that has been selected is returned
        '*******************************************************************************************
        bIsError = False
        'Put the RP and Q to be used in a Backwater Object
        Dim mcBackWater As New cBackWater
        mcBackWater.AddDesignQ(sRP, CDbl(sQ))
        Dim sMsg As String = ""

        'First - check the Bridge Piers and Angle of Attack alignment
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        If Piers.PierLengthsAreMissing Then
            frmMain.ShowTheBridgePiersForm()
            sMsg = "The Angle of Attack for Piers is greater than 0. " & _
                "You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(sMsg)
            Exit Sub
        End If

        'Add the valley cross section and check out the data
        Dim mcValleyXSection As New cXSectionData
        mcValleyXSection.GetDataFromGrid(TWDataTable, _
                                            frmValleyCrossSection1.txtChannelSlope.Text.Trim, _
                                            frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, _
                                            frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        mcValleyXSection.CheckData(bIsError, sMsg)
        If bIsError Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sMsg)
            mcValleyXSection = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If

        'Puts the Manning's n values in numerical order (can only use ascending order in the backwater calc) 
        mcValleyXSection.ProcessRawData()

        'Cross section data checks out - copy it. Need it here for the data check in the bridge section
        mcBackWater.ValleyXSection = mcValleyXSection

        'Get the Bridge Cross Section data and check it out
        Dim msBXS(3) As String
        Dim mcBridgeCrossSection As New cBridgeXSection
        msBXS(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        msBXS(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        msBXS(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        msBXS(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        mcBridgeCrossSection.GetDataFromGrid(BridgeCrossSectionDataTable, msBXS)
        mcBridgeCrossSection.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            mcBridgeCrossSection.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If
        mcBridgeCrossSection.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        mcBridgeCrossSection.CheckData(bIsError, sMsg)
        If bIsError Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sMsg)
            mcBridgeCrossSection = Nothing
            mcValleyXSection = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If


        'Bridge cross section data checks out
        'Save the bridge cross section data in the valley backwater instance
        mcBridgeCrossSection.ProcessRawData()

        'Bridge cross section data checks out - copy it
        mcBackWater.BridgeXSection = mcBridgeCrossSection

        'Set the Bridge and the Valley Crest Station
        'Check the Bridge River Relationship data
        Dim mcBridgeRiverValley As New cBridgeRiverValley

        mcBridgeRiverValley.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        mcBridgeRiverValley.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        mcBridgeRiverValley.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        mcBridgeRiverValley.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        mcBridgeRiverValley.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        mcBridgeRiverValley.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        mcBridgeRiverValley.ValleyToBridgeSlope = mcValleyXSection.ChannelSlope
        mcBridgeRiverValley.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)

        mcBridgeRiverValley.DataCheck(bIsError, sMsg)
        If bIsError Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sMsg)
            mcBridgeCrossSection = Nothing
            mcValleyXSection = Nothing
            mcBridgeRiverValley = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If

        'Check succeeds - display the adjustment to the elev adjustment
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(mcBridgeRiverValley.ElevOffSetValue, 3)
        'Cross section data checks out - copy it
        mcBackWater.BridgeRiverValley = mcBridgeRiverValley

        'All inputs have been checked (at levels appropriate to this analysis) and are ready for computing the backwater.
        mcBackWater.ComputeBackWaters()


        'Save the bridge backwater in the Backwater OT object
        Dim mcBackwaterOT As New cBackwaterOT
        mcBackwaterOT.Backwater = mcBackWater

        'Left and Right Road Grade Profiles
        Dim mcRoadGradeL As New cRoadGradeProfile
        mcRoadGradeL.GetDataFromGrid(LeftRoadGradeProfileDT, _
                                     frmOverFlowProfile1.txtFlowSkew.Text.Trim)
        Dim mcRoadGradeR As New cRoadGradeProfile
        mcRoadGradeR.GetDataFromGrid(RightRoadGradeProfileDT, _
                                    frmOverFlowProfile1.txtFlowSkewR.Text.Trim)

        'Make sure there is at least one RGP
        If (Not (mcRoadGradeL.ThereIsData Or mcRoadGradeR.ThereIsData)) Then
            MsgBox("No Road Grade Profile Data has been entered. Overtopping analysis can not be done.")
            Exit Sub
        End If

        If mcRoadGradeL.ThereIsData Then
            mcRoadGradeL.CheckData(bIsError, sMsg)
            If bIsError Then
                MsgBox("Road Grade Profile - LOB: " & sMsg)
                mcRoadGradeL = Nothing
                Exit Sub
            End If
            'Sort the Road Grades from low to high
            mcRoadGradeL.ProcessRawData()
        End If


        'Send the LOB road grade profile to mcBackwater
        mcBackwaterOT.RoadGradeL = mcRoadGradeL

        If mcRoadGradeR.ThereIsData Then
            mcRoadGradeR.CheckData(bIsError, sMsg)
            If bIsError Then
                MsgBox("Road Grade Profile - ROB: " & sMsg)
                mcRoadGradeR = Nothing
                Exit Sub
            End If
            'Sort the Road Grades from low to high
            mcRoadGradeR.ProcessRawData()
        End If

        'Send the ROB road grade profile to mcBackwater
        mcBackwaterOT.RoadGradeR = mcRoadGradeR

        'Call ComputeBWOT - uses the I-BDS algorithm for computation of overtopping
        'Call ComputeBWOT2 - uses the I-BDS depth discharge method for computation of overtopping
        'Call ComputeBWOT3 - uses the I-BDS modified sharp crested weir equation

        mcBackwaterOT.ComputeBWOT3()

        '*******************************************************************************************
        'All the backwater OT data have been returned

        'Save the cross sections in the river valley relationship
        mcBridgeRiverValley.VXSection = mcValleyXSection
        mcBridgeRiverValley.BXSection = mcBridgeCrossSection


        'Save the backwater and the river valley relationship (for referencing) in public
        'variables in the module
        modValleyBackwaterOTPlot.mcBWOT = mcBackwaterOT
        modValleyBackwaterOTPlot.mcBridgeRiverValley = mcBridgeRiverValley

        'Set the WS line to be plotted
        modValleyBackwaterOTPlot.mbPlotWSLine = True

        modValleyBackwaterOTPlot.PicBox = frmValleyBackwaterOTPlot1.Panel1

        'Show the plot
        frmValleyBackwaterOTPlot1.Panel1.Refresh()

        ShowAForm(frmValleyBackwaterOTPlot1)

        frmValleyBackwaterOTPlot1.Timer1.Enabled = True

    End Sub
    ''' <summary>
    ''' Same sequence as the bridge backwater plot, with results going to
    ''' modBridgeValleyBackwaterOTPlot and its plot form.
    ''' </summary>
    Private Sub btnBridgeValleyBackwaterPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBridgeValleyBackwaterPlot.Click

        'First - close any plots that are open
        frmBridgeValleyBackwaterOTPlot1.Hide()

        'Get the RP and Q to be plotted
        Dim bIsError As Boolean = False
        Dim sRP As String = ""
        Dim sQ As String = ""
        GetQandRP(bIsError, sRP, sQ)
        If bIsError Then Exit Sub

        'The RP and Q that has been selected is returned
        '*******************************************************************************************
        bIsError = False
        'Put the RP and Q to be used in a Backwater Object
        Dim mcBackWater As New cBackWater
        mcBackWater.AddDesignQ(sRP, CDbl(sQ))
        Dim sMsg As String = ""

        'First - check the Bridge Piers and Angle of Attack alignment
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        If Piers.PierLengthsAreMissing Then
            frmMain.ShowTheBridgePiersForm()
            sMsg = "The Angle of Attack for Piers is greater than 0. " & _
                "You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(sMsg)
            Exit Sub
        End If

        'Add the valley cross section and check out the data
        Dim mcValleyXSection As New cXSectionData
        mcValleyXSection.GetDataFromGrid(TWDataTable, _
                                            frmValleyCrossSection1.txtChannelSlope.Text.Trim, _
                                            frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, _
                                            frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        mcValleyXSection.CheckData(bIsError, sMsg)
        If bIsError Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sMsg)
            mcValleyXSection = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If

        'Puts the Manning's n values in numerical order (can only use ascending order in the backwater calc) 
        mcValleyXSection.ProcessRawData()

        'Cross section data checks out - copy it. Need it here for the data check in the bridge section
        mcBackWater.ValleyXSection = mcValleyXSection

        'Get the Bridge Cross Section data and check it out
        Dim msBXS(3) As String
        Dim mcBridgeCrossSection As New cBridgeXSection
        msBXS(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        msBXS(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        msBXS(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        msBXS(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        mcBridgeCrossSection.GetDataFromGrid(BridgeCrossSectionDataTable, msBXS)
        mcBridgeCrossSection.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            mcBridgeCrossSection.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If
        mcBridgeCrossSection.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        mcBridgeCrossSection.CheckData(bIsError, sMsg)
        If bIsError Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sMsg)
            mcBridgeCrossSection = Nothing
            mcValleyXSection = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If


        'Bridge cross section data checks out
        'Save the bridge cross section data in the valley backwater instance
        mcBridgeCrossSection.ProcessRawData()

        'Bridge cross section data checks out - copy it
        mcBackWater.BridgeXSection = mcBridgeCrossSection

        'Set the Bridge and the Valley Crest Station
        'Check the Bridge River Relationship data
        Dim mcBridgeRiverValley As New cBridgeRiverValley

        mcBridgeRiverValley.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        mcBridgeRiverValley.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        mcBridgeRiverValley.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        mcBridgeRiverValley.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        mcBridgeRiverValley.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        mcBridgeRiverValley.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        mcBridgeRiverValley.ValleyToBridgeSlope = mcValleyXSection.ChannelSlope
        mcBridgeRiverValley.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)

        mcBridgeRiverValley.DataCheck(bIsError, sMsg)
        If bIsError Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sMsg)
            mcBridgeCrossSection = Nothing
            mcValleyXSection = Nothing
            mcBridgeRiverValley = Nothing
            mcBackWater = Nothing
            Exit Sub
        End If

        'Check succeeds - display the adjustment to the elev adjustment
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(mcBridgeRiverValley.ElevOffSetValue, 3)
        'Cross section data checks out - copy it
        mcBackWater.BridgeRiverValley = mcBridgeRiverValley

        'All inputs have been checked (at levels appropriate to this analysis) and are ready for computing the backwater.
        mcBackWater.ComputeBackWaters()

        'Save the bridge backwater in the Backwater OT object
        Dim mcBackwaterOT As New cBackwaterOT
        mcBackwaterOT.Backwater = mcBackWater

        'Left and Right Road Grade Profiles
        Dim mcRoadGradeL As New cRoadGradeProfile
        mcRoadGradeL.GetDataFromGrid(LeftRoadGradeProfileDT, _
                                     frmOverFlowProfile1.txtFlowSkew.Text.Trim)
        Dim mcRoadGradeR As New cRoadGradeProfile
        mcRoadGradeR.GetDataFromGrid(RightRoadGradeProfileDT, _
                                    frmOverFlowProfile1.txtFlowSkewR.Text.Trim)

        'Make sure there is at least one RGP
        If (Not (mcRoadGradeL.ThereIsData Or mcRoadGradeR.ThereIsData)) Then
            MsgBox("No Road Grade Profile Data has been entered. Overtopping analysis can not be done.")
            Exit Sub
        End If

        If mcRoadGradeL.ThereIsData Then
            mcRoadGradeL.CheckData(bIsError, sMsg)
            If bIsError Then
                MsgBox("Road Grade Profile - LOB: " & sMsg)
                mcRoadGradeL = Nothing
                Exit Sub
            End If
            'Sort the Road Grades from low to high
            mcRoadGradeL.ProcessRawData()
        End If


        'Send the LOB road grade profile to mcBackwater
        mcBackwaterOT.RoadGradeL = mcRoadGradeL

        If mcRoadGradeR.ThereIsData Then
            mcRoadGradeR.CheckData(bIsError, sMsg)
            If bIsError Then
                MsgBox("Road Grade Profile - ROB: " & sMsg)
                mcRoadGradeR = Nothing
                Exit Sub
            End If
            'Sort the Road Grades from low to high
            mcRoadGradeR.ProcessRawData()
        End If

        'Send the ROB road grade profile to mcBackwater
        mcBackwaterOT.RoadGradeR = mcRoadGradeR

        'Call ComputeBWOT - uses the I-BDS algorithm for computation of overtopping
        'Call ComputeBWOT2 - uses the I-BDS depth discharge method for computation of overtopping
        'Call ComputeBWOT3 - uses the I-BDS modified sharp crested weir equation

        mcBackwaterOT.ComputeBWOT3()

        '*******************************************************************************************
        'All the backwater OT data have been returned

        'Save the cross sections in the river valley relationship
        mcBridgeRiverValley.VXSection = mcValleyXSection
        mcBridgeRiverValley.BXSection = mcBridgeCrossSection


        'Save the backwater and the river valley relationship (for referencing) in public
        'variables in the module
        modBridgeValleyBackwaterOTPlot.mcBWOT = mcBackwaterOT
        modBridgeValleyBackwaterOTPlot.mcBridgeRiverValley = mcBridgeRiverValley

        'Set the WS line to be plotted
        modBridgeValleyBackwaterOTPlot.mbPlotWSLine = True

        modBridgeValleyBackwaterOTPlot.PicBox = frmBridgeValleyBackwaterOTPlot1.Panel1

        'Show the plot
        frmBridgeValleyBackwaterOTPlot1.Panel1.Refresh()

        ShowAForm(frmBridgeValleyBackwaterOTPlot1)

    End Sub
    ''' <summary>
    ''' This does not recompute the backwater. It reads overtopping values already in the results
    ''' grid, and only the road grade profile is read fresh from its input grid. Row 2 is bridge Q,
    ''' row 4 overtopping elevation, row 7 LOB overtopping Q and row 8 LOB maximum depth; these must
    ''' match the row order written in btnComputeBackwater_Click.
    ''' </summary>
    Private Sub btnLOBRoadGradeProfilePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLOBRoadGradeProfilePlot.Click

        'First - close any plots that are open
        frmRoadGradeProfileOTPlot1.Hide()

        Dim nCol As Integer = -1
        ' With a cell selected, the road grade profile is checked before the column, so a bad
        ' profile is reported before a selection in column 0 is.
        If modBackwaterOT.BackwaterCalcsDT.Columns.Count < 2 Then Exit Sub
        If dgBackWaterOT.SelectedCells.Count < 1 Then Exit Sub

        'Need to know the column (it tell which RP Q)
        '******************************************************************
        Dim bIsError As Boolean = False
        'First, get the LOB Road Grade Profile and check it out
        Dim sMsg As String = ""
        Dim mcRoadGradeProfile As New cRoadGradeProfile
        mcRoadGradeProfile.GetDataFromGrid(LeftRoadGradeProfileDT, _
                                           frmOverFlowProfile1.txtFlowSkew.Text.Trim)
        If Not mcRoadGradeProfile.ThereIsData Then
            MsgBox("No Road Grade Profile Data has been entered for the LOB. Plotting can not be done.")
            Exit Sub
        End If
        mcRoadGradeProfile.CheckData(bIsError, sMsg)
        If bIsError Then
            MsgBox("Road Grade Profile - LOB: " & sMsg)
            mcRoadGradeProfile = Nothing
            Exit Sub
        End If
        mcRoadGradeProfile.ProcessRawData()

        'Road Grade Profile data is entered and checks out
        '***********************************************************

        Dim j As Integer = 0
        For j = 0 To dgBackWaterOT.SelectedCells.Count - 1
            If dgBackWaterOT.SelectedCells.Item(j).ColumnIndex > 0 Then
                'The first situation has happened, Q row cannot be selected so,
                nCol = dgBackWaterOT.SelectedCells.Item(j).ColumnIndex
                Exit For
            End If
        Next

        If nCol < 0 Then
            MessageBox.Show("Click a cell in the column for the results you want to plot.")
            Exit Sub
        End If
        'Got the column with RP and Q
        '******************************************************************************************************************************************************


        Dim sQ As String = ""
        Dim sRP As String = ""
        Dim sQBridge As String = ""
        Dim sQOT As String = ""
        Dim sMaxDepthL As String = ""
        Dim sOTElev As String = ""

        ' Only the Q is checked for being numeric; the other values are taken from their rows as
        ' displayed text.
        sQ = dgBackWaterOT.Item(nCol, 1).Value.ToString.Trim
        sRP = dgBackWaterOT.Item(nCol, 0).Value.ToString.Trim
        sQOT = dgBackWaterOT.Item(nCol, 7).Value.ToString.Trim
        sOTElev = dgBackWaterOT.Item(nCol, 4).Value.ToString.Trim
        sMaxDepthL = dgBackWaterOT.Item(nCol, 8).Value.ToString.Trim
        sQBridge = dgBackWaterOT.Item(nCol, 2).Value.ToString.Trim
        If Not IsNumeric(sQ) Then
            MessageBox.Show("Q value in the column selected cannot be evaluated as a number.")
            Exit Sub
        End If

        ' PlotLeftOverBankProfile is replaced on every click, and the plot form reaches it through
        ' RoadGradePlot.
        PlotLeftOverBankProfile = New cPlotOverbankRoadGradeProfile
        PlotLeftOverBankProfile.mLOB = True
        PlotLeftOverBankProfile.msDesignQ = sQ
        PlotLeftOverBankProfile.msRP = sRP
        PlotLeftOverBankProfile.msQOT = sQOT
        PlotLeftOverBankProfile.mdQOTElev = sOTElev
        PlotLeftOverBankProfile.mdOTMaxDepth = sMaxDepthL
        PlotLeftOverBankProfile.msQBridge = sQBridge
        PlotLeftOverBankProfile.mRoadGradeProfile = mcRoadGradeProfile
        PlotLeftOverBankProfile.mbToPrinter = False
        PlotLeftOverBankProfile.mbPlotProfileOnly = False

        PlotLeftOverBankProfile.PicBox = frmRoadGradeProfileOTPlot1.Panel1
        ' IsLeftOverBank and RoadGradePlot are set before ShowAForm so the form has its data when
        ' it first paints.
        frmRoadGradeProfileOTPlot1.IsLeftOverBank = True
        frmRoadGradeProfileOTPlot1.RoadGradePlot = PlotLeftOverBankProfile
        ShowAForm(frmRoadGradeProfileOTPlot1)

        frmRoadGradeProfileOTPlot1.Panel1.Refresh()
        frmRoadGradeProfileOTPlot1.Text = "LOB - Road Grade Overflow Plot"
        frmRoadGradeProfileOTPlot1.Timer1.Enabled = True

    End Sub
    ''' <summary>
    ''' This mirrors the LOB plot but reads rows 9 and 10 for the ROB values. It uses a separate
    ''' plot form, so LOB and ROB plots can be open at the same time.
    ''' </summary>
    Private Sub btnROBRoadGradeProfilePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnROBRoadGradeProfilePlot.Click

        'First - close any plots that are open
        frmRoadGradeProfileOTPlot2.Hide()

        Dim nCol As Integer = -1
        If modBackwaterOT.BackwaterCalcsDT.Columns.Count < 2 Then Exit Sub
        If dgBackWaterOT.SelectedCells.Count < 1 Then Exit Sub

        'Need to know the column (it tell which RP Q)
        '******************************************************************
        Dim bIsError As Boolean = False
        'First, get the ROB Road Grade Profile and check it out
        Dim sMsg As String = ""
        Dim mcRoadGradeProfile As New cRoadGradeProfile
        mcRoadGradeProfile.GetDataFromGrid(RightRoadGradeProfileDT, _
                                           frmOverFlowProfile1.txtFlowSkewR.Text.Trim)
        If Not mcRoadGradeProfile.ThereIsData Then
            MsgBox("No Road Grade Profile Data has been entered for the ROB. Plotting can not be done.")
            Exit Sub
        End If
        mcRoadGradeProfile.CheckData(bIsError, sMsg)
        If bIsError Then
            MsgBox("Road Grade Profile - ROB: " & sMsg)
            mcRoadGradeProfile = Nothing
            Exit Sub
        End If
        mcRoadGradeProfile.ProcessRawData()

        'Road Grade Profile data is entered and checks out
        '***********************************************************

        Dim j As Integer = 0
        For j = 0 To dgBackWaterOT.SelectedCells.Count - 1
            If dgBackWaterOT.SelectedCells.Item(j).ColumnIndex > 0 Then
                'The first situation has happened, Q row cannot be selected so,
                nCol = dgBackWaterOT.SelectedCells.Item(j).ColumnIndex
                Exit For
            End If
        Next

        If nCol < 0 Then
            MessageBox.Show("Click a cell in the column for the results you want to plot.")
            Exit Sub
        End If
        'Got the column with RP and Q
        '******************************************************************************************************************************************************


        Dim sQ As String = ""
        Dim sRP As String = ""
        Dim sQBridge As String = ""
        Dim sQOT As String = ""
        Dim sMaxDepth As String = ""
        Dim sOTElev As String = ""

        sQ = dgBackWaterOT.Item(nCol, 1).Value.ToString.Trim
        sRP = dgBackWaterOT.Item(nCol, 0).Value.ToString.Trim
        sQOT = dgBackWaterOT.Item(nCol, 9).Value.ToString.Trim
        sOTElev = dgBackWaterOT.Item(nCol, 4).Value.ToString.Trim
        sMaxDepth = dgBackWaterOT.Item(nCol, 10).Value.ToString.Trim
        sQBridge = dgBackWaterOT.Item(nCol, 2).Value.ToString.Trim
        If Not IsNumeric(sQ) Then
            MessageBox.Show("Q value in the column selected cannot be evaluated as a number.")
            Exit Sub
        End If

        PlotRightOverBankProfile = New cPlotOverbankRoadGradeProfile
        PlotRightOverBankProfile.mLOB = False
        PlotRightOverBankProfile.msDesignQ = sQ
        PlotRightOverBankProfile.msRP = sRP
        PlotRightOverBankProfile.msQOT = sQOT
        PlotRightOverBankProfile.mdQOTElev = sOTElev
        PlotRightOverBankProfile.mdOTMaxDepth = sMaxDepth
        PlotRightOverBankProfile.msQBridge = sQBridge
        PlotRightOverBankProfile.mRoadGradeProfile = mcRoadGradeProfile
        PlotRightOverBankProfile.mbToPrinter = False
        PlotRightOverBankProfile.mbPlotProfileOnly = False
        PlotRightOverBankProfile.PicBox = frmRoadGradeProfileOTPlot2.Panel1

        ' The ROB form is given the right-side plot object before it is shown and refreshed.
        frmRoadGradeProfileOTPlot2.IsLeftOverBank = False
        frmRoadGradeProfileOTPlot2.RoadGradePlot = PlotRightOverBankProfile
        ShowAForm(frmRoadGradeProfileOTPlot2)

        frmRoadGradeProfileOTPlot2.Panel1.Refresh()
        frmRoadGradeProfileOTPlot2.Text = "ROB - Road Grade Overflow Plot"
        frmRoadGradeProfileOTPlot2.Timer1.Enabled = True

    End Sub
    Private Sub btnCopyDesignQs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyDesignQs.Click

        Dim sMsg As String = ""
        ' When NoValidDesignQs returns True, it fills sMsg and the copy dialog is not opened.
        If NoValidDesignQs(sMsg) Then
            MessageBox.Show(sMsg)
            Exit Sub
        End If
        ' A new dialog is created on each click and shown modally at a fixed position.
        Dim mfrmCopyDesignQsTo As New frmCopyDesignQsTo
        mfrmCopyDesignQsTo.Left = 100
        mfrmCopyDesignQsTo.Top = 100
        mfrmCopyDesignQsTo.WhichToCopyTo = CopyDesignQsTo.BackwaterOT
        mfrmCopyDesignQsTo.ShowDialog()
        mfrmCopyDesignQsTo.Dispose()

    End Sub
    ''' <summary>
    ''' The designer sets StartPosition to Manual, so Left and Top take effect. The height leaves a
    ''' 10-pixel gap above and below: a main panel 700 high gives a form 680 high.
    ''' </summary>
    Private Sub frmBackwaterOT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Left = 10
        Me.Top = 10
        Me.Height = frmMain.Panel1.Height - 2 * Me.Top

    End Sub
End Class
