''' <summary>
''' Splits each design discharge of a computed backwater object between the bridge opening and flow
''' over the left and right road-grade profiles, then reports the overtopping elevation and depths.
''' For each discharge, ComputeBWOT3 gets a backwater height at a trial bridge discharge, turns that
''' head above the bridge stage into weir flow on each side, and searches for the bridge discharge
''' where the total minus the weir flow matches the trial. The backwater object must already have
''' run ComputeBackWaters, and both road-grade profiles must be assigned, because every branch reads
''' them.
''' </summary>
Public Class cBackwaterOT

    ''' <summary>
    ''' One entry per design discharge, at indices 1 to NumBWs, rebuilt on each ComputeBWOT3 call.
    ''' </summary>
    Private mOT() As OverFlowType

    Private BW As cBackWater
    Private RG_L As cRoadGradeProfile
    Private RG_R As cRoadGradeProfile

    Private Structure OverFlowType
        Dim dQBridge As Double
        Dim dQOT_L As Double
        Dim dQOT_R As Double
        Dim dQOT As Double
        Dim dOTElev As Double
        Dim dOTMaxDepth_L As Double
        Dim dOTMaxDepth_R As Double
        Dim dOTMaxDepth As Double
    End Structure

    Public Property Backwater() As cBackWater
        Get
            Backwater = BW
        End Get
        Set(ByVal Value As cBackWater)
            BW = Value
        End Set
    End Property
    Public Property RoadGradeL() As cRoadGradeProfile
        Get
            RoadGradeL = RG_L
        End Get
        Set(ByVal Value As cRoadGradeProfile)
            RG_L = Value
        End Set
    End Property
    Public Property RoadGradeR() As cRoadGradeProfile
        Get
            RoadGradeR = RG_R
        End Get
        Set(ByVal Value As cRoadGradeProfile)
            RG_R = Value
        End Set
    End Property

    Public Sub ComputeBWOT3()
        Dim dFactor As Double
        Dim dQ2, dQBR, dQBridge, dQOverTopTotal As Double
        Dim dQlow, dQhigh As Double
        Dim dQOverTopMax As Double
        Dim dQOT_L, dQWeir As Double
        Dim dQOT_R As Double
        Dim ysmallest_L, ysmallest_R As Double
        Dim i As Integer
        Dim Niterations As Integer
        Dim dXBridgeQ() As Double
        Dim iNumBWs As Integer

        Niterations = 4
        ReDim dXBridgeQ(Niterations)
        dXBridgeQ(1) = 500
        dXBridgeQ(2) = 100
        dXBridgeQ(3) = 10
        dXBridgeQ(4) = 1

        iNumBWs = BW.NumBWs
        ReDim mOT(iNumBWs)

        If RG_L.ThereIsData Then
            ysmallest_L = RG_L.Ymin
        Else
            ysmallest_L = 1.0E+12
        End If
        If RG_R.ThereIsData Then
            ysmallest_R = RG_R.Ymin
        Else
            ysmallest_R = 1.0E+12
        End If

        For i = 1 To iNumBWs

            ' A discharge of 200 or less goes entirely through the bridge, with no weir check.
            If BW.BW_Q(i) <= 200 Then
                mOT(i).dQBridge = BW.BW_Q(i)
                dQOT_L = 0
                dQOT_R = 0
                BW.ComputeBackWaterForOverTopping(i, mOT(i).dQBridge)
            Else
                ' The first trial passes all but 2 of the discharge through the bridge. The
                ' resulting backwater height is the head added to the bridge stage for the weir
                ' lookups.
                dQ2 = BW.BW_Q(i) - 2
                BW.ComputeBackWaterForOverTopping(i, dQ2)
                dQWeir = BW.BWOT_Hbw(i)

                dQOT_L = 0
                If RG_L.ThereIsData Then
                    RG_L.FindQWeirGivenWS(BW.BW_BridgeStage(i) + dQWeir, BW.BW_BridgeStage(i), dQOT_L)
                    ' Weir flow from each profile is tripled, then capped at Qa on the left and at
                    ' Qc on the right.
                    dQOT_L = 3 * dQOT_L
                    If dQOT_L > BW.BW_Qa(i) Then dQOT_L = BW.BW_Qa(i)
                End If

                dQOT_R = 0
                If RG_R.ThereIsData Then
                    RG_R.FindQWeirGivenWS(BW.BW_BridgeStage(i) + dQWeir, BW.BW_BridgeStage(i), dQOT_R)
                    dQOT_R = 3 * dQOT_R
                    If dQOT_R > BW.BW_Qc(i) Then dQOT_R = BW.BW_Qc(i)
                End If

                'down below, did the 3Q/Lsub tan(theta) calculations of how much discharge is over the weir
                'here, we are determining if QOverTop = 0
                ' also if Q is less than five, there is nothing to check so q over top type to 0
                If dQOT_L + dQOT_R <= 5 Then
                    mOT(i).dQBridge = BW.BW_Q(i)
                    dQOT_L = 0
                    dQOT_R = 0
                    BW.ComputeBackWaterForOverTopping(i, mOT(i).dQBridge) 'computes the M value
                Else 'Q is overtopping
                    ' Bisects the bridge discharge between Qb and the total minus 1; a trial is
                    ' too low when the total minus its weir flow exceeds it. For example, a total
                    ' of 10000 with Qb 6000 starts at 7999.5, and 1500 of weir flow gives 8500, so
                    ' the lower bound rises.
                    dQlow = BW.BW_Qb(i)
                    dQhigh = BW.BW_Q(i) - 1

                    ' Stops once the bounds are within 1 of each other or a trial matches exactly.
                    Do While dQhigh - dQlow > 1
                        dQBridge = (dQlow + dQhigh) / 2

                        Call GetCalcBridgeQ(i, dQBridge, dQOT_L, dQOT_R, dQBR) 'qR equals QTotol minus qt and q_cent which is overtop
                        If dQBR > dQBridge Then
                            dQlow = dQBridge
                        Else
                            'the QBridge is too big
                            dQhigh = dQBridge
                        End If
                        If dQBR = dQBridge Then Exit Do
                    Loop 'so now, dqbridge should be equal to Q_Bridge Calculated with M taken into account for out of channel stuff

                    'compute back water given q overtop
                    Call GetCalcBridgeQ(i, dQhigh, dQOT_L, dQOT_R, dQOverTopMax)

                End If
            End If

            ' The last GetCalcBridgeQ call, made at the upper bound, left that value in the
            ' backwater object's overtopping record, so it becomes the bridge discharge. In the
            ' other branches this is the full discharge.
            mOT(i).dQBridge = BW.BWOT_QBridge(i)
            dQOverTopTotal = BW.BW_Q(i) - mOT(i).dQBridge
            ' When the weir estimates exceed what is left after the bridge, both sides are scaled
            ' by one factor. For example, 2000 left over with estimates of 1500 and 1000 gives a
            ' factor of 0.8, so 1200 and 800.
            If (dQOT_L + dQOT_R > dQOverTopTotal) Then
                If dQOT_L + dQOT_R > 0 Then
                    dFactor = dQOverTopTotal / (dQOT_L + dQOT_R)
                    dQOT_L = dQOT_L * dFactor
                    dQOT_R = dQOT_R * dFactor
                End If
            End If

            ' The overtopping elevation is the bridge stage plus the last backwater height
            ' computed for this index.
            mOT(i).dOTElev = BW.BW_BridgeStage(i) + BW.BWOT_Hbw(i)

            mOT(i).dQOT_L = dQOT_L
            mOT(i).dQOT_R = dQOT_R
            mOT(i).dQOT = dQOT_L + dQOT_R

            ' Depth is measured from the profile's lowest point and is zeroed for a side with no
            ' data or no flow. The larger of the two sides becomes the overall depth.
            If RG_L.ThereIsData Then
                mOT(i).dOTMaxDepth_L = mOT(i).dOTElev - RG_L.Ymin
                If dQOT_L <= 0 Then mOT(i).dOTMaxDepth_L = 0
            Else
                mOT(i).dOTMaxDepth_L = 0
            End If

            If RG_R.ThereIsData Then
                mOT(i).dOTMaxDepth_R = mOT(i).dOTElev - RG_R.Ymin
                If dQOT_R <= 0 Then mOT(i).dOTMaxDepth_R = 0
            Else
                mOT(i).dOTMaxDepth_R = 0
            End If

            mOT(i).dOTMaxDepth = mOT(i).dOTMaxDepth_L
            If mOT(i).dOTMaxDepth_R > mOT(i).dOTMaxDepth Then mOT(i).dOTMaxDepth = mOT(i).dOTMaxDepth_R
        Next i
    End Sub
    ''' <summary>
    ''' All arguments are ByRef, and OT_L, OT_R and CalcBridgeQ are outputs. As a side effect, the
    ''' backwater object's overtopping record for i is overwritten with the results for BridgeQ.
    ''' </summary>
    Public Sub GetCalcBridgeQ(ByRef i As Integer, ByRef BridgeQ As Double, ByRef OT_L As Double, ByRef OT_R As Double, ByRef CalcBridgeQ As Double)

        Dim dQWeir As Double

        BW.ComputeBackWaterForOverTopping(i, BridgeQ)
        dQWeir = BW.BWOT_Hbw(i)


        OT_L = 0
        If RG_L.ThereIsData Then
            RG_L.FindQWeirGivenWS(BW.BW_BridgeStage(i) + dQWeir, BW.BW_BridgeStage(i), OT_L)
            OT_L = 3 * OT_L
            If OT_L > BW.BW_Qa(i) Then OT_L = BW.BW_Qa(i)
        End If

        OT_R = 0
        If RG_R.ThereIsData Then
            RG_R.FindQWeirGivenWS(BW.BW_BridgeStage(i) + dQWeir, BW.BW_BridgeStage(i), OT_R)
            OT_R = 3 * OT_R
            If OT_R > BW.BW_Qc(i) Then OT_R = BW.BW_Qc(i)
        End If

        CalcBridgeQ = BW.BW_Q(i) - OT_L - OT_R

    End Sub


    Public Function BWOT_QBridge(ByVal i As Integer) As Double
        BWOT_QBridge = mOT(i).dQBridge
    End Function
    Public Function BWOT_QOT(ByVal i As Integer) As Double
        BWOT_QOT = mOT(i).dQOT
    End Function
    Public Function BWOT_QOT_L(ByVal i As Integer) As Double
        BWOT_QOT_L = mOT(i).dQOT_L
    End Function
    Public Function BWOT_QOT_R(ByVal i As Integer) As Double
        BWOT_QOT_R = mOT(i).dQOT_R
    End Function
    Public Function BWOT_OTElev(ByVal i As Integer) As Double
        BWOT_OTElev = mOT(i).dOTElev
    End Function
    Public Function BWOT_OTMaxDepth(ByVal i As Integer) As Double
        BWOT_OTMaxDepth = mOT(i).dOTMaxDepth
    End Function
    Public Function BWOT_OTMaxDepth_L(ByVal i As Integer) As Double
        BWOT_OTMaxDepth_L = mOT(i).dOTMaxDepth_L
    End Function
    Public Function BWOT_OTMaxDepth_R(ByVal i As Integer) As Double
        BWOT_OTMaxDepth_R = mOT(i).dOTMaxDepth_R
    End Function

End Class
