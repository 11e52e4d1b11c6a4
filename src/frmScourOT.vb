''' <summary>
''' Runs the bridge scour analysis that includes road overtopping, reading its inputs from the
''' program's other input forms. Inputs are validated and passed through a backwater pass
''' (cBackWater wrapped by cBackwaterOT, with left and right road grade profiles), which splits each
''' design flow into bridge flow and overtopping flow. Those flows then feed a cScour pass. The
''' compute button does this for every design flow marked for use and writes three output tables
''' through modScourOT: summary, details, and abutment and pier coefficients. It also fills the
''' single row of ScourGeneralInfoDT. The plot button repeats the same pipeline for the one flow
''' whose column is selected in the summary grid and hands the result to frmScourPlot1OT through
''' modScourPlotVariables.ScourPlotDataOT.
''' </summary>
Public Class frmScourOT

    Public Sub ShowTheForm()
        ' Works on the single instance that the closing handler keeps alive, so the form comes
        ' back with whatever its grids and entries held when it was hidden.
        Me.Show()
    End Sub

    ''' <summary>
    ''' A close request by the user is cancelled and the form is only hidden. The same instance, with its
    ''' grids and entries, comes back through ShowTheForm.
    ''' </summary>
    Private Sub frmScourOT_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a close requested by the user is intercepted; a close for any other reason, such as
        ' the application exiting or Windows shutting down, falls through and closes the form
        ' normally.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Runs the overtopping scour for every used design flow. The input forms are read twice, once
    ''' to build the backwater objects and once for cScour, and each read repeats its checks. Any
    ''' failed check shows the form concerned and a message, then ends the handler before
    ''' ComputeScour, so nothing is written into the result tables.
    ''' </summary>
    Private Sub btnComputeScourNoOT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComputeScourNoOT.Click
        Dim bIsError As Boolean
        Dim sErrMsg As String

        Dim iRowIndex As Integer
        Dim iColIndex As Integer
        Dim iColCount As Integer
        Dim iPier As Integer
        Dim bCheckValue As Boolean
        Dim sMsg As String
        Dim mcBWOT3 As cBackWater
        Dim mcBackWaterOT As cBackwaterOT
        Dim mcScour3 As cScour
        Dim dQL As Double
        Dim dQR As Double

        Dim iCurrentRow As Integer
        Dim iColumn As Integer

        Dim sValue As String
        Dim iCol As Integer
        Dim sLiveClearWater As String

        Dim cB As cBridgeXSection
        Dim cR As cBridgeRiverValley
        Dim arrValues() As String
        Dim cX As cXSectionData

        Dim lef As cRoadGradeProfile
        Dim rig As cRoadGradeProfile
        Dim shDesignQs() As Double

        ' A plot from an earlier run is hidden first, since its data comes from a separate
        ' computation and may not match the tables rebuilt below.
        frmScourPlot1OT.Hide()
        '*** clear the general info table and add the single row for this run
        modScourOT.ScourGeneralInfoDT.Rows.Clear()
        ' ScourGeneralInfoDT holds one row per run: it is cleared and the new row is added while
        ' still empty. Soil class, D50, D95, scour type, active flow percent and angle of attack
        ' are written into mrowSoil later, and they appear in the table because the row object
        ' already belongs to it.
        Dim mrowSoil As DataRow = modScourOT.ScourGeneralInfoDT.NewRow()
        modScourOT.ScourGeneralInfoDT.Rows.Add(mrowSoil)

        '*** Create the tables to to the outputs, link it to the DataGrid
        modScourOT.CreateScourSummaryResultsDataTable()
        modScourOT.LinkScourSummaryResultsTableToForm()

        modScourOT.CreateScourDetailsDataTable()
        modScourOT.LinkScourDetailsTableToForm()

        modScourOT.CreateDataTableForPierCoefficients()
        modScourOT.LinkPierCoefficientsTableToForm()

        ' True means the problem has already been reported and the soil form shown, so the handler
        ' only has to stop; for a live-bed run this check passes without looking at D50.
        If ClearWaterD50Error() Then
            Exit Sub
        End If

        iCurrentRow = 0
        iColumn = 0
        bCheckValue = False

        '*** Get the DESIGN Qs from the table
        Dim sRPs(1) As String
        ' shDesignQs and sRPs are 1-based. GetQRPValues re-dimensions both ByRef arrays and fills
        ' them from index 1, leaving index 0 empty, so every loop over flows below runs from 1 to
        ' UBound.
        ReDim shDesignQs(1)
        bCheckValue = False
        sMsg = ""

        ' On failure bCheckValue comes back True with the reason in sMsg; on success
        ' UBound(shDesignQs) equals the number of usable flows, e.g. two used rows give UBound 2
        ' and two passes of each flow loop.
        GetQRPValues(shDesignQs, sRPs, bCheckValue, sMsg)

        If bCheckValue Then
            MsgBox(sMsg)
            Exit Sub
        End If

        ' The active flow percent is validated before any hydraulics run; it must lie between 50
        ' and 100 inclusive.
        If FroehlichAbutPercentError() Then
            Exit Sub
        End If

        iColIndex = 0
        iRowIndex = 0

        '*** compute the backwater for each design Q
        Dim iUBound As Integer = 0
        ' First pass: a plain backwater object receives each usable design flow with its return
        ' period label, in table order. The overtopping results are later read with the same index
        ' t, so the flows have to be added in this order.
        mcBWOT3 = New cBackWater  ' backwater for abutment scour

        iUBound = UBound(shDesignQs)
        For t As Integer = 1 To iUBound
            mcBWOT3.AddDesignQ(sRPs(t), shDesignQs(t))
        Next t


        ' The selected angle of attack goes to the shared Piers object before its pier lengths are
        ' checked; per the message, lengths become required once the angle is above 0.
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)


        ' Stops the run when pier lengths are required but missing, and brings the piers form
        ' forward so they can be entered.
        If Piers.PierLengthsAreMissing() Then
            frmMain.ShowTheBridgePiersForm()
            sMsg = "The Angle of Attack for Piers is greater than 0. You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(sMsg)
            Exit Sub
        End If

        '***************************************************************

        cX = New cXSectionData
        ' The valley cross section is read from TWDataTable plus the channel slope and the two
        ' overbank stations, all as trimmed text. CheckData must pass before ProcessRawData runs,
        ' and only then is the object attached to the backwater calculation.
        cX.GetDataFromGrid(TWDataTable, frmValleyCrossSection1.txtChannelSlope.Text.Trim, frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        cX.CheckData(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sErrMsg)
            cX = Nothing
            mcBWOT3 = Nothing
            Exit Sub
        End If

        cX.ProcessRawData()

        mcBWOT3.ValleyXSection = cX

        cB = New cBridgeXSection
        ' arrValues carries the deck's left abutment station and elevation, then the right
        ' abutment station and elevation, in that fixed order at indices 0 to 3.
        arrValues = New String(3) {}
        arrValues(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        arrValues(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        arrValues(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        arrValues(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        cB.GetDataFromGrid(BridgeCrossSectionDataTable, arrValues)

        ' AbutmentType stays 0 when no abutment type is chosen; otherwise it is the combo index
        ' plus one, so the first entry gives 1 and the third gives 3.
        cB.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            cB.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If

        cB.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)

        ' A failed bridge section check shows the bridge cross-section form and ends the run;
        ' ProcessRawData runs only on data that passed.
        cB.CheckData(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sErrMsg)
            cB = Nothing
            cX = Nothing
            mcBWOT3 = Nothing
            Exit Sub
        End If

        cB.ProcessRawData()

        mcBWOT3.BridgeXSection = cB

        ' The bridge-to-valley relationship takes its slope from the processed valley section, not
        ' from a text box, so it relies on the valley section having passed its check above.
        cR = New cBridgeRiverValley

        cR.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        cR.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        cR.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        cR.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        cR.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        cR.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        cR.ValleyToBridgeSlope = cX.ChannelSlope
        cR.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)

        cR.DataCheck(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)
            cB = Nothing
            cX = Nothing
            cR = Nothing
            mcBWOT3 = Nothing
            Exit Sub
        End If

        ' replace the text box with the final format computed
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(cR.ElevOffSetValue, 3)
        mcBWOT3.BridgeRiverValley = cR


        ' Backwaters are computed only after the valley section, the bridge section and the
        ' river-valley relationship have all been attached.
        mcBWOT3.ComputeBackWaters()

        ' cBackwaterOT wraps the finished backwater results and adds the split between bridge flow
        ' and flow over the road.
        mcBackWaterOT = New cBackwaterOT  ' backwater for abutment scour, WITH overtopping
        mcBackWaterOT.Backwater = mcBWOT3

        ' Both road grade profiles are always created and read, each with its own flow skew text.
        ' A side whose ThereIsData is False still gets its object attached, so the flag can be
        ' queried in the flow loop below.
        lef = New cRoadGradeProfile()
        lef.GetDataFromGrid(LeftRoadGradeProfileDT, frmOverFlowProfile1.txtFlowSkew.Text.Trim)
        rig = New cRoadGradeProfile()
        rig.GetDataFromGrid(RightRoadGradeProfileDT, frmOverFlowProfile1.txtFlowSkewR.Text.Trim)

        ' At least one side must have road grade data; with neither side, no overtopping split is
        ' possible and the run ends. A side with data is checked and processed before it is
        ' attached, and a side without data is attached unchecked.
        If Not (lef.ThereIsData Or rig.ThereIsData) Then
            MsgBox("No Road Grade Profile Data has been entered. Overtopping analysis can not be done.")
            Exit Sub
        End If
        If lef.ThereIsData Then
            lef.CheckData(bIsError, sErrMsg)
            If bIsError Then
                MsgBox("Road Grade Profile - LOB: " & sErrMsg)
                lef = Nothing
                Exit Sub
            End If
            lef.ProcessRawData()
        End If
        mcBackWaterOT.RoadGradeL = lef

        '****** repeat for the ROB
        If rig.ThereIsData Then
            rig.CheckData(bIsError, sErrMsg)
            If bIsError Then
                MsgBox("Road Grade Profile - ROB: " & sErrMsg)
                rig = Nothing
                Exit Sub
            End If
            rig.ProcessRawData()
        End If
        mcBackWaterOT.RoadGradeR = rig

        ' ComputeBWOT3 runs once both road grade objects are attached; its per-flow results
        ' BWOT_QOT_L, BWOT_QOT_R and BWOT_QBridge are read by flow index in the loop below.
        mcBackWaterOT.ComputeBWOT3()

        ' The active flow percent is checked again, against the same text box, just before its
        ' text is handed to cScour.
        If FroehlichAbutPercentError() Then
            Exit Sub
        End If


        iCol = 0
        mcScour3 = New cScour

        ' The percent is passed to cScour as trimmed text and converted there, not here.
        mcScour3.FroelichAbutmentLengthPercent = Trim(txtFrohlichActiveFlowPercent.Text & "")
        iUBound = UBound(shDesignQs)
        For t As Integer = 1 To iUBound


            ' For each flow t, a side's overtopping flow is read only when that side has road data
            ' and is 0 otherwise. For example, with only left data, flow t gets dQL =
            ' BWOT_QOT_L(t) and dQR = 0. AddDesignQ receives the design flow twice, then the two
            ' overtopping flows and the bridge flow BWOT_QBridge(t).
            If mcBackWaterOT.RoadGradeL.ThereIsData Then
                dQL = mcBackWaterOT.BWOT_QOT_L(t)
            Else
                dQL = 0
            End If

            If mcBackWaterOT.RoadGradeR.ThereIsData Then
                dQR = mcBackWaterOT.BWOT_QOT_R(t)
            Else
                dQR = 0
            End If

            mcScour3.AddDesignQ(sRPs(t), shDesignQs(t), shDesignQs(t), dQL, dQR, mcBackWaterOT.BWOT_QBridge(t))

        Next t
        '*******************************************************
        mcBackWaterOT = Nothing

        ' dispose some objects
        lef = Nothing
        ' Only local references are cleared here; mcScour3 already holds the flows it needs, and
        ' the scour pass below builds fresh section objects from the forms.
        rig = Nothing
        cB = Nothing
        cX = Nothing
        mcBWOT3 = Nothing

        ' The angle is stored in cScour as well as in Piers, and the pier-length check is repeated
        ' with the same combo selection before the scour inputs are built.
        mcScour3.AngleOfAttack = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)

        If Piers.PierLengthsAreMissing() Then
            frmMain.ShowTheBridgePiersForm()
            sMsg = "The Angle of Attack for Piers is greater than 0. You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(sMsg)
            Exit Sub
        End If

        ' inputs (common inputs -- NOT dependent on discharge) into the cScour class

        '***************************************************************

        cX = New cXSectionData
        ' Second pass: the valley section is read and checked again from the same grid and text
        ' boxes, this time for cScour; a failure here drops mcScour3 and stops.
        cX.GetDataFromGrid(TWDataTable, frmValleyCrossSection1.txtChannelSlope.Text.Trim, frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        cX.CheckData(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sErrMsg)
            cX = Nothing
            mcScour3 = Nothing
            Exit Sub
        End If
        cX.ProcessRawData()
        mcScour3.ValleyXSection = cX

        cB = New cBridgeXSection
        arrValues = New String(3) {}
        arrValues(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        arrValues(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        arrValues(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        arrValues(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        cB.GetDataFromGrid(BridgeCrossSectionDataTable, arrValues)

        cB.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            cB.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If

        cB.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)

        cB.CheckData(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sErrMsg)
            cB = Nothing
            cX = Nothing
            mcScour3 = Nothing
            Exit Sub
        End If

        cB.ProcessRawData()
        mcScour3.BridgeXSection = cB

        ' cScour takes the bridge-river skew text directly and checks it itself through
        ' SkewDataCheck; a failure shows the river-valley form.
        mcScour3.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        mcScour3.SkewDataCheck(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)
            cB = Nothing
            cX = Nothing
            mcScour3 = Nothing
            Exit Sub
        End If

        ' D50 and D95 are set here and again a few steps below from the same text boxes. Both
        ' assignments give the same trimmed text, and the second copies also go into the soil row.
        mcScour3.D50 = Trim(frmSoilD50_1.txtD50.Text & "")
        mcScour3.D95 = Trim(frmSoilD50_1.txtD95.Text & "")
        '*************************************************
        ''' FROM FORM
        Dim sSoilClassH As String = ""
        sSoilClassH = frmSoilD50_1.txtSoilClass.Text.Trim
        Dim D50h As String = ""
        Dim D95h As String = ""
        D50h = frmSoilD50_1.txtD50.Text.Trim
        D95h = frmSoilD50_1.txtD95.Text.Trim
        mcScour3.D50 = D50h
        mcScour3.D95 = D95h
        ''' END OF FROM FORM

        mrowSoil("SoilClass") = sSoilClassH
        mrowSoil("D50") = D50h
        mrowSoil("D95") = D95h
        ' The first contraction-method radio button selects live-bed scour. Any other choice is
        ' treated as clear-water, which is the case whose D50 was validated at the start.
        If rbContractionMethod0.Checked Then
            mcScour3.LiveBed = True
            mrowSoil("Type") = "Live-Bed"
        Else
            mcScour3.LiveBed = False
            mrowSoil("Type") = "Clear-Water"
        End If

        ' The river-valley relationship is rebuilt and checked again for cScour, now reading the
        ' offset box that the first pass reformatted.
        cR = New cBridgeRiverValley
        cR.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        cR.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        cR.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        cR.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        cR.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        cR.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        cR.ValleyToBridgeSlope = cX.ChannelSlope
        cR.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)

        cR.DataCheck(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)
            cB = Nothing
            cX = Nothing
            cR = Nothing
            mcScour3 = Nothing
            Exit Sub
        End If

        ' replace the text box with the final format computed
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(cR.ElevOffSetValue, 3)

        mcScour3.BridgeRiverValley = cR          ' typically only for DEBUG print -- IF we ever do that

        '**********************
        '***************
        mcScour3.ScourWithOverTopping = True
        mcScour3.ComputeScour()

        '*** row 0 is the title row of the DataGrid

        '*****************************************************************
        '' fill the summary table
        sLiveClearWater = ""
        ' The active flow percent and the angle of attack are read back from cScour as trimmed
        ' text into the soil row.
        mrowSoil("ActiveFlowPercent") = mcScour3.FroelichAbutmentLengthPercent.Trim
        mrowSoil("PiersAngleOfAttack") = mcScour3.AngleOfAttack.ToString.Trim
        ' iColCount holds the number of design flows. In both result tables the flow index is the
        ' second argument of the Add call, and the first argument, iColIndex - 1, is the position
        ' within that flow's list of values; index 0 is used for labels.
        iColCount = mcScour3.NumFWs   ' number of design flows (rows) in the summary table
        ' Label pass, using flow index 0: iColIndex climbs from 1 to 4 before the scour type is
        ' written, so the type lands at position 3, the same position each flow's contraction
        ' depth uses. Positions 4 to 9 get no label here, and the pier labels start at position 10
        ' once iColIndex reaches 11.
        iRowIndex = 0
        iColIndex = 1
        iColIndex += 1  ' Leave a blank Row
        '***** "DesignQ" 
        iColIndex += 1
        iColIndex += 1

        '"Scour Type" row
        If mcScour3.LiveBed = True Then
            sLiveClearWater = "Live-Bed"
        Else
            sLiveClearWater = "Clear-Water"
        End If
        modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sLiveClearWater)
        iColIndex += 1
        iColIndex += 1
        iColIndex += 1
        '*****"Local Pier and Abutment Scour" 
        iColIndex += 1
        iColIndex += 1
        iColIndex += 1

        ' Pier labels are written only when the first flow has piers. After "Pier Scour" at
        ' position 10, each pier gets three labels: its station to two decimals (e.g. "Pier-1
        ' Station:125.50"), Laursen and CSU. Pier 1 thus uses 11 to 13 and pier 2 uses 14 to 16.
        If mcScour3.NumPiers(1) > 0 Then
            iColIndex += 1
            sValue = "Pier Scour"
            modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            For iPier = 1 To mcScour3.NumPiers(1)
                iColIndex += 1
                sValue = "Pier-" & iPier & " Station:" & FormatNumber(mcScour3.Piers_Station(iPier), 2)
                modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)

                iColIndex += 1
                sValue = "Laursen"
                modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)

                iColIndex += 1
                sValue = "CSU"
                modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            Next
        End If
        ' Value pass for each flow: the return period goes to position 0 and the Q, with no
        ' decimals, to position 1. The plot button reads these back as grid rows 0 and 1 of the
        ' selected column. Position 2 is skipped, per the note below.
        For iRowIndex = 1 To iColCount
            ' add Row Label "FW_RP"
            iColIndex = 1
            sValue = mcScour3.FW_RP(iRowIndex)
            modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.FW_Q(iRowIndex), 0)
            modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            '** Skip 1 column because it gives a negative # output
            iColIndex = iColIndex + 2
            '** Common scour depth = Live or Clear Water
            If mcScour3.LiveBed = True Then
                sValue = FormatNumber(mcScour3.LiveBedYs(iRowIndex), 1)
            Else
                sValue = FormatNumber(mcScour3.ClearWaterYs(iRowIndex), 1)
            End If

            ' The contraction depth goes to position 3, under the scour type label, taken from the
            ' live-bed or clear-water result that matches the method chosen on this form.
            modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            ' Abutment results are placed as follows: Froehlich left at 5 and HIRE left at 6, then
            ' Froehlich right at 8 and HIRE right at 9, with positions 4 and 7 left empty. HIRE
            ' shows N/A when cScour marks it not applicable for that flow.
            iColIndex = iColIndex + 2
            sValue = FormatNumber(mcScour3.ys_Froehlich_LA(iRowIndex), 1)
            modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex = iColIndex + 1
            If mcScour3.HIRE_LA_NotApplicable(iRowIndex) Then
                sValue = "N/A"
            Else
                sValue = FormatNumber(mcScour3.HIRE_LA_ys(iRowIndex), 1)
            End If
            modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)

            iColIndex = iColIndex + 2
            sValue = FormatNumber(mcScour3.ys_Froehlich_RA(iRowIndex), 1)
            modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex = iColIndex + 1
            If mcScour3.HIRE_RA_NotApplicable(iRowIndex) Then
                sValue = "N/A"
            Else
                sValue = FormatNumber(mcScour3.HIRE_RA_ys(iRowIndex), 1)
            End If
            modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)

            ' Pier values start once iColIndex moves to 11. Each pier skips its station position
            ' and writes Laursen, then CSU, to one decimal, so pier 1 fills 12 and 13 and pier 2
            ' fills 15 and 16, matching the labels. The test uses NumPiers(1), while the loop
            ' count uses NumPiers of the current flow.
            If mcScour3.NumPiers(1) > 0 Then
                iColIndex = iColIndex + 1
                '*** In the Local or Contraction Scour add the Pier Scour value at each Pier
                ' SKIP Pier location row -- already covered in Pier Scour Angle row
                For iPier = 1 To mcScour3.NumPiers(iRowIndex)
                    iColIndex += 1
                    iColIndex += 1
                    sValue = FormatNumber(mcScour3.LaursenPierScour(iRowIndex, iPier), 1)
                    modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
                    iColIndex += 1
                    sValue = FormatNumber(mcScour3.CSU_PierScour(iRowIndex, iPier), 1)
                    modScourOT.AddSummaryResultsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
                Next

            End If
        Next


        '&&&&&&&&&&&&&&&&&&
        ' NEW TAB BELOW

        '*****************************************************************
        '' fill the details table for the abutment and main channel
        For iRowIndex = 1 To iColCount
            ' add Row Label "FW_RP"
            iColIndex = 1
            ' Details table: for each flow the fixed values are written at consecutive positions
            ' from 0, each position advanced by iColIndex += 1. Each value is formatted to 0, 1 or
            ' 2 decimals according to its kind, and the order written here is the order the
            ' details table receives them.
            sValue = mcScour3.FW_RP(iRowIndex)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.FW_Q(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            ' Bridge flow and the left and right overtopping flows follow directly after the
            ' design Q, so the flow split can be read side by side.
            sValue = FormatNumber(mcScour3.Bridge_Q(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.Q_Overtop_Left(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.Q_Overtop_Right(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.FW_ValleyStage(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.FW_ValleyDepth(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.BridgeStage(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.FW_QL(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.FW_QCH(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.FW_QR(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.FW_Qcheck(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.W1(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.MainChannel_WettedArea(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.MainChannel_Average_y(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.MainChannel_Average_V(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.MainChannel_Vc(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            '***
            iColIndex += 1
            ' LiveBedOrClearWaterByCalc is text and goes in unformatted; it does not affect which
            ' y2 is shown further down.
            sValue = mcScour3.LiveBedOrClearWaterByCalc(iRowIndex)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.W2Elev(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.W2Left(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.W2Right(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.BWidth(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.LeftValleyBStation(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.RightValleyBStation(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            ' As in the summary, y2 follows the method selected on this form, not the calculated
            ' label written earlier in the same list.
            If mcScour3.LiveBed = True Then
                sValue = FormatNumber(mcScour3.LiveBedY2(iRowIndex), 2)
            Else
                sValue = FormatNumber(mcScour3.ClearWaterY2(iRowIndex), 2)
            End If
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.An2Skew(iRowIndex), 1)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.CSU_V1(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.Qa(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.Qb(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.Qc(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.QCheckAbut(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.WAa(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.WAc(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.TWa(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.TWc(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.Qe_LA(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.Qe_RA(iRowIndex), 0)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.V_LA(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.V_RA(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.y_LA(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.y_RA(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.EL_LA(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.EffFlow_LA(iRowIndex), 1)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.EL_RA(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.EffFlow_RA(iRowIndex), 1)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            ' HIRE values for the left abutment come first, then the right, eight entries each in
            ' the same order for both sides.
            sValue = FormatNumber(mcScour3.HIRE_LA_CalcWidth(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_LA_Q_RATIO(iRowIndex), 1)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_LA_Q(iRowIndex), 1)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_LA_WA(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_LA_TW(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_LA_V(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_LA_y(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_LA_LtoYratio(iRowIndex), 1)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_RA_CalcWidth(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_RA_Q_RATIO(iRowIndex), 1)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_RA_Q(iRowIndex), 1)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_RA_WA(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_RA_TW(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_RA_V(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_RA_y(iRowIndex), 2)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
            iColIndex += 1
            sValue = FormatNumber(mcScour3.HIRE_RA_LtoYratio(iRowIndex), 1)
            modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)

            ' save for future PIER variables
            iCurrentRow = iColIndex    ' save the Main Scour Details column count as the starting point of the next Pier variables

            '*** EACH ROW for the scour details table has the same variable for the columns below------- WARNING
            ' "Pier"
            If iRowIndex = 1 Then  ' every row has the same initial column values, so do this one time (1st iteration)
                '*** PIER
                If mcScour3.NumPiers(1) > 0 Then
                    ' The fixed block takes 61 entries (positions 0 to 60), so iCurrentRow is 61.
                    ' Pier labels are written once, during the first flow, with flow index 0 held
                    ' in iColumn. Each pier gets a station label, "Depth at Pier", "CSU_K4" and
                    ' "CSU_K_Total", so pier 1 uses 61 to 64 and pier 2 uses 65 to 68.
                    iColumn = 0
                    iColIndex = iCurrentRow
                    For iPier = 1 To mcScour3.NumPiers(iRowIndex)
                        iColIndex += 1
                        sValue = "Pier-" & iPier & " Station:" & FormatNumber(mcScour3.Piers_Station(iPier), 2)
                        modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iColumn, sValue)
                        iColIndex += 1
                        sValue = "Depth at Pier"
                        modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iColumn, sValue)
                        iColIndex += 1
                        sValue = "CSU_K4"
                        modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iColumn, sValue)
                        iColIndex += 1
                        sValue = "CSU_K_Total"
                        modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iColumn, sValue)
                    Next
                End If
            End If
            If mcScour3.NumPiers(1) > 0 Then
                ' Pier values restart at iCurrentRow for every flow. Each pier skips its station
                ' position and writes depth, K4 and K total to two decimals, e.g. pier 1 at 62, 63
                ' and 64, and pier 2 at 66, 67 and 68.
                iColIndex = iCurrentRow
                For iPier = 1 To mcScour3.NumPiers(iRowIndex)
                    iColIndex += 1
                    iColIndex += 1
                    sValue = FormatNumber(mcScour3.DepthAtThePier(iRowIndex, iPier), 2)
                    modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
                    iColIndex += 1
                    sValue = FormatNumber(mcScour3.CSU_K4(iRowIndex, iPier), 2)
                    modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
                    iColIndex += 1
                    sValue = FormatNumber(mcScour3.CSU_KTotal(iRowIndex, iPier), 2)
                    modScourOT.AddScourDetailsfromFileOpen(iColIndex - 1, iRowIndex, sValue)
                Next
            End If

        Next

        '********************************************************
        '*****************************************************************
        ' NEW TAB BELOW -Begin

        iRowIndex = 2
        ' Coefficient table: here the first argument is the row and the second the column. Row 2
        ' holds the left abutment's Froehlich K1, K2 theta and K2 in columns 1 to 3, and row 3 the
        ' same for the right abutment; these are read without a flow index.
        iColIndex = 1
        sValue = FormatNumber(mcScour3.Froehlich_K1_LA, 2)
        modScourOT.AddPierCoefficientsfromFileOpen(iRowIndex, iColIndex, sValue)
        '*****
        iRowIndex = 2
        iColIndex = 2

        sValue = FormatNumber(mcScour3.Froehlich_K2_Theta_LA, 2)
        modScourOT.AddPierCoefficientsfromFileOpen(iRowIndex, iColIndex, sValue)

        iRowIndex = 2
        iColIndex = 3

        ' A K2 below 0.1 is shown in scientific notation, because two fixed decimals would round a
        ' value such as 0.004 to 0.00. For example, 0.05 becomes 5.00E-02, while 0.85 stays 0.85.
        If mcScour3.Froehlich_K2_LA < 0.1 Then
            sValue = Format(mcScour3.Froehlich_K2_LA, "Scientific")
        Else
            sValue = FormatNumber(mcScour3.Froehlich_K2_LA, 2)
        End If
        modScourOT.AddPierCoefficientsfromFileOpen(iRowIndex, iColIndex, sValue)

        '***** second ITEM
        iRowIndex = 3
        iColIndex = 1
        sValue = FormatNumber(mcScour3.Froehlich_K1_RA, 2)
        modScourOT.AddPierCoefficientsfromFileOpen(iRowIndex, iColIndex, sValue)

        '*****
        iRowIndex = 3
        iColIndex = 2

        sValue = FormatNumber(mcScour3.Froehlich_K2_Theta_RA, 2)
        modScourOT.AddPierCoefficientsfromFileOpen(iRowIndex, iColIndex, sValue)

        iRowIndex = 3
        iColIndex = 3
        ' The right abutment's K2 follows the same 0.1 threshold for scientific notation.
        If mcScour3.Froehlich_K2_RA < 0.1 Then
            sValue = Format(mcScour3.Froehlich_K2_RA, "Scientific")
        Else
            sValue = FormatNumber(mcScour3.Froehlich_K2_RA, 2)
        End If
        modScourOT.AddPierCoefficientsfromFileOpen(iRowIndex, iColIndex, sValue)

        '*****
        iCol = 4   ' starting row for Pier
        '*** EACH ROW for the scour details table has the same variable for the columns below------- WARNING
        ' "Pier"
        If mcScour3.NumPiers(1) > 0 Then
            ' The pier block starts below row 4 and uses six rows per pier: the first loop writes
            ' the labels and the K headers, and the second loop writes the values. For pier 1, row
            ' 5 has the station label, row 6 bottom elevation, row 7 Laursen with the K1 header,
            ' row 8 the Laursen K value, row 9 CSU with the K1 to K3 headers, and row 10 the CSU K
            ' values. Pier 2 starts at row 11.
            iColIndex = iCol
            For iPier = 1 To mcScour3.NumPiers(1)
                iColumn = 0
                iColIndex += 1
                sValue = "Pier-" & iPier & " Station:" & FormatNumber(mcScour3.Piers_Station(iPier), 2)
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
                iColIndex += 1
                sValue = "Bottom Elevation"
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
                iColIndex += 1
                sValue = "Laursen"
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
                iColumn = 1                     ' Column for K1 ONLY -- K1 is second column to a "laursen" row.
                sValue = "K1"
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)

                ' NOW for CSU pier -- common entries for S&R CSU values
                iColIndex += 1
                iColIndex += 1 ' empty row to separate laursen from CSU pier data point values
                iColumn = 0
                sValue = "CSU"
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
                iColumn = 1
                sValue = "K1"
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
                iColumn = 2
                sValue = "K2"
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
                iColumn = 3
                sValue = "K3"
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
                iColIndex += 1
            Next
            '' 2ND loop for pier laursen and CSU data
            iColIndex = iCol
            ' Values loop: iColIndex is reset to 4 and walks the same six rows per pier, writing
            ' only in columns 1 to 3. Bottom elevation sits beside its label, the Laursen K goes
            ' in the row under its K1 header, and CSU K1 to K3 go in the row under their headers.
            For iPier = 1 To mcScour3.NumPiers(1)
                iColumn = 1

                iColIndex += 1  ' Go to BOTTOM ELEVATION ROW -- first row for new pier
                iColIndex += 1
                sValue = FormatNumber(mcScour3.Pier_Bottom_Elev(iPier), 2)
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
                iColIndex += 1
                iColumn = 1
                iColIndex += 1  '  Laursen K1 row
                sValue = FormatNumber(mcScour3.Laursen_Pier_K(iPier), 2)
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)

                ' NOW for CSU pier -- common entries for S&R CSU values
                iColIndex += 1
                iColIndex += 1 ' empty row to separate laursen from CSU pier data point values
                iColumn = 1
                sValue = FormatNumber(mcScour3.CSU_K1(iPier), 2)
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
                iColumn = 2
                sValue = FormatNumber(mcScour3.CSU_K2(iPier), 2)
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
                iColumn = 3
                sValue = FormatNumber(mcScour3.CSU_K3(iPier), 2)
                modScourOT.AddPierCoefficientsfromFileOpen(iColIndex, iColumn, sValue)
            Next

        End If

    End Sub

    ''' <summary>
    ''' Returns True when the run must stop. Live-bed runs always pass. For clear-water, the D50
    ''' text must be non-blank, numeric and above 0: "0.5" passes, "" and "abc" fail, and "0" or
    ''' "-2" fail the last test. Each failure shows the soil form and a message, then leaves with
    ''' the True set at the start.
    ''' </summary>
    Public Function ClearWaterD50Error() As Boolean

        '*** this function checks all of the possible error options in the clear water D50 value

        ClearWaterD50Error = True

        Dim sD50 As String


        If rbContractionMethod0.Checked Then
            ClearWaterD50Error = False
        Else
            ' validation -- if this is a clean water scour, but no D50 grain size has been entered then NEED the D50 value, which is used in Froehlich (Whithout pea gravel correction factor)
            sD50 = ""
            sD50 = Trim(frmSoilD50_1.txtD50.Text & "")
            If sD50 = "" Then
                frmMain.ShowTheSoilD50Form()
                MsgBox("For Clear Water Contraction you must enter a D50.")
                Exit Function
            End If

            If Not IsNumeric(sD50) Then
                frmMain.ShowTheSoilD50Form()
                MsgBox("The value entered for D50 can not be evaluated as a number, please re-enter.")
                Exit Function
            End If
            If CDbl(sD50) <= 0 Then
                frmMain.ShowTheSoilD50Form()
                MsgBox("The D50 value must be >0.")
                Exit Function
            End If
        End If

        ' Reached only by a live-bed run or by a clear-water D50 that passed all three tests.
        ClearWaterD50Error = False

    End Function

    ''' <summary>
    ''' Collects the flows to run from ScourDesignQsDT. bIsError starts True and is cleared only at
    ''' the end, so every early exit reports failure with sErrMsg set. The arrays start with only
    ''' slot 0 and grow by one for each row whose Use flag is set and whose Q is non-blank, numeric
    ''' and above 0, filling from index 1. Unused rows, and used rows with a blank Q, are skipped
    ''' without a message.
    ''' </summary>
    Public Sub GetQRPValues(ByRef dQValues() As Double, ByRef sRPs() As String, ByRef bIsError As Boolean, ByRef sErrMsg As String)

        bIsError = True
        sErrMsg = ""
        '*** go to DesignQRows table and save all the Rows in a collection

        Dim iIndex As Integer = 0
        Dim iValCount As Integer
        Dim dValue As Double
        Dim iScour As Integer
        Dim sValue As String
        Dim sDesignQsSend() As String

        dValue = 0

        iValCount = 0

        ReDim dQValues(iValCount)
        ReDim sRPs(iValCount)
        ReDim sDesignQsSend(iValCount)

        Dim msText As String = ""
        Dim bUse As Boolean

        '*** load the array that passes the Q's to the next form,
        ' will hold both the DESIGN Q and the RP values selectede or entered
        ReDim sDesignQsSend(1)

        iIndex = 0

        For Each row As DataRow In modScourOT.ScourDesignQsDT.Rows

            ' each row is a single row of the Design Q table
            iScour += 1

            ' iScour counts every table row, used or not, so messages name the row as it appears
            ' in the table: with rows 1 and 2 unused, a bad Q in the third row is reported as row
            ' 3.
            bUse = CBool(row("Use"))
            If bUse = True Then
                sValue = row("Q").ToString.Trim
                If sValue = "" Then
                    Continue For
                End If
                If Not IsNumeric(sValue) Then
                    sErrMsg = "The ""Design Q"" value in row " & iScour & " can not be evaluated as a number. Please re-enter."

                    Exit Sub

                End If
                dValue = CDbl(sValue)
                If dValue <= 0 Then
                    sErrMsg = "The ""Design Q"" value in row " & iScour & " is <=0. Q values must be > 0."

                    Exit Sub
                End If
                ' Example: used rows with Q "500" and "1200" give dQValues(1) = 500 and
                ' dQValues(2) = 1200, each paired with that row's Return Period text in sRPs. A Q
                ' of "0" or "-5" ends the whole collection with an error rather than skipping the
                ' row.
                iValCount += 1
                ' deter # of times thru this loop and create array variables last array element
                ReDim Preserve dQValues(iValCount)
                ReDim Preserve sRPs(iValCount)
                ReDim Preserve sDesignQsSend(iValCount)

                dQValues(iValCount) = dValue
                sRPs(iValCount) = row("Return Period").ToString.Trim
                sDesignQsSend(iValCount) = sValue

            End If

        Next

        ' A table with no usable flow is an error, including one where every used row has a blank
        ' Q.
        If iValCount < 1 Then
            sErrMsg = "No ""Design Q"" values have been entered or selected to Use."

            Exit Sub
        End If

        bIsError = False

        Exit Sub


    End Sub

    ''' <summary>
    ''' Returns True, after showing a message, unless the active flow percent text is numeric and
    ''' between 50 and 100 inclusive: "50", "75.5" and "100" pass, while "", "abc", "49.9" and
    ''' "100.1" fail. No other form is brought forward, since the entry is on this form.
    ''' </summary>
    Function FroehlichAbutPercentError() As Boolean

        FroehlichAbutPercentError = True

        Dim sFrohlichActiveFlowPercent As String
        Dim dFrohlichActiveFlowPercent As Double

        '*** if this is a contraction or abutment local scour run, validate the "Froehlich Abut Scour Active Flow % entry
        sFrohlichActiveFlowPercent = Trim(txtFrohlichActiveFlowPercent.Text & "")
        If sFrohlichActiveFlowPercent = "" Then
            MsgBox("You must enter a value for 'Froehlich Abutment Scour: Active Flow % for Effective Length'.")

        ElseIf Not IsNumeric(sFrohlichActiveFlowPercent) Then
            MsgBox("The value entered for 'Froehlich Abutment Scour: Active Flow % for Effective Length' can not be evaluated as a number, please re-enter.")

        Else
            dFrohlichActiveFlowPercent = CDbl(sFrohlichActiveFlowPercent)
            If dFrohlichActiveFlowPercent < 50 Then
                MsgBox("The value for 'Froehlich Abutment Scour: Active Flow % for Effective Length' must be >= 50.")

            ElseIf dFrohlichActiveFlowPercent > 100 Then
                MsgBox("The value for 'Froehlich Abutment Scour: Active Flow % for Effective Length' must be <= 100.")

            Else
                FroehlichAbutPercentError = False
            End If
        End If



    End Function

    Private Sub btnPrintTheResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintTheResults.Click


        ' The print selection dialog is told it was not opened from the non-overtopping screen,
        ' then shown modally and disposed once it closes.
        Dim frm As New frmScourPrintItemSelect
        frm.CalledFromNoOT = False
        frm.ShowDialog()
        frm.Dispose()

    End Sub

    ''' <summary>
    ''' Recomputes the overtopping scour for the one flow whose column is selected in the summary
    ''' grid and shows it in frmScourPlot1OT. The return period and Q come from that column's grid
    ''' rows 0 and 1, not from the design Q table, so the summary must have been computed first. The
    ''' pipeline repeats the compute handler's steps but writes no table.
    ''' </summary>
    Private Sub btnScourPlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScourPlot.Click

        Dim bIsError As Boolean
        Dim sErrMsg As String

        Dim iColCount As Integer
        Dim iRowCount As Integer
        Dim sMsg As String
        Dim mcBWOT3 As cBackWater
        Dim mcBackWaterOT As cBackwaterOT
        Dim mcScour3 As cScour
        Dim dQL As Double
        Dim dQR As Double

        Dim iRow As Integer

        Dim iCol As Integer

        Dim cB As cBridgeXSection
        Dim cR As cBridgeRiverValley
        Dim arrValues() As String
        Dim cX As cXSectionData

        Dim lef As cRoadGradeProfile
        Dim rig As cRoadGradeProfile

        frmScourPlot1OT.Hide()

        ' The D50 check depends on the method chosen on this form, exactly as in the compute
        ' handler.
        If ClearWaterD50Error() Then
            Exit Sub
        End If


        ' With fewer than two columns the summary has no flow column to plot, and the handler
        ' returns without a message.
        If modScourOT.ScourSummaryResultsDT.Columns.Count < 2 Then
            Exit Sub
        End If

        ' With no cell selected there is nothing to plot, and the handler returns quietly.
        If Me.dgScourSummaryResults.SelectedCells.Count < 1 Then
            Exit Sub
        End If

        Dim iPlotColumnIndex As Integer = -1
        Dim msRP As String = ""
        Dim msQ_Value As String = ""
        bIsError = False
        sErrMsg = ""
        ' The first selected cell outside column 0 decides the column. Cells in the label column
        ' are ignored, and if only those are selected the user is asked to click a value column.
        For iRow = 0 To Me.dgScourSummaryResults.SelectedCells.Count - 1
            If Me.dgScourSummaryResults.SelectedCells(iRow).ColumnIndex > 0 Then
                iPlotColumnIndex = Me.dgScourSummaryResults.SelectedCells(iRow).ColumnIndex
                Exit For
            End If
        Next
        If iPlotColumnIndex < 0 Then
            MessageBox.Show("Click a cell in the column you want to plot in the Summary Scour table.")
            Exit Sub
        End If

        ' Grid row 1 holds the Q and row 0 the return period label, as placed by the summary fill;
        ' the Q text must pass IsNumeric before it is used.
        msQ_Value = Me.dgScourSummaryResults.Item(iPlotColumnIndex, 1).Value.ToString.Trim  ' THE Q row

        msRP = Me.dgScourSummaryResults.Item(iPlotColumnIndex, 0).Value.ToString.Trim

        If Not IsNumeric(msQ_Value) Then
            MessageBox.Show("Q value in the column selected cannot be evaluated as a number.")
            Exit Sub
        End If

        If FroehlichAbutPercentError() Then
            Exit Sub
        End If

        ' From here the compute steps repeat for a single flow: it is added once with its return
        ' period and Q as text, so every per-flow result is read at index 1.
        iColCount = 0
        iRowCount = 0

        '**************************************************************


        mcBWOT3 = New cBackWater  ' backwater for abutment scour

        '*** process only the selected design Q
        mcBWOT3.AddDesignQ(msRP, msQ_Value)

        ' The pier angle and pier-length check run before the cross sections are built, as in the
        ' compute handler.
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        If Piers.PierLengthsAreMissing() Then
            frmMain.ShowTheBridgePiersForm()
            sMsg = "The Angle of Attack for Piers is greater than 0. You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(sMsg)
            Exit Sub
        End If

        '***************************************************************

        cX = New cXSectionData
        cX.GetDataFromGrid(TWDataTable, frmValleyCrossSection1.txtChannelSlope.Text.Trim, frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        cX.CheckData(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sErrMsg)
            cX = Nothing
            mcBWOT3 = Nothing
            Exit Sub
        End If

        cX.ProcessRawData()

        mcBWOT3.ValleyXSection = cX

        cB = New cBridgeXSection
        arrValues = New String(3) {}
        arrValues(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        arrValues(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        arrValues(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        arrValues(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        cB.GetDataFromGrid(BridgeCrossSectionDataTable, arrValues)

        cB.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            cB.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If

        cB.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)

        cB.CheckData(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sErrMsg)
            cB = Nothing
            cX = Nothing
            mcBWOT3 = Nothing
            Exit Sub
        End If

        cB.ProcessRawData()

        mcBWOT3.BridgeXSection = cB

        cR = New cBridgeRiverValley

        cR.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        cR.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        cR.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        cR.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        cR.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        cR.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        cR.ValleyToBridgeSlope = cX.ChannelSlope
        cR.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)

        cR.DataCheck(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)
            cB = Nothing
            cX = Nothing
            cR = Nothing
            mcBWOT3 = Nothing
            Exit Sub
        End If

        ' replace the text box with the final format computed
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(cR.ElevOffSetValue, 3)
        mcBWOT3.BridgeRiverValley = cR


        ' Backwaters for the single flow are computed once the valley section, bridge section and
        ' river-valley relationship are attached.
        mcBWOT3.ComputeBackWaters()

        mcBackWaterOT = New cBackwaterOT  ' backwater for abutment scour, WITH overtopping
        mcBackWaterOT.Backwater = mcBWOT3

        lef = New cRoadGradeProfile()
        lef.GetDataFromGrid(LeftRoadGradeProfileDT, frmOverFlowProfile1.txtFlowSkew.Text.Trim)
        rig = New cRoadGradeProfile()
        rig.GetDataFromGrid(RightRoadGradeProfileDT, frmOverFlowProfile1.txtFlowSkewR.Text.Trim)

        If Not (lef.ThereIsData Or rig.ThereIsData) Then
            MsgBox("No Road Grade Profile Data has been entered. Overtopping analysis can not be done.")
            Exit Sub
        End If
        If lef.ThereIsData Then
            lef.CheckData(bIsError, sErrMsg)
            If bIsError Then
                MsgBox("Road Grade Profile - LOB: " & sErrMsg)
                lef = Nothing
                Exit Sub
            End If
            lef.ProcessRawData()
        End If
        mcBackWaterOT.RoadGradeL = lef

        '****** repeat for the ROB
        If rig.ThereIsData Then
            rig.CheckData(bIsError, sErrMsg)
            If bIsError Then
                MsgBox("Road Grade Profile - ROB: " & sErrMsg)
                rig = Nothing
                Exit Sub
            End If
            rig.ProcessRawData()
        End If
        mcBackWaterOT.RoadGradeR = rig

        ' The overtopping split is computed for the single flow; its results sit at index 1.
        mcBackWaterOT.ComputeBWOT3()

        If FroehlichAbutPercentError() Then
            Exit Sub
        End If


        iCol = 0
        mcScour3 = New cScour

        '*** only the selected Q is processed
        mcScour3.FroelichAbutmentLengthPercent = Trim(txtFrohlichActiveFlowPercent.Text & "")
        ' Only one flow was added, so the loop runs once with t = 1, reading that flow's
        ' overtopping and bridge flows.
        iColCount = 1
        For t As Integer = 1 To iColCount


            If mcBackWaterOT.RoadGradeL.ThereIsData Then
                dQL = mcBackWaterOT.BWOT_QOT_L(t)
            Else
                dQL = 0
            End If

            If mcBackWaterOT.RoadGradeR.ThereIsData Then
                dQR = mcBackWaterOT.BWOT_QOT_R(t)
            Else
                dQR = 0
            End If

            ' AddDesignQ receives the Q text from the grid twice here, where the compute handler
            ' passes the parsed numbers.
            mcScour3.AddDesignQ(msRP, msQ_Value, msQ_Value, dQL, dQR, mcBackWaterOT.BWOT_QBridge(t))

        Next t
        '*******************************************************
        mcBackWaterOT = Nothing

        ' dispose some objects
        lef = Nothing
        rig = Nothing
        cB = Nothing
        cX = Nothing
        mcBWOT3 = Nothing

        mcScour3.AngleOfAttack = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)

        If Piers.PierLengthsAreMissing() Then
            frmMain.ShowTheBridgePiersForm()
            sMsg = "The Angle of Attack for Piers is greater than 0. You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(sMsg)
            Exit Sub
        End If

        ' inputs (common inputs -- NOT dependent on discharge) into the cScour class

        '***************************************************************

        cX = New cXSectionData
        cX.GetDataFromGrid(TWDataTable, frmValleyCrossSection1.txtChannelSlope.Text.Trim, frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        cX.CheckData(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sErrMsg)
            cX = Nothing
            mcScour3 = Nothing
            Exit Sub
        End If
        cX.ProcessRawData()
        mcScour3.ValleyXSection = cX

        cB = New cBridgeXSection
        arrValues = New String(3) {}
        arrValues(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        arrValues(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        arrValues(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        arrValues(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)
        cB.GetDataFromGrid(BridgeCrossSectionDataTable, arrValues)

        cB.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            cB.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If

        cB.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)

        cB.CheckData(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sErrMsg)
            cB = Nothing
            cX = Nothing
            mcScour3 = Nothing
            Exit Sub
        End If

        cB.ProcessRawData()
        mcScour3.BridgeXSection = cB

        mcScour3.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        mcScour3.SkewDataCheck(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)
            cB = Nothing
            cX = Nothing
            mcScour3 = Nothing
            Exit Sub
        End If

        mcScour3.D50 = Trim(frmSoilD50_1.txtD50.Text & "")
        mcScour3.D95 = Trim(frmSoilD50_1.txtD95.Text & "")
        '*************************************************
        ''' FROM FORM
        Dim sSoilClassH As String = ""
        sSoilClassH = frmSoilD50_1.txtSoilClass.Text.Trim
        Dim D50h As String = ""
        Dim D95h As String = ""
        D50h = frmSoilD50_1.txtD50.Text.Trim
        D95h = frmSoilD50_1.txtD95.Text.Trim
        mcScour3.D50 = D50h
        mcScour3.D95 = D95h
        ''' END OF FROM FORM

        If rbContractionMethod0.Checked Then
            ' The scour method is set on cScour as in the compute handler, but no soil row is
            ' written, since no table is filled here.
            mcScour3.LiveBed = True

        Else
            mcScour3.LiveBed = False
        End If

        cR = New cBridgeRiverValley
        cR.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        cR.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        cR.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        cR.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        cR.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        cR.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        cR.ValleyToBridgeSlope = cX.ChannelSlope
        cR.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)

        cR.DataCheck(bIsError, sErrMsg)
        If bIsError Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)
            cB = Nothing
            cX = Nothing
            cR = Nothing
            mcScour3 = Nothing
            Exit Sub
        End If

        ' replace the text box with the final format computed
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(cR.ElevOffSetValue, 3)

        mcScour3.BridgeRiverValley = cR          ' typically only for DEBUG print -- IF we ever do that

        '**********************
        '***************
        mcScour3.ScourWithOverTopping = True
        mcScour3.ComputeScour()

        ' A new plot data object replaces any earlier one in modScourPlotVariables. It carries the
        ' computed cScour, the bridge section from the scour pass, the shared Piers object, and
        ' both abutment plot elevations as trimmed text, with pier plotting on and printer output
        ' off.
        modScourPlotVariables.ScourPlotDataOT = New cScourPlot

        modScourPlotVariables.ScourPlotDataOT.mcScour = mcScour3

        '*** plot data ***

        modScourPlotVariables.ScourPlotDataOT.xdata = cB
        modScourPlotVariables.ScourPlotDataOT.cPiers = Piers
        modScourPlotVariables.ScourPlotDataOT.msLeftAbutPlotElev = frmBridgeCrossSection1.txtScourPlotLeftAbutElev.Text.Trim
        modScourPlotVariables.ScourPlotDataOT.msRightAbutPlotElev = frmBridgeCrossSection1.txtScourPlotRightAbutElev.Text.Trim
        modScourPlotVariables.ScourPlotDataOT.bPlotPiers = True
        modScourPlotVariables.ScourPlotDataOT.mbToPrinter = False

        ' The plot draws into Panel1 of the plot form. The form receives the same data object, the
        ' panel is refreshed, the overtopping label is switched on and the form is shown through
        ' ShowAForm. Its missing-abutment-elevation flag is then reset for this plot.
        modScourPlotVariables.ScourPlotDataOT.PicBox = frmScourPlot1OT.Panel1
        frmScourPlot1OT.ScourPlotData = modScourPlotVariables.ScourPlotDataOT
        frmScourPlot1OT.Panel1.Refresh()

        frmScourPlot1OT.SetOTLabel(True)
        ShowAForm(frmScourPlot1OT)
        frmScourPlot1OT.CheckedMissingAbutmentElevation = False
    End Sub

    ''' <summary>
    ''' Copying needs at least one valid design Q. When NoValidDesignQs returns True, the reason in
    ''' msg is shown instead of opening the dialog. Otherwise the copy dialog opens at 100, 100 with
    ''' CopyDesignQsTo.ScourOT as its target and is disposed after it closes.
    ''' </summary>
    Private Sub btnCopyDesignQs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyDesignQs.Click
        Dim msg As String = ""
        If NoValidDesignQs(msg) Then
            MessageBox.Show(msg)
            Return
        End If
        Dim frmCopy As frmCopyDesignQsTo
        frmCopy = New frmCopyDesignQsTo
        frmCopy.Left = 100
        frmCopy.Top = 100
        frmCopy.WhichToCopyTo = CopyDesignQsTo.ScourOT
        frmCopy.ShowDialog()
        frmCopy.Dispose()
    End Sub

    ''' <summary>
    ''' Places the form at 10, 10 and fits its height inside the main panel with a 10-pixel margin
    ''' above and below, so a panel 700 high gives a form 680 high.
    ''' </summary>
    Private Sub frmScourOT_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Left = 10
        Me.Top = 10
        Me.Height = frmMain.Panel1.Height - 2 * Me.Top
    End Sub

End Class
