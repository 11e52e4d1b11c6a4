' Runs the bridge scour calculation without deck overtopping and either fills three result tables
' or plots one chosen design flow. Both button handlers follow one order: check D50 and the
' Froehlich percent, then gather the valley section, bridge section, skew, soil sizes and
' bridge-to-valley alignment from other forms, stopping at the first failed check, then call
' ComputeScour on a new cScour. The compute handler writes labels into column 0 and one column per
' design flow through modScour. The plot handler rebuilds a single-flow run from a column of the
' summary grid. User closes only hide the form.
Option Strict Off
Option Explicit On

Public Class frmScour
    Private mMinWidth As Single
    Private mMinHeight As Single
    Private mPierCoefficientStart As Integer
    ''' <summary>
    ''' Shows the form modelessly; because user closes are turned into hides, each call re-shows the
    ''' same instance with its last inputs and results still in place.
    ''' </summary>
    Public Sub ShowTheForm()
        Me.Show()
    End Sub
    ''' <summary>
    ''' Cancels a close started by the user and hides the form instead, so the instance and its
    ''' bound tables stay alive; closes for any other reason, such as the application shutting down,
    ''' are let through.
    ''' </summary>
    Private Sub frmScour_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub
    Private Sub btnComputeScourNoOT_Click(sender As Object, e As EventArgs) Handles btnComputeScourNoOT.Click
        ' Hides any open plot first, since that plot was built from an earlier run and the tables
        ' are about to be rebuilt.
        frmScourPlot1.Hide()
        'Clear out our various datatables and gridviews
        modScour.ScourGeneralInfoDT.Rows.Clear()
        ' The general-info table is cut to one fresh row; dr keeps a reference to it and is filled
        ' further down with soil class, D50, D95, scour type, active-flow percent and angle of
        ' attack, and because the row is already in the table those later assignments show there
        ' directly.
        Dim dr As DataRow = modScour.ScourGeneralInfoDT.NewRow()
        modScour.ScourGeneralInfoDT.Rows.Add(dr)
        ' The result tables are recreated and rebound before any input is checked, so a run that
        ' stops on an input error leaves these new tables in place of the previous results.
        modScour.CreateScourSummaryResultsDataTable()
        modScour.LinkScourSummaryResultsTableToForm()
        modScour.CreateScourDetailsDataTable()
        modScour.LinkScourDetailsTableToForm()
        'Create DT for Pier Coefficients
        modScour.CreateDataTableForPierCoefficients()
        modScour.LinkPierCoefficientsTableToForm()

        'WE ALSO DO HOUSEKEEPING HERE ON THE D50 VALUE INITIALLY SHOWN BY THE FORM...
        If ClearWaterD50Error() = True Then Exit Sub

        Dim iRow As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim bZeroZero As Boolean
        Dim cScour1 As cScour

        bZeroZero = False
        Dim sErrMsg As String = ""
        Dim sScourType As String

        ' Sized only as placeholders: GetQRPValues ReDims both arrays ByRef and fills them from
        ' index 1, leaving index 0 unused.
        Dim sRP(1) As String
        Dim dQ(1) As Double
        bZeroZero = False
        sErrMsg = ""
        'EXTRACT THE Q AND RP VALUES OFF THE GRID (FOR ROWS MARKED TO USE)...
        GetQRPValues(dQ, sRP, bZeroZero, sErrMsg)
        ' bZeroZero serves as the error flag for every check in this handler; here it is True when
        ' a used row has a bad Q or when no used row supplied a Q at all.
        If bZeroZero = True Then
            MsgBox(sErrMsg)
            Exit Sub
        End If

        '   RANGE= 50 to 100
        '   AMOUNT= 75%
        'THE FUNCTION BELOW CHECKS THE FORM FOR ANY ERRORS...
        If FroehlichAbutPercentError() = True Then Exit Sub

        i = 0
        iRow = 0
        j = 0
        k = 0

        Dim iNumFWs As Integer = 0
        Dim iStartRow As Integer = 0

        cScour1 = New cScour
        cScour1.FroelichAbutmentLengthPercent = Trim(txtFrohlichActiveFlowPercent.Text & "")

        ' UBound gives the number of design flows because the arrays are 1-based with slot 0
        ' unused; for example, two usable rows give dQ(0 To 2) and iNumFWs = 2.
        iNumFWs = UBound(dQ)

        Dim xSectionData As cXSectionData

        ' Each design flow is registered with its return period in grid order, and that order
        ' becomes the column order of every result table below.
        For i = 1 To iNumFWs
            cScour1.AddDesignQ((sRP(i)), (dQ(i)), (dQ(i)), 0, 0, 0)
        Next i

        ' The angle is set on both this run and the shared Piers object before
        ' PierLengthsAreMissing is read, since the message ties missing pier lengths to a nonzero
        ' angle of attack.
        cScour1.AngleOfAttack = frmBridgePiers1.cmboAngleOfAttack.Items.Item(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items.Item(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        If Piers.PierLengthsAreMissing Then
            frmMain.ShowTheBridgePiersForm()
            sErrMsg = "The Angle of Attack for Piers is greater than 0. You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(sErrMsg)
            Exit Sub
        End If

        'THIS COLLECTS THE VALLEY XSECTION DATA FROM THE FORM DATAGRID...
        xSectionData = New cXSectionData
        ' The valley section is read from its grid plus the slope and overbank station boxes;
        ' ProcessRawData is only reached once CheckData passes, and its ChannelSlope is reused
        ' later for the bridge-to-valley slope, so this object has to be built before RiverValley.
        xSectionData.GetDataFromGrid(TWDataTable, _
                                     frmValleyCrossSection1.txtChannelSlope.Text.Trim, _
                                     frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, _
                                     frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        xSectionData.CheckData(bZeroZero, sErrMsg)

        ' On a failed check the form holding the bad input is brought up before the message, so
        ' the user lands where the correction belongs; each later check repeats this pattern.
        If bZeroZero = True Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sErrMsg)
            'Clean up
            xSectionData = Nothing
            cScour1 = Nothing

            Exit Sub
        End If
        xSectionData.ProcessRawData()

        cScour1.ValleyXSection = xSectionData

        'COLLECT THE BRIDGE CROSS SECTION AND THE DECK ABUTMENT STATIONS AND ELEVATIONS...
        Dim cXSectionBridge As New cBridgeXSection
        ' The deck centerline goes over as four trimmed strings in fixed order: left abutment
        ' station, left abutment elevation, right abutment station, right abutment elevation.
        Dim bridgeXSectionCenterLine(3) As String

        bridgeXSectionCenterLine(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        bridgeXSectionCenterLine(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        bridgeXSectionCenterLine(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        bridgeXSectionCenterLine(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)

        cXSectionBridge.GetDataFromGrid(BridgeCrossSectionDataTable, bridgeXSectionCenterLine)
        ' AbutmentType stays 0 when no abutment type is chosen; otherwise the combo index is
        ' shifted by one, so the first entry becomes 1.
        cXSectionBridge.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            cXSectionBridge.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If
        cXSectionBridge.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        cXSectionBridge.CheckData(bZeroZero, sErrMsg)
        If bZeroZero Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sErrMsg)

            'Clean up
            cXSectionBridge = Nothing
            xSectionData = Nothing
            cScour1 = Nothing

            Exit Sub
        End If
        cXSectionBridge.ProcessRawData()

        cScour1.BridgeXSection = cXSectionBridge

        ' The skew is checked here on the scour object; the same text box is read again into
        ' RiverValley further down.
        cScour1.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        cScour1.SkewDataCheck(bZeroZero, sErrMsg)
        If bZeroZero Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)

            'Clean up
            cXSectionBridge = Nothing
            xSectionData = Nothing
            cScour1 = Nothing

            Exit Sub
        End If

        'WE NEED TO ADDRESS THE D50 FOR LATER USE BY THE CONTRACTION SCOUR
        '   PROCEDURES THAT REQUIRE D50...
        cScour1.D50 = Trim(frmSoilD50_1.txtD50.Text & "")
        cScour1.D95 = Trim(frmSoilD50_1.txtD95.Text & "")

        Dim sSoilClass As String

        sSoilClass = ""
        sSoilClass = frmSoilD50_1.txtSoilClass.Text.Trim

        Dim sD50 As String
        Dim sD95 As String

        sD50 = ""
        sD95 = ""
        sD50 = frmSoilD50_1.txtD50.Text.Trim
        sD95 = frmSoilD50_1.txtD95.Text.Trim

        cScour1.D50 = sD50
        cScour1.D95 = sD95

        ' These fields record the soil inputs of this run in the single general-info row added at
        ' the top.
        dr.Item("SoilClass") = sSoilClass
        dr.Item("D50") = sD50
        dr.Item("D95") = sD95

        ' rbContractionMethod0 selects live-bed contraction scour and anything else runs
        ' clear-water, which is why the D50 check at the top only applies when it is not checked.
        If rbContractionMethod0.Checked = True Then
            cScour1.LiveBed = True
            dr.Item("Type") = "Live-Bed"
        Else
            cScour1.LiveBed = False
            dr.Item("Type") = "Clear-Water"
        End If


        Dim RiverValley As cBridgeRiverValley
        RiverValley = New cBridgeRiverValley
        RiverValley.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        RiverValley.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        RiverValley.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        RiverValley.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        RiverValley.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        RiverValley.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        ' The valley-to-bridge slope is taken from the processed valley section, not from a text
        ' box on the river-valley form.
        RiverValley.ValleyToBridgeSlope = xSectionData.ChannelSlope
        RiverValley.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)
        RiverValley.DataCheck(bZeroZero, sErrMsg)
        If bZeroZero Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)
            'Clean up
            cXSectionBridge = Nothing
            xSectionData = Nothing
            RiverValley = Nothing
            cScour1 = Nothing

            Exit Sub
        End If
        'Update elevation adjust value in case user forget to press tab after entering
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(RiverValley.ElevOffSetValue, 3)
        cScour1.BridgeRiverValley = RiverValley

        ' Overtopping is turned off for this form's runs; the plot handler does the same, so a
        ' plot matches the column it was picked from.
        cScour1.ScourWithOverTopping = False
        cScour1.ComputeScour()

        'THE FIRST COLUMN ALWAYS STORES THE NAME OF THE VALUE, THE REMAINING VALUES RUN DOWN THE
        '   COLUMN... ONE COLUMN PER DESIGN Q...

        sScourType = ""

        ' Stored as trimmed text in the general-info row alongside the soil inputs.
        dr.Item("ActiveFlowPercent") = cScour1.FroelichAbutmentLengthPercent.Trim
        dr.Item("PiersAngleOfAttack") = cScour1.AngleOfAttack.ToString.Trim

        'Basic Info
        iNumFWs = cScour1.NumFWs
        ' i = 0 targets column 0, the label column, for the row names written next.
        i = 0

        ' iRow runs one ahead of the grid row because each write passes iRow - 1; stepping from 1
        ' to 4 puts the contraction label in row 3, the row the per-flow loop fills with the
        ' contraction depth.
        iRow = 1
        iRow += 1
        iRow += 1
        iRow += 1

        'IF WE ARE DOING A CLEAR WATER SCOUR RUN...
        '   THE CONTRACTION SCOUR ROW IS NAMED CLEAR WATER, NOT LIVE BED...
        If cScour1.LiveBed Then
            sScourType = "Live-Bed"
        Else
            sScourType = "Clear-Water"
        End If
        modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)

        ' Six steps bring iRow to 10, so the pier block begins at grid row 10, just past the
        ' right-abutment HIRE row 9.
        iRow += 1
        iRow += 1
        iRow += 1
        iRow += 1
        iRow += 1
        iRow += 1

        'PIER SCOUR ROW NAMES
        If cScour1.NumPiers(1) > 0 Then
            ' After the Pier Scour heading each pier takes three label rows: name with station,
            ' Laursen, CSU. With two piers the labels fill rows 10 through 16.
            iRow += 1
            sScourType = "Pier Scour"
            modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)

            For j = 1 To cScour1.NumPiers(1)

                iRow += 1
                sScourType = "Pier-" & j & " Station:" & FormatNumber(cScour1.Piers_Station(j), 2)
                modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)
                iRow += 1
                sScourType = "Laursen"
                modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)
                iRow += 1
                sScourType = "CSU"
                modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)
            Next j
        End If

        'POST THE SUMMARY RESULTS OF EACH DESIGN Q TO ITS OWN COLUMN
        For i = 1 To iNumFWs

            ' Each flow writes into column i, and iRow restarts at 1 so every column lines up with
            ' the labels in column 0; rows 2, 4 and 7 are stepped over and not written in this
            ' loop.
            iRow = 1

            'Frequency (FW) name always needed
            sScourType = cScour1.FW_RP(i)
            modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)

            'Flowrate
            iRow += 1
            sScourType = FormatNumber(cScour1.FW_Q(i), 0)
            modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)

            'Contraction Scour
            iRow += 1
            iRow += 1
            ' The contraction depth is taken from whichever method ran, matching the Live-Bed or
            ' Clear-Water label written into row 3.
            If cScour1.LiveBed Then
                sScourType = FormatNumber(cScour1.LiveBedYs(i), 1)
            Else
                sScourType = FormatNumber(cScour1.ClearWaterYs(i), 1)
            End If
            modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)

            'Froehlich. Left Abutment
            iRow += 1
            iRow += 1
            sScourType = FormatNumber(cScour1.ys_Froehlich_LA(i), 1)
            modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)
            'HIRE. Left Abutment
            iRow += 1
            'This If ... Else block helps with the interpretation of whether or not the Left Abutment
            'should be reported as N/A because no flow field exists. For instance, with a bridge deck overtopping
            'event and the Left Abutment is above the bridge deck.
            If cScour1.HIRE_LA_NotApplicable(i) Then
                sScourType = "N/A"
            Else
                sScourType = FormatNumber(cScour1.HIRE_LA_ys(i), 1)
            End If
            modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)

            'Froehlich. Right Abutment
            iRow += 1
            iRow += 1
            sScourType = FormatNumber(cScour1.ys_Froehlich_RA(i), 1)
            modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)
            'HIRE. Right Abutment
            iRow += 1
            'This If ... Else block helps with the interpretation of whether or not the Right Abutment
            'should be reported as N/A because no flow field exists. For instance, with a bridge deck overtopping
            'event and the Right Abutment is above the bridge deck.
            If cScour1.HIRE_RA_NotApplicable(i) Then
                sScourType = "N/A"
            Else
                sScourType = FormatNumber(cScour1.HIRE_RA_ys(i), 1)
            End If
            modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)

            ' Pier values start by skipping row 10 (the Pier Scour heading) and then each pier's
            ' name row, so the Laursen and CSU depths land under their labels; pier 1 fills rows
            ' 12 and 13.
            If cScour1.NumPiers(1) > 0 Then
                'Skip one row to separate Abutment Scour from Pier Scour
                iRow += 1
                For j = 1 To cScour1.NumPiers(i)
                    iRow += 1
                    'Row of the pier name is skipped
                    iRow += 1
                    sScourType = FormatNumber(cScour1.LaursenPierScour(i, j), 1)
                    modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)

                    iRow += 1
                    sScourType = FormatNumber(cScour1.CSU_PierScour(i, j), 1)
                    modScour.AddSummaryResultsfromFileOpen(iRow - 1, i, sScourType)

                Next j
            End If

        Next i

        'POST THE CALCULATION DETAILS OF EACH DESIGN Q TO ITS OWN COLUMN
        For i = 1 To iNumFWs

            ' Each detail value goes to row iRow - 1 of column i; the fixed rows run from 0
            ' (return period) to 58 (right-abutment HIRE length-to-depth ratio), leaving iRow at
            ' 59. Flows use no decimals, lengths and depths two, ratios and percentages one.
            iRow = 1

            'Frequency (FW) name always needed
            sScourType = cScour1.FW_RP(i)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            'Discharge rate
            iRow += 1
            sScourType = FormatNumber(cScour1.FW_Q(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.Bridge_Q(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.FW_ValleyStage(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.FW_ValleyDepth(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.BridgeStage(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.FW_QL(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.FW_QCH(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.FW_QR(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.FW_Qcheck(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.W1(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.MainChannel_WettedArea(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.MainChannel_Average_y(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.MainChannel_Average_V(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.MainChannel_Vc(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            ' The live-bed or clear-water decision is written as returned, without number
            ' formatting.
            sScourType = cScour1.LiveBedOrClearWaterByCalc(i)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.W2Elev(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.W2Left(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.W2Right(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.BWidth(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.LeftValleyBStation(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.RightValleyBStation(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            ' Row 22 carries the contraction depth from the selected method, as in the summary
            ' table.
            If cScour1.LiveBed Then
                sScourType = FormatNumber(cScour1.LiveBedY2(i), 2)
            Else
                sScourType = FormatNumber(cScour1.ClearWaterY2(i), 2)
            End If
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.An2Skew(i), 1)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)


            iRow += 1
            sScourType = FormatNumber(cScour1.CSU_V1(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)


            iRow += 1
            sScourType = FormatNumber(cScour1.Qa(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.Qb(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)


            iRow += 1
            sScourType = FormatNumber(cScour1.Qc(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.QCheckAbut(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)


            iRow += 1
            sScourType = FormatNumber(cScour1.WAa(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.WAc(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)


            iRow += 1
            sScourType = FormatNumber(cScour1.TWa(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.TWc(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)


            iRow += 1
            sScourType = FormatNumber(cScour1.Qe_LA(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.Qe_RA(i), 0)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.V_LA(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.V_RA(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)


            iRow += 1
            sScourType = FormatNumber(cScour1.y_LA(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.y_RA(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.EL_LA(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.EffFlow_LA(i), 1)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.EL_RA(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.EffFlow_RA(i), 1)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            'LEFT ABUT HIRE CALCS...
            iRow += 1
            ' The left-abutment HIRE values occupy rows 43 to 50 and the right-abutment block that
            ' follows occupies rows 51 to 58, in the same order.
            sScourType = FormatNumber(cScour1.HIRE_LA_CalcWidth(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_LA_Q_RATIO(i), 1)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_LA_Q(i), 1)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_LA_WA(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_LA_TW(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_LA_V(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_LA_y(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_LA_LtoYratio(i), 1)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            'RIGHT ABUT HIRE CALCS...
            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_RA_CalcWidth(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_RA_Q_RATIO(i), 1)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_RA_Q(i), 1)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_RA_WA(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_RA_TW(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_RA_V(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_RA_y(i), 2)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            iRow += 1
            sScourType = FormatNumber(cScour1.HIRE_RA_LtoYratio(i), 1)
            modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

            ' iStartRow marks row 59, the first row after the fixed details; it is set again on
            ' every flow so each column's pier values share the same rows.
            iStartRow = iRow

            'The pier row names are only written during the first iteration (FW)
            If i = 1 Then
                ' Pier labels are written into column 0 (k = 0) on the first flow only; each pier
                ' uses four rows, so pier 1 labels rows 59 to 62 and pier 2 rows 63 to 66.
                If cScour1.NumPiers(1) > 0 Then
                    k = 0
                    iRow = iStartRow
                    For j = 1 To cScour1.NumPiers(i)
                        iRow += 1
                        sScourType = "Pier-" & j & " Station:" & FormatNumber(cScour1.Piers_Station(j), 2)
                        modScour.AddScourDetailsfromFileOpen(iRow - 1, k, sScourType)

                        iRow += 1
                        sScourType = "Depth at Pier"
                        modScour.AddScourDetailsfromFileOpen(iRow - 1, k, sScourType)

                        iRow += 1
                        sScourType = "CSU_K4"
                        modScour.AddScourDetailsfromFileOpen(iRow - 1, k, sScourType)

                        iRow += 1
                        sScourType = "CSU_K_Total"
                        modScour.AddScourDetailsfromFileOpen(iRow - 1, k, sScourType)
                    Next j
                End If
            End If

            If cScour1.NumPiers(1) > 0 Then
                ' Values skip each pier's name row and fill the next three; for pier 1 on flow i
                ' the depth, K4 and total K go to rows 60, 61 and 62 of column i.
                iRow = iStartRow
                For j = 1 To cScour1.NumPiers(i)
                    iRow += 1
                    iRow += 1
                    sScourType = FormatNumber(cScour1.DepthAtThePier(i, j), 2)
                    modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

                    iRow += 1
                    sScourType = FormatNumber(cScour1.CSU_K4(i, j), 2)
                    modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)

                    iRow += 1
                    sScourType = FormatNumber(cScour1.CSU_KTotal(i, j), 2)
                    modScour.AddScourDetailsfromFileOpen(iRow - 1, i, sScourType)
                Next j
            End If
        Next i

        'THE ABUTMENT AND PIER COEFFICIENTS ARE STORED ONCE, THEY DO NOT DEPEND ON Q...
        'Left Abutment
        i = 2
        ' Here the first argument picks the row and the second the column, as in the pier block
        ' below; the left abutment fills row 2, columns 1 to 3, with K1, the angle factor and K2.
        ' These do not vary with flow, so they are written once.
        iRow = 1
        sScourType = FormatNumber(cScour1.Froehlich_K1_LA, 2)
        modScour.AddPierCoefficientsfromFileOpen(i, iRow, sScourType)

        i = 2
        iRow = 2
        sScourType = FormatNumber(cScour1.Froehlich_K2_Theta_LA, 2)
        modScour.AddPierCoefficientsfromFileOpen(i, iRow, sScourType)

        i = 2
        iRow = 3
        ' A K2 below 0.1 is shown in scientific notation so it does not round away: with two
        ' decimals 0.004 would read 0.00, while Scientific gives 4.00E-03.
        If cScour1.Froehlich_K2_LA < 0.1 Then
            sScourType = Format(cScour1.Froehlich_K2_LA, "Scientific")
        Else
            sScourType = FormatNumber(cScour1.Froehlich_K2_LA, 2)
        End If
        modScour.AddPierCoefficientsfromFileOpen(i, iRow, sScourType)

        'Right Abutment
        i = 3
        ' The right abutment mirrors the left, in row 3.
        iRow = 1
        sScourType = FormatNumber(cScour1.Froehlich_K1_RA, 2)
        modScour.AddPierCoefficientsfromFileOpen(i, iRow, sScourType)

        i = 3
        iRow = 2
        sScourType = FormatNumber(cScour1.Froehlich_K2_Theta_RA, 2)
        modScour.AddPierCoefficientsfromFileOpen(i, iRow, sScourType)

        i = 3
        iRow = 3
        If cScour1.Froehlich_K2_RA < 0.1 Then
            sScourType = Format(cScour1.Froehlich_K2_RA, "Scientific")
        Else
            sScourType = FormatNumber(cScour1.Froehlich_K2_RA, 2)
        End If
        modScour.AddPierCoefficientsfromFileOpen(i, iRow, sScourType)

        ' Pier rows begin after row 4, and each pier takes six rows.
        iStartRow = 4

        'NOW WE LOOP THROUGH EACH PIER AND ADD THE ASSOCIATED PIER COEFFICIENT ROWS...
        '   THE PIER STATIONS ARE PART OF THE PIER COEFFICIENT HEADER ROW...
        If cScour1.NumPiers(1) > 0 Then
            ' Pier 1 puts its name in row 5, Bottom Elevation in row 6, Laursen with a K1 header
            ' in row 7 and CSU with K1 to K3 headers in row 9; rows 8 and 10 are left for values,
            ' and pier 2 starts at row 11.
            iRow = iStartRow
            For j = 1 To cScour1.NumPiers(1)
                k = 0
                iRow += 1
                sScourType = "Pier-" & j & " Station:" & FormatNumber(cScour1.Piers_Station(j), 2)
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                iRow += 1
                sScourType = "Bottom Elevation"
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                iRow += 1
                sScourType = "Laursen"
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                k = 1
                sScourType = "K1"
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                iRow += 1
                iRow += 1
                k = 0
                sScourType = "CSU"
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                k = 1
                sScourType = "K1"
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                k = 2
                sScourType = "K2"
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                k = 3
                sScourType = "K3"
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                iRow += 1
            Next j

            ' Values follow the labels: pier 1 writes its bottom elevation beside its label in row
            ' 6, the Laursen K in row 8 under the K1 header, and the CSU K1 to K3 in row 10 under
            ' their headers. iRow ends at 10, so pier 2 writes its elevation in row 12.
            iRow = iStartRow
            For j = 1 To cScour1.NumPiers(1)
                k = 1
                iRow += 1
                iRow += 1
                sScourType = FormatNumber(cScour1.Pier_Bottom_Elev(j), 2)
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                iRow += 1
                k = 1
                iRow += 1
                sScourType = FormatNumber(cScour1.Laursen_Pier_K(j), 2)
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                iRow += 1
                iRow += 1
                k = 1
                sScourType = FormatNumber(cScour1.CSU_K1(j), 2)
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
                k = 2
                sScourType = FormatNumber(cScour1.CSU_K2(j), 2)
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)

                k = 3
                sScourType = FormatNumber(cScour1.CSU_K3(j), 2)
                modScour.AddPierCoefficientsfromFileOpen(iRow, k, sScourType)
            Next j
        End If
    End Sub
    ''' <summary>
    ''' Returns True when a clear-water run cannot go ahead because of D50, after bringing up the
    ''' soil form and showing why; live-bed returns False without reading D50. bError starts True,
    ''' so each early Return reports an error.
    ''' </summary>
    Public Function ClearWaterD50Error() As Boolean
        'THE D50 IS ONLY REQUIRED BY THE CONTRACTION SCOUR
        '   IF WE ARE CALLING FOR CLEAR WATER...

        Dim bError As Boolean
        bError = True
        'LIVE BED IS BY DEFAULT SO WE BYPASS
        '   THE D50 CHECK IF WE ARE LIVE BED...
        If rbContractionMethod0.Checked = True Then
            bError = False
            Return bError
        End If
        Dim sD50val As String = ""
        Dim dD50 As Double

        sD50val = Trim(frmSoilD50_1.txtD50.Text & "")
        If sD50val = "" Then
            frmMain.ShowTheSoilD50Form()
            MsgBox("For Clear Water Contraction you must enter a D50.")
            Return bError
        End If

        If Not IsNumeric(sD50val) Then
            frmMain.ShowTheSoilD50Form()
            MsgBox("The value entered for D50 can not be evaluated as a number, please re-enter.")
            Return bError

        End If

        ' IsNumeric has already passed, so the implicit conversion allowed by Option Strict Off
        ' succeeds; a D50 of 0 or -0.2 is then rejected.
        dD50 = sD50val
        If dD50 <= 0 Then
            frmMain.ShowTheSoilD50Form()
            MsgBox("The D50 value must be >0.")
            Return bError

        End If
        bError = False
        Return bError
    End Function
    ''' <summary>
    ''' Collects the return period and Q of each row marked Use that has a nonblank Q, into 1-based
    ''' arrays with slot 0 left at its default. bIsError starts True and is cleared only at the end,
    ''' so every early Exit Sub reports an error with sErrMsg set. Used rows with Q 500, blank and
    ''' 1200 give dQValues = {0, 500, 1200} and two return periods.
    ''' </summary>
    Public Sub GetQRPValues(ByRef dQValues() As Double, _
                                ByRef sRPs() As String, _
                                ByRef bIsError As Boolean, _
                                ByRef sErrMsg As String)
        'THIS DEALS WITH POSSIBILITY THAT NO Q VALUES ARE GIVEN
        bIsError = True
        sErrMsg = ""
        Dim dQ As Double
        Dim iRow As Integer = 0
        Dim iCount As Integer = 0
        Dim j As Integer
        Dim sQ As String = ""
        dQ = 0
        Dim sQOverRPRate() As String
        Dim cQFound As String = ""
        Dim bUse As Boolean = False

        iCount = 0
        ' Each array starts with just slot 0, so UBound is 0 when no usable row is found.
        ReDim dQValues(iCount) 'NO Q VALUES FOUND AS YET...
        ReDim sRPs(iCount)
        ReDim sQOverRPRate(iCount)
        ReDim sQOverRPRate(1)
        j = 0

        'WE GRAB ALL THE Q/RP INPUT VALUES
        For Each dr As DataRow In modScour.ScourDesignQsDT.Rows
            ' iRow counts every row, used or not, so the messages give the row's 1-based position
            ' in the table.
            iRow = iRow + 1
            bUse = dr.Item("Use")
            If bUse = True Then
                sQ = dr.Item("Q").ToString.Trim
                ' A used row with a blank Q is passed over without a message.
                If sQ <> "" Then
                    If Not IsNumeric(sQ) Then
                        sErrMsg = "The ""Design Q"" value in row " & iRow & " can not be evaluated as a number. Please re-enter."
                        Exit Sub
                    End If
                    dQ = sQ
                    If dQ <= 0 Then
                        sErrMsg = "The ""Design Q"" value in row " & iRow & " is <=0. Q values must be > 0."
                        Exit Sub
                    End If
                    ' The arrays grow by one slot per accepted row with ReDim Preserve, keeping
                    ' the values already stored.
                    iCount = iCount + 1

                    'WE ALSO NEED THE RP OF THE ROW...
                    ReDim Preserve dQValues(iCount)
                    ReDim Preserve sRPs(iCount)
                    ReDim Preserve sQOverRPRate(iCount)
                    dQValues(iCount) = dQ
                    sRPs(iCount) = dr.Item("Return Period").ToString.Trim
                    sQOverRPRate(iCount) = sQ
                End If
            End If
        Next dr

        ' A grid with no usable Q is still an error, even though no single row was rejected.
        If iCount < 1 Then
            sErrMsg = "No ""Design Q"" values have been entered or selected to Use."
            Exit Sub
        End If

        bIsError = False
    End Sub

    ''' <summary>
    ''' Checks the active-flow percent box: blank, non-numeric, below 50 or above 100 shows a
    ''' message and returns True. The bounds are inclusive, so 50 and 100 pass while 49.9 and 100.5
    ''' fail.
    ''' </summary>
    Public Function FroehlichAbutPercentError() As Boolean
        'THE FROEHLICH PARAMETER:
        '   Active Flow % for Effective Length:
        '       RANGE= 50 to 100
        '       AMOUNT= 75%
        Dim bError As Boolean
        bError = True
        Dim sPercVal As String = Trim(txtFrohlichActiveFlowPercent.Text & "")
        Dim dPercVal As Double

        If sPercVal = "" Then
            MsgBox("You must enter a value for 'Froehlich Abutment Scour: Active Flow % for Effective Length'.")
            Return bError
        End If

        If Not IsNumeric(sPercVal) Then
            MsgBox("The value entered for 'Froehlich Abutment Scour: Active Flow % for Effective Length' can not be evaluated as a number, please re-enter.")
            Return bError

        End If

        dPercVal = sPercVal
        If dPercVal < 50 Then
            MsgBox("The value for 'Froehlich Abutment Scour: Active Flow % for Effective Length' must be >= 50.")
            Return bError
        End If
        If dPercVal > 100 Then
            MsgBox("The value for 'Froehlich Abutment Scour: Active Flow % for Effective Length' must be <= 100.")
            Return bError
        End If
        bError = False
        Return bError
    End Function

    ''' <summary>
    ''' Opens the print selection modally, flagged as coming from the no-overtopping form, and
    ''' disposes it once it closes.
    ''' </summary>
    Private Sub btnPrintTheResults_Click(sender As Object, e As EventArgs) Handles btnPrintTheResults.Click
        Dim frmPrintSelect As New frmScourPrintItemSelect
        frmPrintSelect.CalledFromNoOT = True
        frmPrintSelect.ShowDialog()
        frmPrintSelect.Dispose()
    End Sub

    ''' <summary>
    ''' Reruns the scour calculation for only the design flow in the selected column of the summary
    ''' grid and hands the result to the plot form. It repeats the compute handler's input gathering
    ''' and checks but skips the Q grid and writes no tables.
    ''' </summary>
    Private Sub btnScourPlot_Click(sender As Object, e As EventArgs) Handles btnScourPlot.Click
        frmScourPlot1.Hide()
        If ClearWaterD50Error() = True Then Exit Sub

        'We place this check here to protect us from users pressing the Plot button if no Computed data 
        'exists. The ScourSummaryResultsDT Table is created when the Compute button is pressed...
        'So the existence of the 2nd column in the table makes sure that Compute has been pressed
        'and data exists...
        If modScour.ScourSummaryResultsDT.Columns.Count < 2 Then
            Exit Sub
        End If

        'We also protect for when no cell of the results has been selected
        If dgScourSummaryResults.SelectedCells.Count < 1 Then
            Exit Sub
        End If

        Dim bError As Boolean
        Dim RiverValley As cBridgeRiverValley
        Dim cXSectionBridge As cBridgeXSection
        Dim RowToPlot As Integer = -1
        Dim i, j, k, iStartRow As Integer
        Dim cScour1 As cScour
        Dim bridgeXSectionCenterLine() As String
        Dim sErrMsg, sSoilClass, sD50, sD95, sRP As String
        Dim sGridSelect As String = ""

        sRP = ""
        bError = False
        sErrMsg = ""
        i = 0
        Dim iIndex As Integer
        Dim xSectionData As cXSectionData
        'Find the column of the first selected cell past the column of row names
        For i = 0 To dgScourSummaryResults.SelectedCells.Count - 1
            ' Column 0 holds row names, so only cells in a flow column count; the first such cell
            ' in SelectedCells order decides, and RowToPlot holds its column index.
            If dgScourSummaryResults.SelectedCells(i).ColumnIndex > 0 Then
                RowToPlot = dgScourSummaryResults.SelectedCells(i).ColumnIndex
                Exit For
            End If
        Next
        If RowToPlot < 0 Then
            MessageBox.Show("Click a cell in the column for the results you want to plot.")
            Exit Sub
        End If
        'Row 0 of the column holds the return period and row 1 holds the Q
        sRP = dgScourSummaryResults.Item(RowToPlot, 1).Value.ToString.Trim()
        ' sGridSelect takes row 0 (return period) and sRP row 1 (Q). That Q was written with
        ' FormatNumber and no decimals, so it is a rounded whole number and may carry group
        ' separators such as 1,200; CDbl reads it back under the current culture.
        sGridSelect = dgScourSummaryResults.Item(RowToPlot, 0).Value.ToString.Trim()
        If Not IsNumeric(sRP) Then
            MessageBox.Show("Q value in the column selected cannot be evaluated as a number.")
            Exit Sub
        End If

        'THE FROEHLICH PARAMETER:
        '   Active Flow % for Effective Length:
        '       RANGE= 50 to 100
        '       AMOUNT= 75%
        If FroehlichAbutPercentError() = True Then Exit Sub

        j = 0
        k = 0
        iStartRow = 0
        iIndex = 0

        ' The new cScour holds only the selected flow, with the same Froehlich percent check
        ' applied as in the compute handler.
        cScour1 = New cScour
        cScour1.FroelichAbutmentLengthPercent = Trim(txtFrohlichActiveFlowPercent.Text & "")
        'Only the design Q of the selected column is run
        cScour1.AddDesignQ(sGridSelect, CDbl(sRP), CDbl(sRP), 0, 0, 0)

        cScour1.AngleOfAttack = frmBridgePiers1.cmboAngleOfAttack.Items.Item(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        Piers.AngleOfAttackDeg = frmBridgePiers1.cmboAngleOfAttack.Items.Item(frmBridgePiers1.cmboAngleOfAttack.SelectedIndex)
        If Piers.PierLengthsAreMissing Then
            frmMain.ShowTheBridgePiersForm()
            sErrMsg = "The Angle of Attack for Piers is greater than 0. You must enter the Pier Lengths (must be greater than 0)."
            MsgBox(sErrMsg)
            Exit Sub
        End If

        'THIS COLLECTS THE VALLEY XSECTION DATA FROM THE FORM DATAGRID...
        xSectionData = New cXSectionData
        xSectionData.GetDataFromGrid(TWDataTable, _
                                     frmValleyCrossSection1.txtChannelSlope.Text.Trim, _
                                     frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, _
                                     frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        xSectionData.CheckData(bError, sErrMsg)

        If bError = True Then
            frmMain.ShowTheValleyCrossSection()
            MessageBox.Show(sErrMsg)
            'Clean up
            xSectionData = Nothing
            cScour1 = Nothing

            Exit Sub
        End If
        xSectionData.ProcessRawData()

        cScour1.ValleyXSection = xSectionData

        'COLLECT THE BRIDGE CROSS SECTION AND THE DECK ABUTMENT STATIONS AND ELEVATIONS...
        cXSectionBridge = New cBridgeXSection
        ' Four slots for the deck centerline values, in the same order as in the compute handler.
        ReDim bridgeXSectionCenterLine(3)

        bridgeXSectionCenterLine(0) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text)
        bridgeXSectionCenterLine(1) = Trim(frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text)
        bridgeXSectionCenterLine(2) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text)
        bridgeXSectionCenterLine(3) = Trim(frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text)

        cXSectionBridge.GetDataFromGrid(BridgeCrossSectionDataTable, bridgeXSectionCenterLine)

        cXSectionBridge.AbutmentType = 0
        If frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex > -1 Then
            cXSectionBridge.AbutmentType = frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex + 1
        End If

        cXSectionBridge.LowStructureElevation = Trim(frmBridgeCrossSection1.txtLowStructureElevation.Text)
        cXSectionBridge.CheckData(bError, sErrMsg)
        If bError = True Then
            frmMain.ShowTheBridgeCrossSectionForm()
            MsgBox(sErrMsg)

            'Clean up
            cXSectionBridge = Nothing
            xSectionData = Nothing
            cScour1 = Nothing

            Exit Sub
        End If
        cXSectionBridge.ProcessRawData()

        cScour1.BridgeXSection = cXSectionBridge

        'THEN THE SKEW ANGLE FOR THE ENTIRE BRIDGE
        cScour1.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        cScour1.SkewDataCheck(bError, sErrMsg)
        If bError = True Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)

            'Clean up
            cXSectionBridge = Nothing
            xSectionData = Nothing
            cScour1 = Nothing

            Exit Sub
        End If

        'WE NEED TO ADDRESS THE D50 FOR LATER USE BY THE CONTRACTION SCOUR
        '   PROCEDURES THAT REQUIRE D50...
        cScour1.D50 = Trim(frmSoilD50_1.txtD50.Text & "")
        cScour1.D95 = Trim(frmSoilD50_1.txtD95.Text & "")
        sSoilClass = ""
        sSoilClass = frmSoilD50_1.txtSoilClass.Text.Trim
        sD50 = ""
        sD95 = ""
        sD50 = frmSoilD50_1.txtD50.Text.Trim
        sD95 = frmSoilD50_1.txtD95.Text.Trim

        cScour1.D50 = sD50
        cScour1.D95 = sD95

        'WE ALSO NEED TO PASS THE LIVE BED OR CLEAR WATER TO THE SCOUR CALC...
        If rbContractionMethod0.Checked = True Then
            cScour1.LiveBed = True
        Else
            cScour1.LiveBed = False
        End If

        RiverValley = New cBridgeRiverValley
        RiverValley.BridgeRiverSkew = Trim(frmBridgeRiverValley1.txtBridgeRiverAngle.Text)
        RiverValley.AlignBridgeStation = Trim(frmBridgeRiverValley1.txtChannelStation0.Text)
        RiverValley.AlignValleyStation = Trim(frmBridgeRiverValley1.txtChannelStation1.Text)
        RiverValley.ElevOffSet = Trim(frmBridgeRiverValley1.txtElevAdjustment.Text)
        RiverValley.BridgeDatum = Trim(frmBridgeRiverValley1.txtDatum0.Text)
        RiverValley.ValleyDatum = Trim(frmBridgeRiverValley1.txtDatum1.Text)
        RiverValley.ValleyToBridgeSlope = xSectionData.ChannelSlope
        RiverValley.ValleyToBridgeDistance = Trim(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)
        RiverValley.DataCheck(bError, sErrMsg)
        If bError = True Then
            frmMain.ShowTheBridgeRiverValleyRelationshipForm()
            MsgBox(sErrMsg)
            'Clean up
            cXSectionBridge = Nothing
            xSectionData = Nothing
            RiverValley = Nothing
            cScour1 = Nothing

            Exit Sub
        End If
        'Update elevation adjust value in case user forget to press tab after entering
        frmBridgeRiverValley1.txtElevAdjustment.Text = FormatNumber(RiverValley.ElevOffSetValue, 3)
        cScour1.BridgeRiverValley = RiverValley

        'No overtopping
        cScour1.ScourWithOverTopping = False
        ' Overtopping stays off so the plotted results match the no-overtopping summary the column
        ' came from.
        cScour1.ComputeScour()

        '===================================================
        '   START OF SCOUR PLOT INITIALIZE
        '===================================================

        ScourPlotData = New cScourPlot
        ' The plot receives the computed run, the bridge section, the shared Piers object and the
        ' abutment plot elevations as typed, with piers drawn and output going to the screen;
        ' PicBox is the panel it draws on.
        ScourPlotData.mcScour = cScour1
        ScourPlotData.xdata = cXSectionBridge
        ScourPlotData.cPiers = Piers
        ScourPlotData.msLeftAbutPlotElev = frmBridgeCrossSection1.txtScourPlotLeftAbutElev.Text.Trim
        ScourPlotData.msRightAbutPlotElev = frmBridgeCrossSection1.txtScourPlotRightAbutElev.Text.Trim
        ScourPlotData.bPlotPiers = True
        ScourPlotData.mbToPrinter = False
        ScourPlotData.PicBox = frmScourPlot1.Panel1
        ' The data is assigned before the panel is refreshed, so the repaint uses this run.
        frmScourPlot1.ScourPlotData = ScourPlotData
        frmScourPlot1.Panel1.Refresh()

        frmScourPlot1.SetOTLabel(False)
        ShowAForm(frmScourPlot1)
        ' The missing-abutment-elevation flag is reset for each new plot before Timer1 is enabled.
        frmScourPlot1.CheckedMissingAbutmentElevation = False
        frmScourPlot1.Timer1.Enabled = True
    End Sub
    ''' <summary>
    ''' Opens the copy dialog only when NoValidDesignQs finds usable design flows; otherwise its
    ''' message is shown. The dialog is set to copy into the scour grid and is disposed after it
    ''' closes.
    ''' </summary>
    Private Sub btnCopyDesignQs_Click(sender As Object, e As EventArgs) Handles btnCopyDesignQs.Click
        Dim frmDesignQsCopyTo As frmCopyDesignQsTo
        Dim sMsg As String = ""
        If NoValidDesignQs(sMsg) Then
            MessageBox.Show(sMsg)
            Exit Sub
        End If
        frmDesignQsCopyTo = New frmCopyDesignQsTo
        frmDesignQsCopyTo.Left = 100
        frmDesignQsCopyTo.Top = 100
        frmDesignQsCopyTo.WhichToCopyTo = CopyDesignQsTo.Scour
        frmDesignQsCopyTo.ShowDialog()
        frmDesignQsCopyTo.Dispose()

    End Sub
    ''' <summary>
    ''' Places the form near the top left and sizes it to the main panel less equal margins; a panel
    ''' 800 high gives a form height of 780.
    ''' </summary>
    Private Sub frmScour_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Left = 10
        Me.Top = 10
        Me.Height = frmMain.Panel1.Height - 2 * Me.Top
    End Sub
End Class
