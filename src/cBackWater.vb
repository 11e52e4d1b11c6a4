''' <summary>
''' Computes bridge backwater for a list of design discharges, keeping one record per discharge in
''' parallel arrays indexed from 1. Callers add discharges with AddDesignQ, assign the valley
''' section, bridge section and bridge-valley objects, then call ComputeBackWaters. That call
''' measures the largest bridge opening area once, then fills each record from a stage, an opening
''' area and velocity, a three-way flow split and a sum of loss coefficients. The overtopping
''' routines reuse a computed record to redo Kb, velocity and backwater for a reduced bridge
''' discharge, storing the results in a second array that the BWOT_ accessors read.
''' </summary>
Public Class cBackWater

    ''' <summary>
    ''' Count of design discharges. Records occupy indices 1 through this value, and index 0 stays
    ''' unused.
    ''' </summary>
    Private mNumBWs As Integer
    ''' <summary>
    ''' Wetted area of the bridge section with water at the low structure elevation.
    ''' ComputeBackWaters sets it, and it caps each record's opening area.
    ''' </summary>
    Private mdMaxAn2 As Double


    ''' <summary>
    ''' A new instance is created on every reset. Its XSection is pointed at the valley section just
    ''' before the records are computed, because the stage lookup in ComputeBackWater depends on it.
    ''' </summary>
    Private WSCalcs As cWSCalcs
    Private ValXSec As cXSectionData
    Private BridgeXSec As cBridgeXSection
    Private BridgeValley As cBridgeRiverValley

    ''' <summary>
    ''' Main per-discharge results. The overtopping array below shares the same indices and reads
    ''' several fields from the matching entry here.
    ''' </summary>
    Private mBackWater() As mBackWaterType
    Private mBackWaterOT() As mBackWaterOTType
    Private Structure mBackWaterType
        Dim sReturnPeriod As String
        Dim dDesignQ As Double
        Dim dValleyStage As Double
        Dim dValleyDepth As Double
        Dim dBridgeStage As Double
        Dim dFreeBoard As Double
        Dim dAn2 As Double
        Dim dAn2Skew As Double
        Dim dVn2 As Double
        Dim dLeftBridgeBStation, dRightBridgeBStation As Double
        Dim dLeftValleyBStation, dRightValleyBStation As Double
        Dim dQa, dQb, dQc, dQcheck As Double
        Dim dM As Double
        Dim dBLength As Double
        Dim dBElev As Double
        Dim dKb, dEccen, dKe As Double
        Dim dAPiers, dJ, dKp As Double
        Dim dSkewDegree, dKs As Double
        Dim dKTotal As Double
        ''' <summary>
        ''' Backwater height, or -1 when the skewed opening area is zero or negative and the
        ''' calculation stops early.
        ''' </summary>
        Dim dHbw As Double
    End Structure
    ''' <summary>
    ''' Results of the latest overtopping call for a discharge. Each call overwrites the entry, so
    ''' it reflects only the last bridge discharge tried.
    ''' </summary>
    Private Structure mBackWaterOTType
        Dim dQOverTop As Double
        Dim dQBridge As Double
        Dim dM As Double
        Dim dKb As Double
        Dim dKTotal As Double
        Dim dVn2 As Double
        Dim dHbw As Double
    End Structure


    Public Sub New()
        ResetClass()
    End Sub

    ''' <summary>
    ''' Drops all records, leaving one unused element at index 0, and detaches the section objects,
    ''' which must be assigned again before computing.
    ''' </summary>
    Public Sub ResetClass()
        mNumBWs = 0
        ReDim mBackWater(mNumBWs)
        ReDim mBackWaterOT(mNumBWs)
        WSCalcs = New cWSCalcs
        ValXSec = Nothing
        BridgeValley = Nothing
        BridgeXSec = Nothing
    End Sub

    ''' <summary>
    ''' Appends a record at index count+1. ReDim Preserve keeps earlier entries and grows the
    ''' overtopping array in step, so the indices of the two arrays stay matched.
    ''' </summary>
    Public Sub AddDesignQ(ByVal sRP As String, ByVal dQ As Double)
        mNumBWs = mNumBWs + 1
        ReDim Preserve mBackWater(0 To mNumBWs)
        ReDim Preserve mBackWaterOT(0 To mNumBWs)
        mBackWater(mNumBWs).sReturnPeriod = sRP
        mBackWater(mNumBWs).dDesignQ = dQ
    End Sub

    Public Property ValleyXSection() As cXSectionData
        Get
            ValleyXSection = ValXSec
        End Get
        Set(ByVal Value As cXSectionData)
            ValXSec = Value
        End Set
    End Property

    Public Property BridgeXSection() As cBridgeXSection
        Get
            BridgeXSection = BridgeXSec
        End Get
        Set(ByVal Value As cBridgeXSection)
            BridgeXSec = Value
        End Set
    End Property

    Public Property BridgeRiverValley() As cBridgeRiverValley
        Get
            BridgeRiverValley = BridgeValley
        End Get
        Set(ByVal Value As cBridgeRiverValley)
            BridgeValley = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills one record in a fixed order, because each step reads values stored by the one before.
    ''' The stage must come before the opening area, the area before the velocity, and the opening
    ''' stations before the flow split and the coefficients.
    ''' </summary>
    Private Sub ComputeBackWater(ByVal lQNum As Integer)
        Dim bErr As Boolean
        Dim sErrorDescription As String

        bErr = False
        sErrorDescription = ""
        Dim dSumQ, dtw, dDischargeofArea As Double
        Dim ldA() As Double
        Dim dAA() As Double
        Dim lP As Integer
        Dim I, J As Integer
        Dim dJ, dPierWS As Double

        ' This routine will calculate the back water given the valley
        ' discharge Q and the bridge opening.
        ' calculate imaagined elevation based on imaginary cross section
        ' and subtract the bridge offset value.
        mBackWater(lQNum).dValleyStage = WSCalcs.GetElevGivenQ(mBackWater(lQNum).dDesignQ, dDischargeofArea, mBackWater(lQNum).dValleyDepth, lP)
        ' Moves the valley stage onto the bridge's datum by adding the elevation offset and the
        ' datum adjustment. Every later bridge-section lookup uses this shifted stage.
        mBackWater(lQNum).dBridgeStage = mBackWater(lQNum).dValleyStage + BridgeValley.ElevOffSetValue + BridgeValley.DatumAdjustment

        ' Positive while the bridge stage is below LowStructureElevationValue, and negative once
        ' it rises above it.
        mBackWater(lQNum).dFreeBoard = BridgeXSec.LowStructureElevationValue - mBackWater(lQNum).dBridgeStage

        ' Compute max wetted area and add it to back water data.
        ' Compute the actual vel and add it to back water

        BridgeXSec.FindWettedAreaGivenWS(mBackWater(lQNum).dBridgeStage, mBackWater(lQNum).dAn2, dtw)
        ' Caps the area at the value found at the low structure elevation, so water above that
        ' level adds no opening area. This relies on ComputeBackWaters having set the cap first.
        If mBackWater(lQNum).dAn2 > mdMaxAn2 Then mBackWater(lQNum).dAn2 = mdMaxAn2

        ' Returns an elevation and the left and right stations bounding the opening at the bridge
        ' stage. These stations set where the valley flow is split below.
        BridgeXSec.FindBLeftRight(mBackWater(lQNum).dBridgeStage, mBackWater(lQNum).dBElev, mBackWater(lQNum).dLeftBridgeBStation, mBackWater(lQNum).dRightBridgeBStation)
        ' Projects the area by the cosine of the skew. For example, an area of 1000 at 30 degrees
        ' gives about 866, and a discharge of 5000 then gives a velocity of about 5.77.
        mBackWater(lQNum).dAn2Skew = mBackWater(lQNum).dAn2 * Math.Cos(BridgeValley.BridgeSkewRadValue)
        ' A zero or negative area would divide by zero. In that case the record is marked with
        ' backwater -1, and the remaining fields keep whatever they held before.
        If mBackWater(lQNum).dAn2Skew > 0 Then
            mBackWater(lQNum).dVn2 = mBackWater(lQNum).dDesignQ / mBackWater(lQNum).dAn2Skew
        Else
            mBackWater(lQNum).dVn2 = 0
            mBackWater(lQNum).dHbw = -1
            Exit Sub
        End If

        ' NOW calculate computer the values
        ' End of bridge opening computation.

        ' Calculating the a, b, c Q.
        ' First calculate the adjusted bridge left and right stations.
        mBackWater(lQNum).dLeftValleyBStation = BridgeValley.AdjustedX(mBackWater(lQNum).dLeftBridgeBStation)
        ' Both bridge stations are mapped into valley coordinates through AdjustedX, so the valley
        ' section can be divided at them.
        mBackWater(lQNum).dRightValleyBStation = BridgeValley.AdjustedX(mBackWater(lQNum).dRightBridgeBStation)

        ' Index 0 of each array is left unused. GetQGivenWS fills slots 1 to 3 with the three
        ' portions stored below as Qa, Qb and Qc, and it also supplies dJ.
        ReDim ldA(0 To 3)
        ReDim dAA(0 To 3)
        ValXSec.GetQGivenWS(mBackWater(lQNum).dValleyStage, mBackWater(lQNum).dLeftValleyBStation, mBackWater(lQNum).dRightValleyBStation, dDischargeofArea, dSumQ, ldA, dJ, dAA)

        ' The check total is rebuilt from the three portions instead of being taken from dSumQ,
        ' and it becomes the denominator of M.
        mBackWater(lQNum).dQcheck = 0
        For I = 1 To 3
            mBackWater(lQNum).dQcheck = mBackWater(lQNum).dQcheck + ldA(I)
        Next I

        mBackWater(lQNum).dQa = ldA(1)
        mBackWater(lQNum).dQb = ldA(2)
        mBackWater(lQNum).dQc = ldA(3)

        ' M is the second portion's share of the total. For example, portions of 500, 4000 and 500
        ' give M = 0.8.
        mBackWater(lQNum).dM = mBackWater(lQNum).dQb / mBackWater(lQNum).dQcheck
        ' Opening width in valley coordinates, passed to GetKb together with the abutment type and
        ' M.
        mBackWater(lQNum).dBLength = mBackWater(lQNum).dRightValleyBStation - mBackWater(lQNum).dLeftValleyBStation
        'dm_Kb, rounds it to nearest .5 for table lookup, then interpolates for final value
        mBackWater(lQNum).dKb = GetKb(BridgeXSec.AbutmentType, mBackWater(lQNum).dM, mBackWater(lQNum).dBLength, bErr, sErrorDescription)
        ' A lookup error is shown in a message box, and the computation carries on with whatever
        ' coefficient came back.
        If bErr Then
            MsgBox(sErrorDescription)
        End If
        ' Calculationg of the eccentricity.
        'dm_edelKe, rounds it to nearest .25 for table lookup, then interpolates for final value
        mBackWater(lQNum).dEccen = Eccentricity(ldA(1), ldA(3))
        ' Ke is selected from the eccentricity (built from only the first and third portions) and
        ' M. It uses the dJ returned by GetQGivenWS, not the pier J stored later.
        mBackWater(lQNum).dKe = GetDelKefromMEccen(mBackWater(lQNum).dEccen, mBackWater(lQNum).dM, dJ, bErr, sErrorDescription)
        If bErr Then
            MsgBox(sErrorDescription)
        End If

        ' Computing the pier quantity.
        Piers.SortAscending()
        ' The shared Piers object is sorted and given this record's skewed area and M. These steps
        ' must stay ahead of ComputeKp.
        Piers.An2 = mBackWater(lQNum).dAn2Skew
        Piers.M = mBackWater(lQNum).dM
        ' Each active pier, visited in sorted order, gets its bottom elevation from the bridge
        ' section at that pier's station.
        For I = 1 To Piers.NumActivePiers
            J = Piers.SortedIndex(I)
            Piers.PierBottomElev(J) = BridgeXSec.ElevFromStation(Piers(J))
        Next I

        'CALCULATE PIER WS.

        dPierWS = mBackWater(lQNum).dBridgeStage
        ' The water surface used for piers is the bridge stage capped at the low structure
        ' elevation.
        If dPierWS > BridgeXSec.LowStructureElevationValue Then dPierWS = BridgeXSec.LowStructureElevationValue

        Piers.ComputeKp(dPierWS, bErr, sErrorDescription)
        If bErr Then
            MsgBox(sErrorDescription)
        End If
        ' APiers, J and Kp are copied out of Piers only after ComputeKp has run.
        mBackWater(lQNum).dAPiers = Piers.APiers
        mBackWater(lQNum).dJ = Piers.J
        mBackWater(lQNum).dKp = Piers.Kp
        ' Delta Ks. Ks = Delta Ks * Delta Kq
        mBackWater(lQNum).dSkewDegree = BridgeValley.BridgeSkewDegreeValue
        ' The absolute skew angle is used, so a skew of -20 degrees gives the same Ks as +20.
        mBackWater(lQNum).dKs = GetDelKsAfromMTheta(Math.Abs(mBackWater(lQNum).dSkewDegree), mBackWater(lQNum).dM, dJ, bErr, sErrorDescription)
        ' Whether or not an error was reported, KTotal is the plain sum Kb+Kp+Ke+Ks, and the
        ' backwater is 1.5 × KTotal × Vn2² / (2 × 32.1726). For example, KTotal 1 and Vn2 4 give
        ' about 0.373.
        If bErr Then
            MsgBox(sErrorDescription)
        End If
        ' K TOTAL
        'SKEW IS IN DEGREES
        mBackWater(lQNum).dKTotal = mBackWater(lQNum).dKb + mBackWater(lQNum).dKp + mBackWater(lQNum).dKe + mBackWater(lQNum).dKs

        ' The back water.
        mBackWater(lQNum).dHbw = 1.5 * mBackWater(lQNum).dKTotal * _
                                 (mBackWater(lQNum).dVn2 * mBackWater(lQNum).dVn2) / (2 * 32.1726)

    End Sub

    ''' <summary>
    ''' Must follow AddDesignQ and the assignment of all three section objects. It points the stage
    ''' calculator at the valley section and sets the area cap before the loop, because every record
    ''' depends on both.
    ''' </summary>
    Public Sub ComputeBackWaters()

        WSCalcs.XSection = ValXSec

        Dim dXS As cBridgeXSection = BridgeXSec
        Dim dTopWidth As Double

        ' The area at the low structure elevation becomes the cap for every record's opening area.
        ' The top width output is not used.
        dXS.FindWettedAreaGivenWS(BridgeXSec.LowStructureElevationValue, mdMaxAn2, dTopWidth)

        Dim I As Integer

        For I = 1 To mNumBWs
            ComputeBackWater(I)
        Next I

    End Sub

    ''' <summary>
    ''' The accessors below take a record index from 1 to NumBWs and return the last computed value.
    ''' Before ComputeBackWaters runs, only the discharge and return period are set.
    ''' </summary>
    Public Function NumBWs() As Integer
        NumBWs = mNumBWs
    End Function

    Public Function BW_Q(ByVal i As Integer) As Double
        BW_Q = mBackWater(i).dDesignQ
    End Function

    Public Function BW_RP(ByVal i As Integer) As String
        BW_RP = mBackWater(i).sReturnPeriod
    End Function

    Public Function BW_ValleyStage(ByVal i As Integer) As Double
        BW_ValleyStage = mBackWater(i).dValleyStage
    End Function

    Public Function BW_ValleyDepth(ByVal i As Integer) As Double
        BW_ValleyDepth = mBackWater(i).dValleyDepth
    End Function

    Public Function BW_BridgeStage(ByVal i As Integer) As Double
        BW_BridgeStage = mBackWater(i).dBridgeStage
    End Function

    Public Function BW_An2(ByVal i As Integer) As Double
        BW_An2 = mBackWater(i).dAn2
    End Function

    Public Function BW_An2Skew(ByVal i As Integer) As Double
        BW_An2Skew = mBackWater(i).dAn2Skew
    End Function

    Public Function BW_Vn2(ByVal i As Integer) As Double
        BW_Vn2 = mBackWater(i).dVn2
    End Function

    Public Function BW_BridgeBElev(ByVal i As Integer) As Double
        BW_BridgeBElev = mBackWater(i).dBElev
    End Function

    Public Function BW_BridgeBLeftStation(ByVal i As Integer) As Double
        BW_BridgeBLeftStation = mBackWater(i).dLeftBridgeBStation
    End Function

    Public Function BW_BridgeBRightStation(ByVal i As Integer) As Double
        BW_BridgeBRightStation = mBackWater(i).dRightBridgeBStation
    End Function

    Public Function BW_ValleyBLeftStation(ByVal i As Integer) As Double
        BW_ValleyBLeftStation = mBackWater(i).dLeftValleyBStation
    End Function

    Public Function BW_ValleyBRightStation(ByVal i As Integer) As Double
        BW_ValleyBRightStation = mBackWater(i).dRightValleyBStation
    End Function

    Public Function BW_BWidth(ByVal i As Integer) As Double
        BW_BWidth = mBackWater(i).dBLength
    End Function

    Public Function BW_Qa(ByVal i As Integer) As Double
        BW_Qa = mBackWater(i).dQa
    End Function

    Public Function BW_Qb(ByVal i As Integer) As Double
        BW_Qb = mBackWater(i).dQb
    End Function

    Public Function BW_Qc(ByVal i As Integer) As Double
        BW_Qc = mBackWater(i).dQc
    End Function

    Public Function BW_Qcheck(ByVal i As Integer) As Double
        BW_Qcheck = mBackWater(i).dQcheck
    End Function

    Public Function BW_M(ByVal i As Integer) As Double
        BW_M = mBackWater(i).dM
    End Function

    Public Function BW_Kb(ByVal i As Integer) As Double
        BW_Kb = mBackWater(i).dKb
    End Function

    Public Function BW_Eccen(ByVal i As Integer) As Double
        BW_Eccen = mBackWater(i).dEccen
    End Function

    Public Function BW_Ke(ByVal i As Integer) As Double
        BW_Ke = mBackWater(i).dKe
    End Function

    Public Function BW_APiers(ByVal i As Integer) As Double
        BW_APiers = mBackWater(i).dAPiers
    End Function

    Public Function BW_J(ByVal i As Integer) As Double
        BW_J = mBackWater(i).dJ
    End Function

    Public Function BW_Kp(ByVal i As Integer) As Double
        BW_Kp = mBackWater(i).dKp
    End Function

    Public Function BW_SkewDegree(ByVal i As Integer) As Double
        BW_SkewDegree = mBackWater(i).dSkewDegree
    End Function

    Public Function BW_Ks(ByVal i As Integer) As Double
        BW_Ks = mBackWater(i).dKs
    End Function

    Public Function BW_KTotal(ByVal i As Integer) As Double
        BW_KTotal = mBackWater(i).dKTotal
    End Function

    Public Function BW_Hbw(ByVal i As Integer) As Double
        BW_Hbw = mBackWater(i).dHbw
    End Function

    Public Function BW_FreeBoard(ByVal i As Integer) As Double
        BW_FreeBoard = mBackWater(i).dFreeBoard
    End Function
    ''' <summary>
    ''' Redoes the bridge part of a computed record for a given overtopping discharge. The bridge
    ''' discharge is the design discharge minus it, floored at 0.0001 so the M division stays
    ''' finite. Kp, Ke, Ks and the skewed area come from the main record, so ComputeBackWaters must
    ''' have run first.
    ''' </summary>
    Public Sub ComputeBackWaterWithOverTop(ByRef lQNum As Integer, ByRef dQOverTop As Double)

        Dim bErr As Boolean = False
        Dim sErrorDescription As String = ""

        mBackWaterOT(lQNum).dQOverTop = dQOverTop
        mBackWaterOT(lQNum).dQBridge = mBackWater(lQNum).dDesignQ - dQOverTop
        If mBackWaterOT(lQNum).dQBridge < 0.0001 Then mBackWaterOT(lQNum).dQBridge = 0.0001

        ' M is recomputed against the reduced bridge discharge and capped at 1. For example, Qb of
        ' 4000 with a bridge discharge of 4500 gives 0.889, but 3000 would give 1.33 and is held
        ' at 1.
        mBackWaterOT(lQNum).dM = mBackWater(lQNum).dQb / mBackWaterOT(lQNum).dQBridge
        If mBackWaterOT(lQNum).dM > 1 Then mBackWaterOT(lQNum).dM = 1
        mBackWaterOT(lQNum).dKb = GetKb(BridgeXSec.AbutmentType, mBackWaterOT(lQNum).dM, mBackWater(lQNum).dBLength, bErr, sErrorDescription)
        If bErr Then
            MsgBox(sErrorDescription)
        End If

        ' Velocity uses the reduced discharge over the same skewed area. The -1 backwater marker
        ' matches the one in the main routine.
        If mBackWater(lQNum).dAn2Skew > 0 Then
            mBackWaterOT(lQNum).dVn2 = mBackWaterOT(lQNum).dQBridge / mBackWater(lQNum).dAn2Skew
        Else
            mBackWaterOT(lQNum).dVn2 = 0
            mBackWaterOT(lQNum).dHbw = -1
            Exit Sub
        End If

        ' K TOTAL
        mBackWaterOT(lQNum).dKTotal = mBackWaterOT(lQNum).dKb + mBackWater(lQNum).dKp + mBackWater(lQNum).dKe + mBackWater(lQNum).dKs

        ' The back water.
        mBackWaterOT(lQNum).dHbw = 1.5 * mBackWaterOT(lQNum).dKTotal * _
                                 (mBackWaterOT(lQNum).dVn2 * mBackWaterOT(lQNum).dVn2) / (2 * 32.1726)

    End Sub

    ''' <summary>
    ''' Works the same way as ComputeBackWaterWithOverTop, except that it is given the bridge
    ''' discharge directly and leaves the stored overtopping discharge unchanged. The overtopping
    ''' search uses it to probe trial bridge discharges.
    ''' </summary>
    Public Sub ComputeBackWaterForOverTopping(ByRef lQNum As Integer, ByRef dQBridge As Double)

        Dim bErr As Boolean = False
        Dim sErrorDescription As String = ""

        mBackWaterOT(lQNum).dQBridge = dQBridge
        If mBackWaterOT(lQNum).dQBridge < 0.0001 Then mBackWaterOT(lQNum).dQBridge = 0.0001

        mBackWaterOT(lQNum).dM = mBackWater(lQNum).dQb / mBackWaterOT(lQNum).dQBridge
        If mBackWaterOT(lQNum).dM > 1 Then mBackWaterOT(lQNum).dM = 1
        mBackWaterOT(lQNum).dKb = GetKb(BridgeXSec.AbutmentType, mBackWaterOT(lQNum).dM, mBackWater(lQNum).dBLength, bErr, sErrorDescription)
        If bErr Then
            MsgBox(sErrorDescription)
        End If

        If mBackWater(lQNum).dAn2Skew > 0 Then
            mBackWaterOT(lQNum).dVn2 = mBackWaterOT(lQNum).dQBridge / mBackWater(lQNum).dAn2Skew
        Else
            mBackWaterOT(lQNum).dVn2 = 0
            mBackWaterOT(lQNum).dHbw = -1
            Exit Sub
        End If

        ' K TOTAL
        mBackWaterOT(lQNum).dKTotal = mBackWaterOT(lQNum).dKb + mBackWater(lQNum).dKp + mBackWater(lQNum).dKe + mBackWater(lQNum).dKs

        ' The back water.
        mBackWaterOT(lQNum).dHbw = 1.5 * mBackWaterOT(lQNum).dKTotal * _
                                 (mBackWaterOT(lQNum).dVn2 * mBackWaterOT(lQNum).dVn2) / (2 * 32.1726)

    End Sub

    ''' <summary>
    ''' These accessors read the most recent overtopping call for the index, which replaces every
    ''' field it reaches.
    ''' </summary>
    Public Function BWOT_Hbw(ByVal i As Integer) As Double
        BWOT_Hbw = mBackWaterOT(i).dHbw
    End Function

    Public Function BWOT_QBridge(ByVal i As Integer) As Double
        BWOT_QBridge = mBackWaterOT(i).dQBridge
    End Function

    Public Function BWOT_Vn2(ByVal i As Integer) As Double
        BWOT_Vn2 = mBackWaterOT(i).dVn2
    End Function

    Public Function BWOT_M(ByVal i As Integer) As Double
        BWOT_M = mBackWaterOT(i).dM
    End Function

    Public Function BWOT_Kb(ByVal i As Integer) As Double
        BWOT_Kb = mBackWaterOT(i).dKb
    End Function

    Public Function BWOT_KTotal(ByVal i As Integer) As Double
        BWOT_KTotal = mBackWaterOT(i).dKTotal
    End Function

End Class
