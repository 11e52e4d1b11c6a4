Module modBridgeRiverValley


    Public Sub ResetBridgeRiverValleyFormOnFileNewOrFileOpen()
        frmBridgeRiverValley1.HasSkewPlot = False
        frmBridgeRiverValley1.PanelBridgeRiverPlot.Refresh()
        frmBridgeRiverValley1.txtBridgeRiverAngle.Text = ""
        frmBridgeRiverValley1.txtChannelStation0.Text = ""
        frmBridgeRiverValley1.txtChannelStation1.Text = ""
        frmBridgeRiverValley1.txtElevAdjustment.Text = ""
        frmBridgeRiverValley1.txtDatum0.Text = ""
        frmBridgeRiverValley1.txtDatum1.Text = ""
        frmBridgeRiverValley1.txtValleyToBridgeDistance.Text = ""
        frmBridgeRiverValley1.lblCopyChannelSlope.Text = ""
    End Sub
    ''' <summary>
    ''' Elevation adjustment = channel slope × distance, shown to three decimals. Slope 0.002 and
    ''' distance 150 give "0.300". If either input is not numeric, the result box stays blank.
    ''' </summary>
    Public Sub UpdateforValleyChannelSlopeChange()
        '=================
        'get the Valley channels's channel slope and set it as the bridge's channelslope
        'elevation difference = ValleyChannelslope (m/m) * length (m) where the length is the distance from the 
        'center of the highway deck to the most upstream section of the bridge
        'They will add a note that states that the change in elevation will merely be
        'bridge elevation 1 = bridge elevation 0 +/- difference. 
        'The +/- depends on which end of the bridge is high.
        '=================
        Dim dElevDifference As Double
        Dim ChannelSlope As String = ""
        Dim DistanceDIVbridgeLENGTH As String = ""
        ' Cleared first so a stale result does not remain when an input fails the checks below.
        frmBridgeRiverValley1.txtElevAdjustment.Text = ""
        'Get data from form and check it
        ChannelSlope = frmValleyCrossSection1.txtChannelSlope.Text.Trim
        ' The slope is copied to the label before it is checked, so the label shows the text even
        ' when it is not a number.
        frmBridgeRiverValley1.lblCopyChannelSlope.Text = ChannelSlope
        If Not (IsNumeric(ChannelSlope)) Then
            Exit Sub
        Else
            DistanceDIVbridgeLENGTH = frmBridgeRiverValley1.txtValleyToBridgeDistance.Text.Trim
            If Not (IsNumeric(DistanceDIVbridgeLENGTH)) Then
                Exit Sub
            End If
        End If

        'Run calculation
        Dim dChannelSlope As Double = 0
        Dim dDistanceDIVbridgeLENGTH As Double = 0
        dChannelSlope = Convert.ToDouble(ChannelSlope)
        dDistanceDIVbridgeLENGTH = Convert.ToDouble(DistanceDIVbridgeLENGTH)
        dElevDifference = 0
        ' The sign follows the inputs, so a negative slope or distance gives a negative
        ' adjustment.
        dElevDifference = dChannelSlope * dDistanceDIVbridgeLENGTH

        'Send data to the correct parts on the form
        frmBridgeRiverValley1.txtElevAdjustment.Text = dElevDifference.ToString("F3")
    End Sub
End Module
