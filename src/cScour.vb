' Computes bridge scour depths for a list of design floods: contraction scour (live-bed and
' clear-water), abutment scour by the Froehlich and HIRE forms, and pier scour by the Laursen and
' CSU forms. Callers register floods with AddDesignQ and assign the valley section, the bridge
' section and the bridge-valley link. They also set skew, D50/D95, angle of attack and
' effective-length percent, then call ComputeScour. ComputeScour derives the run-wide coefficients
' first. It then runs ComputeValleyFlow, ComputeW1, the main-channel check and the contraction
' routines for each flood in that order, each step reading fields the earlier step stored in that
' flood's record. The many small functions read results back by the same 1-based flood index.
Imports System.Math

Public Class cScour
    ''' <summary>
    ''' When True, bridge velocity for CSU, both contraction equations and the abutment flows use
    ''' dQ_Bridge_OverTop and the per-side overtopping flows instead of the plain bridge discharge
    ''' dQ2; Bridge_Q reports whichever one applies.
    ''' </summary>
    Private mScourWithOverTopping As Boolean

    ''' <summary>
    ''' Set only by DetermineWhetherD50, and only when the D50 text parses to a positive number; it
    ''' gates the live-bed/clear-water velocity check and the CSU K4 decision.
    ''' </summary>
    Private mHasD50Value As Boolean
    Private mHasPiersForScour As Boolean

    ''' <summary>
    ''' Percent as entered text; GetFroehlichAbutEffectiveLengthFactor turns "80" into 0.8, and CDbl
    ''' throws on non-numeric text, so it must be numeric before ComputeScour runs.
    ''' </summary>
    Private mFroelichAbutmentLengthPercent As String
    Private mFroelichAbutmentEffectiveLengthFactor As Double  'true length factor
    Private mHireFactor As Double  'percentage factor for HIRE Equation
    ''' <summary>
    ''' Angle in degrees used by ComputeLarsonPierK for the Laursen K and the CSU K1/K2, and by
    ''' ComputerCSUPierScour2 to decide whether the width-based cap applies.
    ''' </summary>
    Private mAngleOfAttack As Integer
    Private msPierLength As String
    Private mdPierLength As Double
    Private msPierWidth As String
    Private mdPierWidth As Double
    ''' <summary>
    ''' Working value overwritten for every pier in ComputeLarsonPierK and then copied into
    ''' Piers.LaursenPierK for that pier.
    ''' </summary>
    Private mdLarsonPierK As Double
    ''' <summary>
    ''' Reset to False at the start of each ComputeScour and turned on only by ComputeCSUPierKs when
    ''' both grain sizes are coarse enough.
    ''' </summary>
    Private mComputeCSUK4 As Boolean

    Private mbLiveBed As Boolean

    ''' <summary>
    ''' D50 as entered, in inches: DetermineWhetherD50 multiplies it by 25.4 for millimetres and
    ''' divides it by 12 for feet.
    ''' </summary>
    Private msD50 As String
    Private mdD50 As Double
    Private mdD50mm As Double
    Private mdD50ft As Double

    ''' <summary>
    ''' D95 as entered, in inches, parsed only inside ComputeCSUPierKs; mdD95ft is filled only when
    ''' K4 is enabled.
    ''' </summary>
    Private msD95 As String

    Private mdD95 As Double
    Private mdD95mm As Double
    Private mdD95ft As Double

    ''' <summary>
    ''' Rebuilt by ResetClass and pointed at ValXSec at the start of ComputeScour; ComputeValleyFlow
    ''' uses it to find the valley stage and depth for each design flow.
    ''' </summary>
    Private WSCalcs As cWSCalcs

    Private ValXSec As cXSectionData
    Private BridgeXSec As cBridgeXSection
    Private mBridgeRiverSkew As String
    ''' <summary>
    ''' Filled by SkewDataCheck from the BridgeRiverSkew text; until that check succeeds both degree
    ''' and radian values stay 0, so the cosine projections in ComputeValleyFlow use a factor of 1.
    ''' </summary>
    Private mdBridgeSkewDegree As Double
    Private mdBridgeSkewRad As Double  'bridge skew in radians
    Private BridgeValley As cBridgeRiverValley

    ''' <summary>
    ''' One record per design flood holding every input and intermediate value of that flood's scour
    ''' run; results are read back through the accessor functions rather than recomputed.
    ''' </summary>
    Private Structure mFloodwayType
        'these variables are used to compute the scour for each design flood
        Public LiveBedOrClearWaterByCalc As String

        ''' <summary>
        ''' Per-flood pier result list, replaced with a new object on every ComputeScour pass so
        ''' stale piers from an earlier run are not kept.
        ''' </summary>
        Public LaursenPierScour As cLarsonPierScour
        Public sReturnPeriod As String 'Design Q 
        Public dDesignQ As Double 'Design Q 
        Public dValleyStage As Double 'ws for Design Q in Valley
        Public dValleyDepth As Double 'depth of scour at Design Q in Valley
        'Percent Flow Left Overbank on Bridge , When dOVerTop will compare on left side and 0 for right side
        Public dOverTop As Double 'amount of flow left in OB at bridge
        Public dOverTop_Left As Double 'amount of flow left in OB on Left side of Bridge when dQ2 is overtopped, Stays 0 if not overtopped
        Public dOverTop_Right As Double 'amount of flow left in OB on Right side of Bridge when dQ2 is overtopped, Stays 0 if not overtopped
        Public dQ_Bridge_OverTop As Double 'Q for Bridge after Q2 is Overtopped
        'Bridge 
        Public dBridgeStage As Double 'ws in Valley for bridge
        Public dLeftBridgeBStation As Double 'left bridge station in Valley for bridge
        Public dRightBridgeBStation As Double 'left bridge station in Valley for bridge
        Public dBElev As Double 'ws at W2 at section 2
        Public dBWidth As Double 'Bridge Width
        Public dW2 As Double
        Public dW1 As Double 'valley width

        Public dQ2 As Double 'active Q in bridge section
        ''' <summary>
        ''' Equilibrium depth from the live-bed equation; the matching Ys is that depth minus
        ''' dValleyDepth, so a negative Ys means no contraction scour.
        ''' </summary>
        Public dLiveBedY2 As Double
        Public dLiveBedYs As Double

        Public dClearWaterY2 As Double
        Public dClearWaterYs As Double

        Public dQL As Double
        Public dQCH As Double
        Public dQR As Double
        Public dQOB As Double   'Q in both overbanks
        Public dQLPer As Double
        Public dQRPer As Double
        Public dQLFrac As Double    'fraction of Q in left overbank
        Public dQRFrac As Double    'fraction of Q in right overbank
        Public dQcheck As Double

        Public dQCHNew As Double
        Public dValleyStageP1 As Double
        Public dWSRise As Double
        Public dQOBNew As Double
        Public dQLNew As Double
        Public dQRNew As Double
        Public dQNewChk As Double
        Public dQLNewOBPer As Double
        Public dQRNewOBPer As Double
        Public dQLP1 As Double
        Public dQRP1 As Double
        Public dQCHP1 As Double
        Public dQLNewCalc As Double
        Public dQRNewCalc As Double
        Public dLeftEncroachmentStation As Double
        Public dRightEncroachmentStation As Double
        Public dLeftFloodwayWidth As Double
        Public dRightFloodwayWidth As Double

        ''' <summary>
        ''' Bridge wetted area at the bridge stage, capped at mdMaxAn2 so flow above the low
        ''' structure does not enlarge the opening.
        ''' </summary>
        Public dAn2 As Double
        Public dAn2Skew As Double
        Public dVBridge As Double
        Public dCSUKTotal As Double
        ''' <summary>
        ''' Bridge velocity used for CSU pier scour: dVBridge normally, or the overtopping bridge
        ''' flow divided by the skewed area when mScourWithOverTopping is on.
        ''' </summary>
        Public dCSU_V As Double

        'Variables for CSU from the ABC from HEC-18
        'Variables used to compute Laursen Scour for ABUTMENT SCOUR'
        Public dLeftValleyBStation As Double
        Public dRightValleyBStation As Double
        Public dQcheckAdBut As Double
        Public dQa As Double
        Public dQb As Double
        Public dQc As Double
        ''' <summary>
        ''' Overbank flow the abutment actually sees; it equals dQa or dQc unless overtopping
        ''' reduces it.
        ''' </summary>
        Public dQe_LA As Double
        Public dQe_RA As Double
        Public dWAa As Double
        Public dWAb As Double
        Public dWAc As Double
        Public dTWa As Double
        Public dTWb As Double
        Public dTWc As Double
        Public dV_LA As Double
        Public dV_RA As Double
        Public dy_LA As Double
        Public dy_RA As Double
        ''' <summary>
        ''' Effective abutment length from the search in ComputeValleyFlow, measured as the top
        ''' width between the bridge edge and the station where the required share of overbank flow
        ''' is captured.
        ''' </summary>
        Public dEL_LA As Double
        Public dEL_RA As Double
        Public dFR_LA As Double
        Public dFR_RA As Double
        Public dys_LA As Double
        Public dys_RA As Double
        ''' <summary>
        ''' Percent of the overbank flow lying between the bridge edge and the effective-length
        ''' station when the search stopped.
        ''' </summary>
        Public dEffFlow_LA As Double
        Public dEffFlow_RA As Double

        'Variables used to compute HIRE Scour for ABUTMENT SCOUR' BOTH ABUTMENTS
        Public dHIRE_LA_EndLoc As Double
        Public dHIRE_LA_TW As Double
        Public dHIRE_LA_WA As Double
        Public dHIRE_LA_Q As Double
        Public dHIRE_LA_QFactor As Double
        Public dHIRE_LA_y As Double
        Public dHIRE_LA_V As Double
        Public dHIRE_LA_Fr As Double
        Public dHIRE_LA_ys As Double
        Public dHIRE_LA_LtoYratio As Double
        Public dHIRE_LA_NotApplicable As Boolean

        Public dHIRE_RA_EndLoc As Double
        Public dHIRE_RA_TW As Double
        Public dHIRE_RA_WA As Double
        Public dHIRE_RA_Q As Double
        Public dHIRE_RA_QFactor As Double
        Public dHIRE_RA_y As Double
        Public dHIRE_RA_V As Double
        Public dHIRE_RA_Fr As Double
        Public dHIRE_RA_ys As Double
        Public dHIRE_RA_LtoYratio As Double
        Public dHIRE_RA_NotApplicable As Boolean


        'Variables to use for the computations using Laursen or CSU for bridge pier scour
        Public MainChannel_WettedArea As Double
        Public MainChannel_Average_y As Double
        Public MainChannel_Average_V As Double
        Public MainChannel_Vc As Double

    End Structure
    ''' <summary>
    ''' Indexed from 1 to mNumFWs; element 0 exists only because ResetClass ReDims to size 0 and is
    ''' never filled.
    ''' </summary>
    Private mFloodway() As mFloodwayType

    Private mNumFWs As Integer
    ''' <summary>
    ''' Wetted area of the bridge section at its low structure elevation, computed once per
    ''' ComputeScour and used as the ceiling for every flood's dAn2.
    ''' </summary>
    Private mdMaxAn2 As Double
    'these variables are used in calculating Froelich Equations
    Private dK1_LA As Double
    Private dK2_LA As Double
    Private dFroehlich_K2_Theta_LA As Double
    Private dK1_RA As Double
    Private dK2_RA As Double
    Private dFroehlich_K2_Theta_RA As Double
    ''' <summary>
    ''' Drops all design floods and the two cross sections and builds a fresh WSCalcs; the valley
    ''' link, skew, grain sizes and option flags are left as they were.
    ''' </summary>
    Public Sub ResetClass()
        mNumFWs = 0
        ReDim mFloodway(mNumFWs)
        WSCalcs = New cWSCalcs
        ValXSec = Nothing
        BridgeXSec = Nothing
    End Sub
    Public Sub New()
        ResetClass()
    End Sub
    ''' <summary>
    ''' Appends one design flood at index mNumFWs+1; with dQ 1000 and QBridge 800, dOverTop is
    ''' stored as 200. The ByRef overtopping arguments are only read here.
    ''' </summary>
    Public Sub AddDesignQ(ByVal sRP As String, _
                          ByVal dQ As Double, _
                          ByVal QBridge As Double, _
                          ByRef OverTop_Left As Double, _
                          ByRef OverTop_Right As Double, _
                          ByRef Q_Bridge_OverTop As Double)
        mNumFWs = mNumFWs + 1
        ReDim Preserve mFloodway(mNumFWs)
        mFloodway(mNumFWs).sReturnPeriod = sRP
        mFloodway(mNumFWs).dDesignQ = dQ

        mFloodway(mNumFWs).dQ2 = QBridge
        mFloodway(mNumFWs).dOverTop = dQ - QBridge
        mFloodway(mNumFWs).dOverTop_Left = OverTop_Left
        mFloodway(mNumFWs).dOverTop_Right = OverTop_Right
        mFloodway(mNumFWs).dQ_Bridge_OverTop = Q_Bridge_OverTop
    End Sub

    Public Property ValleyXSection() As cXSectionData
        Get
            Return ValXSec
        End Get
        Set(ByVal Value As cXSectionData)
            ValXSec = Value
        End Set
    End Property

    Public Property BridgeXSection() As cBridgeXSection
        Get
            Return BridgeXSec
        End Get
        Set(ByVal Value As cBridgeXSection)
            BridgeXSec = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills all flow, velocity, depth and abutment scour values for one flood. It depends on
    ''' ComputeScour having already set WSCalcs.XSection, mdMaxAn2, the K coefficients, the
    ''' effective-length factor and mHireFactor.
    ''' </summary>
    Public Sub ComputeValleyFlow(ByVal lQNum As Integer)
        'compute equivalent flow and velocity through the bridge
        'compute Q, V, and TW distribution in valley for flood event

        'variables for division of flow into LOB, MC, ROB under the bridge
        Dim i As Integer
        Dim dTemp As Double
        Dim dTemp1 As Double
        Dim dTemp2 As Double
        Dim dTemp3 As Double
        Dim L1 As Integer

        'variables used to compute Laursen Scour for ABUTMENT SCOUR'
        Dim bOVERTOPPED As Boolean = False
        Dim dQNewChk As Double
        Dim sError As String = ""
        Dim dStartStation As Double
        Dim dSearch As Double

        'do calculation
        dSearch = 0
        ' GetElevGivenQ returns the valley water surface for the design flow and fills
        ' dValleyDepth by reference; that depth later scales both contraction equations.
        mFloodway(lQNum).dValleyStage = WSCalcs.GetElevGivenQ(mFloodway(lQNum).dDesignQ, dTemp, mFloodway(lQNum).dValleyDepth, L1)

        ' The valley stage is shifted into bridge-section elevations by the link's offset and
        ' datum adjustment before the bridge section is searched.
        mFloodway(lQNum).dBridgeStage = mFloodway(lQNum).dValleyStage _
                                        + BridgeValley.ElevOffSetValue _
                                        + BridgeValley.DatumAdjustment
        BridgeXSec.FindBLeftRight(mFloodway(lQNum).dBridgeStage, _
                                  mFloodway(lQNum).dBElev, _
                                  mFloodway(lQNum).dLeftBridgeBStation, _
                                  mFloodway(lQNum).dRightBridgeBStation)
        ' Wet width across the opening projected by the skew: edges at 100 and 300 with 30 degrees
        ' give 200 × 0.866 = 173.2.
        mFloodway(lQNum).dBWidth = (mFloodway(lQNum).dRightBridgeBStation _
                                    - mFloodway(lQNum).dLeftBridgeBStation) _
                                    * Cos(mdBridgeSkewRad)

        BridgeXSec.FindWettedAreaGivenWS(mFloodway(lQNum).dBridgeStage, _
                                         mFloodway(lQNum).dAn2, _
                                         dTemp3)
        ' Above the low structure the opening is treated as full, so the area never exceeds the
        ' area at the low structure elevation.
        If mFloodway(lQNum).dAn2 > mdMaxAn2 Then
            mFloodway(lQNum).dAn2 = mdMaxAn2
        End If

        ' With dQ2 800 and a skewed area of 400 the bridge velocity is 2; a zero or negative area
        ' yields 0 velocity instead of a division by zero.
        mFloodway(lQNum).dAn2Skew = mFloodway(lQNum).dAn2 * Cos(mdBridgeSkewRad)
        If mFloodway(lQNum).dAn2Skew > 0 Then
            mFloodway(lQNum).dVBridge = mFloodway(lQNum).dQ2 / mFloodway(lQNum).dAn2Skew
            mFloodway(lQNum).dCSU_V = mFloodway(lQNum).dVBridge
            If mScourWithOverTopping = True Then
                mFloodway(lQNum).dCSU_V = mFloodway(lQNum).dQ_Bridge_OverTop / mFloodway(lQNum).dAn2Skew
            End If
        Else
            mFloodway(lQNum).dVBridge = 0
            mFloodway(lQNum).dCSU_V = 0
        End If

        'Compute 3 parts of Valley
        Dim dQLOBMC_ROB(1) As Double
        Dim dWettedArea(1) As Double
        ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStage, ValXSec.LOBStation, ValXSec.ROBStation, _
                            dTemp, dTemp1, dQLOBMC_ROB, dTemp2, dWettedArea)
        ' Sum of the three part flows, reported by FW_Qcheck so it can be compared with the design
        ' flow.
        mFloodway(lQNum).dQcheck = 0
        For i = 1 To 3
            mFloodway(lQNum).dQcheck = mFloodway(lQNum).dQcheck + dQLOBMC_ROB(i)
        Next

        mFloodway(lQNum).dQL = dQLOBMC_ROB(1)
        mFloodway(lQNum).dQCH = dQLOBMC_ROB(2)
        mFloodway(lQNum).dQR = dQLOBMC_ROB(3)
        mFloodway(lQNum).MainChannel_WettedArea = dWettedArea(2)

        mFloodway(lQNum).dQOB = mFloodway(lQNum).dQL + mFloodway(lQNum).dQR
        ' Overbank fractions and percents are only updated when some flow is in the overbanks;
        ' otherwise they keep their previous values.
        If mFloodway(lQNum).dQOB > 0 Then
            mFloodway(lQNum).dQLFrac = mFloodway(lQNum).dQL / mFloodway(lQNum).dQOB
            mFloodway(lQNum).dQRFrac = mFloodway(lQNum).dQR / mFloodway(lQNum).dQOB
            mFloodway(lQNum).dQLPer = mFloodway(lQNum).dQLFrac * 100
            mFloodway(lQNum).dQRPer = mFloodway(lQNum).dQRFrac * 100
        End If

        'construct floodway valley section
        'find equivalent start and ending station on XS for valley
        mFloodway(lQNum).dLeftValleyBStation = BridgeValley.AdjustedX(mFloodway(lQNum).dLeftBridgeBStation)
        mFloodway(lQNum).dRightValleyBStation = BridgeValley.AdjustedX(mFloodway(lQNum).dRightBridgeBStation)
        ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStage, mFloodway(lQNum).dLeftValleyBStation, mFloodway(lQNum).dRightValleyBStation, _
                            dTemp, dTemp1, dQLOBMC_ROB, dTemp2, dWettedArea)
        mFloodway(lQNum).dQcheckAdBut = 0
        For i = 1 To 3
            mFloodway(lQNum).dQcheckAdBut = mFloodway(lQNum).dQcheckAdBut + dQLOBMC_ROB(i)
        Next

        mFloodway(lQNum).dQa = dQLOBMC_ROB(1)
        mFloodway(lQNum).dQb = dQLOBMC_ROB(2)
        mFloodway(lQNum).dQc = dQLOBMC_ROB(3)
        mFloodway(lQNum).dWAa = dWettedArea(1)
        mFloodway(lQNum).dWAb = dWettedArea(2)
        mFloodway(lQNum).dWAc = dWettedArea(3)

        Dim dTopWidth(1) As Double
        ' Top widths are split at the same two stations so each part's average depth is its area
        ' over its own width.
        ComputeTopWidths(lQNum, mFloodway(lQNum).dLeftValleyBStation, mFloodway(lQNum).dRightValleyBStation, dTopWidth)
        mFloodway(lQNum).dTWa = dTopWidth(1)
        mFloodway(lQNum).dTWb = dTopWidth(2)
        mFloodway(lQNum).dTWc = dTopWidth(3)

        ' Abutment flows start equal to the full blocked flows and are only reduced below when
        ' overtopping applies on that side.
        mFloodway(lQNum).dQe_LA = mFloodway(lQNum).dQa
        mFloodway(lQNum).dQe_RA = mFloodway(lQNum).dQc

        If mFloodway(lQNum).dWAa > 0 Then
            mFloodway(lQNum).dV_LA = mFloodway(lQNum).dQa / mFloodway(lQNum).dWAa

            'when overtopped part of bridge is closed.  Apply reduced QBridge on that side of bridge ONLY
            If mScourWithOverTopping Then
                If mFloodway(lQNum).dOverTop_Left > 0.0 Then
                    ' The overtopping flow on a side is subtracted from that side's blocked flow,
                    ' but never below half of it: Qa 100 with 70 overtopping gives 30, which is
                    ' raised to 50.
                    dQNewChk = mFloodway(lQNum).dQa - mFloodway(lQNum).dOverTop_Left
                    If dQNewChk < mFloodway(lQNum).dQa * 0.5 Then
                        dQNewChk = mFloodway(lQNum).dQa * 0.5
                    End If
                    mFloodway(lQNum).dQe_LA = dQNewChk
                    mFloodway(lQNum).dV_LA = dQNewChk / mFloodway(lQNum).dWAa

                End If
            End If

        Else
            mFloodway(lQNum).dV_LA = 0
        End If

        If mFloodway(lQNum).dWAc > 0 Then
            mFloodway(lQNum).dV_RA = mFloodway(lQNum).dQc / mFloodway(lQNum).dWAc

            'when overtopped part of bridge is closed.  Apply reduced QBridge on that side of bridge ONLY
            If mScourWithOverTopping Then
                If mFloodway(lQNum).dOverTop_Right > 0.0 Then
                    dQNewChk = mFloodway(lQNum).dQc - mFloodway(lQNum).dOverTop_Right
                    If dQNewChk < mFloodway(lQNum).dQc * 0.5 Then
                        dQNewChk = mFloodway(lQNum).dQc * 0.5
                    End If
                    mFloodway(lQNum).dQe_RA = dQNewChk
                    mFloodway(lQNum).dV_RA = dQNewChk / mFloodway(lQNum).dWAc
                End If
            End If
        Else
            mFloodway(lQNum).dV_RA = 0
        End If

        ' Hydraulic depth of each blocked part as area over top width; a dry side gets 0, which
        ' later skips its Froude number and scour.
        If mFloodway(lQNum).dTWa > 0 Then
            mFloodway(lQNum).dy_LA = mFloodway(lQNum).dWAa / mFloodway(lQNum).dTWa
        Else
            mFloodway(lQNum).dy_LA = 0
        End If

        If mFloodway(lQNum).dTWc > 0 Then
            mFloodway(lQNum).dy_RA = mFloodway(lQNum).dWAc / mFloodway(lQNum).dTWc
        Else
            mFloodway(lQNum).dy_RA = 0
        End If

        ' Effective length search: the left boundary steps 1 station unit leftward from the bridge
        ' edge until the flow still left of it is at most (1 − factor) of Qa. With factor 0.8 it
        ' stops once 80 percent of Qa lies between the boundary and the bridge.
        mFloodway(lQNum).dEL_LA = 0
        dStartStation = mFloodway(lQNum).dLeftValleyBStation
        ' Sides with 2 or less flow, or 1 or less top width, keep the initial value (0, or the
        ' full top width once flow and width pass); reaching Xmin without a hit keeps the full top
        ' width.
        If mFloodway(lQNum).dQa > 2.0 Then
            If mFloodway(lQNum).dTWa > 1.0 Then
                mFloodway(lQNum).dEL_LA = mFloodway(lQNum).dTWa
                Do 'moves LOB station to the left
                    dStartStation = dStartStation - 1
                    If dStartStation > ValXSec.Xmin Then
                        ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStage, dStartStation, mFloodway(lQNum).dRightValleyBStation, _
                            dTemp, dTemp1, dQLOBMC_ROB, dTemp2, dWettedArea)

                        If dQLOBMC_ROB(1) <= (((1 - mFroelichAbutmentEffectiveLengthFactor) * mFloodway(lQNum).dQa)) Then
                            mFloodway(lQNum).dEffFlow_LA = 100.0 * (mFloodway(lQNum).dQa - dQLOBMC_ROB(1)) / mFloodway(lQNum).dQa
                            ComputeTopWidths(lQNum, dStartStation, mFloodway(lQNum).dRightValleyBStation, dTopWidth)
                            ' Effective length is the blocked top width minus the top width still
                            ' left of the stopping station, i.e. the width between that station
                            ' and the bridge edge.
                            mFloodway(lQNum).dEL_LA = mFloodway(lQNum).dTWa - dTopWidth(1)
                            Exit Do
                        End If

                    Else
                        Exit Do
                    End If
                Loop
            End If
        End If


        ' Mirror of the left search, stepping rightward to Xmax and using the right-part flow and
        ' top width.
        mFloodway(lQNum).dEL_RA = 0
        dStartStation = mFloodway(lQNum).dRightValleyBStation
        If mFloodway(lQNum).dQc > 2.0 Then
            If mFloodway(lQNum).dTWc > 1.0 Then
                mFloodway(lQNum).dEL_RA = mFloodway(lQNum).dTWc

                Do 'moves ROB station to the right
                    dStartStation = dStartStation + 1
                    If dStartStation < ValXSec.Xmax Then
                        ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStage, mFloodway(lQNum).dLeftValleyBStation, dStartStation, _
                            dTemp, dTemp1, dQLOBMC_ROB, dTemp2, dWettedArea)

                        If dQLOBMC_ROB(3) <= (((1 - mFroelichAbutmentEffectiveLengthFactor) * mFloodway(lQNum).dQc)) Then
                            mFloodway(lQNum).dEffFlow_RA = 100 * (mFloodway(lQNum).dQc - dQLOBMC_ROB(3)) / mFloodway(lQNum).dQc
                            ComputeTopWidths(lQNum, mFloodway(lQNum).dLeftValleyBStation, dStartStation, dTopWidth)
                            mFloodway(lQNum).dEL_RA = mFloodway(lQNum).dTWc - dTopWidth(3)
                            Exit Do
                        End If
                    Else
                        Exit Do
                    End If
                Loop
            End If
        End If

        ' Froude number V/√(g·y) with g in feet per second squared; V 3 and y 4 give 3/11.34 ≈
        ' 0.264.
        mFloodway(lQNum).dFR_LA = 0
        If mFloodway(lQNum).dy_LA > 0 Then
            mFloodway(lQNum).dFR_LA = mFloodway(lQNum).dV_LA / Sqrt(32.1726 * mFloodway(lQNum).dy_LA)
        End If

        mFloodway(lQNum).dFR_RA = 0
        If mFloodway(lQNum).dy_RA > 0 Then
            mFloodway(lQNum).dFR_RA = mFloodway(lQNum).dV_RA / Sqrt(32.1726 * mFloodway(lQNum).dy_RA)
        End If

        ' Froehlich form ys = y·(2.27·K1·K2·(L/y)^0.43·Fr^0.61 + 1); K1 0.82, K2 1, L 100, y 4, Fr
        ' 0.264 give y × 4.30 ≈ 17.2.
        mFloodway(lQNum).dys_LA = 0.0
        If mFloodway(lQNum).dy_LA > 0.0 Then
            mFloodway(lQNum).dys_LA = 2.27 * dK1_LA * dK2_LA _
                    * (mFloodway(lQNum).dEL_LA / mFloodway(lQNum).dy_LA) ^ 0.43 * mFloodway(lQNum).dFR_LA ^ 0.61 + 1.0
            mFloodway(lQNum).dys_LA = mFloodway(lQNum).dys_LA * mFloodway(lQNum).dy_LA
        End If

        mFloodway(lQNum).dys_RA = 0.0
        If mFloodway(lQNum).dy_RA > 0.0 Then
            mFloodway(lQNum).dys_RA = 2.27 * dK1_RA * dK2_RA _
                * (mFloodway(lQNum).dEL_RA / mFloodway(lQNum).dy_RA) ^ 0.43 * mFloodway(lQNum).dFR_RA ^ 0.61 + 1.0
            mFloodway(lQNum).dys_RA = mFloodway(lQNum).dys_RA * mFloodway(lQNum).dy_RA
        End If


        'HIRE Computations
        ' Subroutine to compute areas and velocities for Abutment Scour (HIRE)
        'In this subroutine, ASSUME the bridge toe of the abutment is at the Q2 waterline, NOT the low chord!

        Dim dIncrement As Double
        dIncrement = 1.0
        'Compute area and variables for LEFT Abutment
        mFloodway(lQNum).dHIRE_LA_EndLoc = mFloodway(lQNum).dLeftValleyBStation
        mFloodway(lQNum).dHIRE_LA_ys = 0.0
        mFloodway(lQNum).dHIRE_LA_LtoYratio = 0.0
        mFloodway(lQNum).dHIRE_LA_NotApplicable = False
        dStartStation = mFloodway(lQNum).dLeftValleyBStation
        If mFloodway(lQNum).dQa > 2.0 Then
            If mFloodway(lQNum).dTWa > 1.0 Then
                Do 'moves LOB station to the left
                    dStartStation = dStartStation - dIncrement
                    If dStartStation > ValXSec.Xmin Then
                        ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStage, dStartStation, mFloodway(lQNum).dRightValleyBStation, _
                            dTemp, dTemp1, dQLOBMC_ROB, dTemp2, dWettedArea)

                        If dQLOBMC_ROB(1) <= (((1 - mHireFactor) * mFloodway(lQNum).dQa)) Then
                            ' A hit is only accepted when the captured strip has more than 0.1
                            ' area and 0.1 top width; otherwise the loop keeps stepping, so the
                            ' depth and velocity divisions below never see a zero.
                            If mFloodway(lQNum).dWAa - dWettedArea(1) > 0.1 Then

                                ComputeTopWidths(lQNum, dStartStation, mFloodway(lQNum).dRightValleyBStation, dTopWidth)

                                If mFloodway(lQNum).dTWa - dTopWidth(1) > 0.1 Then
                                    mFloodway(lQNum).dHIRE_LA_EndLoc = dStartStation

                                    mFloodway(lQNum).dHIRE_LA_WA = mFloodway(lQNum).dWAa - dWettedArea(1)
                                    mFloodway(lQNum).dHIRE_LA_TW = mFloodway(lQNum).dTWa - dTopWidth(1)
                                    ' Flow, depth, velocity and Froude number of the captured
                                    ' strip, with QFactor as the captured percent of Qa.
                                    mFloodway(lQNum).dHIRE_LA_Q = mFloodway(lQNum).dQa - dQLOBMC_ROB(1)
                                    mFloodway(lQNum).dHIRE_LA_QFactor = 100 * mFloodway(lQNum).dHIRE_LA_Q / mFloodway(lQNum).dQa
                                    mFloodway(lQNum).dHIRE_LA_y = mFloodway(lQNum).dHIRE_LA_WA / mFloodway(lQNum).dHIRE_LA_TW
                                    mFloodway(lQNum).dHIRE_LA_V = mFloodway(lQNum).dHIRE_LA_Q / mFloodway(lQNum).dHIRE_LA_WA
                                    If mFloodway(lQNum).dHIRE_LA_y > 0.01 Then
                                        mFloodway(lQNum).dHIRE_LA_Fr = mFloodway(lQNum).dHIRE_LA_V / Sqrt(32.1726 * mFloodway(lQNum).dHIRE_LA_y)
                                    End If

                                    mFloodway(lQNum).dHIRE_LA_ys = 0.0
                                    mFloodway(lQNum).dHIRE_LA_LtoYratio = 0.0
                                    mFloodway(lQNum).dHIRE_LA_NotApplicable = False

                                    If mFloodway(lQNum).dTWa > 0.0 Then
                                        If mFloodway(lQNum).dHIRE_LA_y > 0.01 Then
                                            ' Applicability test uses the full blocked top width
                                            ' over the strip depth: width 100 and depth 3 give
                                            ' 33.3, above 25, so ys = (4/0.55)·Fr^0.33·K1·K2·y; 25
                                            ' or less marks the result not applicable with ys 0.
                                            mFloodway(lQNum).dHIRE_LA_LtoYratio = mFloodway(lQNum).dTWa / mFloodway(lQNum).dHIRE_LA_y
                                            If mFloodway(lQNum).dHIRE_LA_LtoYratio > 25.0 Then
                                                mFloodway(lQNum).dHIRE_LA_ys = (4.0 / 0.55) * mFloodway(lQNum).dHIRE_LA_Fr ^ 0.33 * dK1_LA * dK2_LA * mFloodway(lQNum).dHIRE_LA_y
                                            Else
                                                mFloodway(lQNum).dHIRE_LA_NotApplicable = True
                                            End If
                                        End If
                                    End If
                                    Exit Do
                                End If
                            End If
                        End If
                    Else
                        Exit Do
                    End If
                Loop
            End If
        End If


        'HIRE Computations

        'Compute area and variables for RIGHT Abutment
        dIncrement = 1.0
        mFloodway(lQNum).dHIRE_RA_EndLoc = mFloodway(lQNum).dRightValleyBStation
        mFloodway(lQNum).dHIRE_RA_ys = 0.0
        mFloodway(lQNum).dHIRE_RA_LtoYratio = 0.0
        mFloodway(lQNum).dHIRE_RA_NotApplicable = False
        dStartStation = mFloodway(lQNum).dRightValleyBStation
        If mFloodway(lQNum).dQc > 2.0 Then
            If mFloodway(lQNum).dTWc > 1.0 Then
                Do 'move the end station to the right
                    dStartStation = dStartStation + dIncrement
                    If dStartStation < ValXSec.Xmax Then
                        ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStage, mFloodway(lQNum).dLeftValleyBStation, dStartStation, _
                            dTemp, dTemp1, dQLOBMC_ROB, dTemp2, dWettedArea)
                        If dQLOBMC_ROB(3) <= (((1 - mHireFactor) * mFloodway(lQNum).dQc)) Then
                            If mFloodway(lQNum).dWAc - dWettedArea(3) > 0.1 Then

                                ComputeTopWidths(lQNum, mFloodway(lQNum).dLeftValleyBStation, dStartStation, dTopWidth)
                                If mFloodway(lQNum).dTWc - dTopWidth(3) > 0.1 Then

                                    mFloodway(lQNum).dHIRE_RA_EndLoc = dStartStation
                                    mFloodway(lQNum).dHIRE_RA_WA = mFloodway(lQNum).dWAc - dWettedArea(3)
                                    mFloodway(lQNum).dHIRE_RA_TW = mFloodway(lQNum).dTWc - dTopWidth(3)

                                    mFloodway(lQNum).dHIRE_RA_Q = mFloodway(lQNum).dQc - dQLOBMC_ROB(3)
                                    mFloodway(lQNum).dHIRE_RA_QFactor = 100 * mFloodway(lQNum).dHIRE_RA_Q / mFloodway(lQNum).dQc
                                    mFloodway(lQNum).dHIRE_RA_y = mFloodway(lQNum).dHIRE_RA_WA / mFloodway(lQNum).dHIRE_RA_TW
                                    mFloodway(lQNum).dHIRE_RA_V = mFloodway(lQNum).dHIRE_RA_Q / mFloodway(lQNum).dHIRE_RA_WA
                                    If mFloodway(lQNum).dHIRE_RA_y > 0.01 Then
                                        mFloodway(lQNum).dHIRE_RA_Fr = mFloodway(lQNum).dHIRE_RA_V _
                                            / Sqrt(32.1726 * mFloodway(lQNum).dHIRE_RA_y)
                                    End If
                                    mFloodway(lQNum).dHIRE_RA_ys = 0.0
                                    mFloodway(lQNum).dHIRE_RA_LtoYratio = 0.0
                                    mFloodway(lQNum).dHIRE_RA_NotApplicable = False

                                    If mFloodway(lQNum).dTWc > 0.0 Then
                                        If mFloodway(lQNum).dHIRE_RA_y > 0.01 Then
                                            mFloodway(lQNum).dHIRE_RA_LtoYratio = mFloodway(lQNum).dTWc / mFloodway(lQNum).dHIRE_RA_y
                                            If mFloodway(lQNum).dHIRE_RA_LtoYratio > 25.0 Then
                                                mFloodway(lQNum).dHIRE_RA_ys = (4.0 / 0.55) * mFloodway(lQNum).dHIRE_RA_Fr ^ 0.33 * dK1_RA * dK2_RA * mFloodway(lQNum).dHIRE_RA_y
                                            Else
                                                mFloodway(lQNum).dHIRE_RA_NotApplicable = True
                                            End If
                                        End If
                                    End If
                                    Exit Do
                                End If
                            End If
                        End If
                    Else
                        Exit Do
                    End If
                Loop
            End If
        End If


    End Sub

    ''' <summary>
    ''' Runs the whole computation: parses D50, sorts and classifies piers, derives abutment and
    ''' pier coefficients, then processes every registered flood in order.
    ''' FroelichAbutmentLengthPercent, the three sections and the skew must be set beforehand.
    ''' </summary>
    Public Sub ComputeScour()
        DetermineWhetherD50()
        ' Piers are sorted first so SortedIndex yields piers in ascending order for both the
        ' coefficient pass and the per-flood loop.
        Piers.SortAscending()

        mHasPiersForScour = False
        If Piers.NumActivePiers > 0 Then
            mHasPiersForScour = True
        End If
        ' HIRE capture share is fixed here on every run, overriding any earlier value.
        mHireFactor = 0.1

        GetFroehlichAbutEffectiveLengthFactor()



        ' Opening area at the low structure elevation must exist before the flood loop, since
        ' ComputeValleyFlow caps each flood's area with it.
        BridgeXSec.FindWettedAreaGivenWS(BridgeXSec.LowStructureElevationValue, mdMaxAn2, Nothing)

        'set values for all piers
        mComputeCSUK4 = False
        If mHasPiersForScour Then
            ComputeLarsonPierK()
            ComputeCSUPierKs()
        End If

        ComputeAbutScourCoefficients()

        Dim dQ_Bridge As Double
        Dim dPierScour As Double
        Dim dK1 As Double
        Dim dKTotal As Double
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim dPierDepth As Double
        Dim dK4 As Double

        ' WSCalcs needs the valley section before GetElevGivenQ is used in ComputeValleyFlow.
        WSCalcs.XSection = ValXSec
        For i = 1 To mNumFWs
            ' Order matters: W1 needs the valley stage, the main-channel check needs W1 and the
            ' channel area, and both contraction equations need W1, bridge width, channel flow and
            ' valley depth.
            ComputeValleyFlow(i)               'computes bridge flow
            ComputeW1(i)     'computes the valleywidth
            Compute_MainChannel_Average_y_Depth(i)
            ComputeLiveBedContraction(i)
            ' Clear-water scour follows the user's LiveBed setting, not the computed
            ' LiveBedOrClearWaterByCalc label; live-bed values are always computed.
            If Not mbLiveBed Then
                ComputeClearWaterContraction(i)
            End If

            mFloodway(i).LaursenPierScour = New cLarsonPierScour

            If mHasPiersForScour = True Then
                ' Despite its name this holds an elevation: the bridge stage, capped at the low
                ' structure elevation.
                dQ_Bridge = mFloodway(i).dBridgeStage
                If dQ_Bridge > BridgeXSec.LowStructureElevationValue Then
                    dQ_Bridge = BridgeXSec.LowStructureElevationValue
                End If

                For j = 1 To Piers.NumActivePiers
                    k = Piers.SortedIndex(j)

                    'compute pier depth
                    dPierDepth = dQ_Bridge - BridgeXSec.Ymin
                    If dPierDepth < 0 Then
                        dPierDepth = 0
                    End If

                    'compute Laursen pier scour
                    dK1 = 0
                    If dPierDepth > 0 Then
                        dK1 = 1.485 * Piers.LaursenPierK(k) * Piers.PierWidth(k) * (dPierDepth / Piers.PierWidth(k)) ^ 0.314
                    End If

                    'CSU Scour uses the following coefficients
                    'K1 used for goemtry : pier shape
                    'K2 used to handle foe angels of attack
                    'K3 used for sediment partilce size <0.2mm 
                    'K4 used for armoring of bed by large particle size
                    'compute CSU Pier scour
                    If mComputeCSUK4 Then
                        dK4 = GetCSUK4(mFloodway(i).dCSU_V, _
                                       dPierDepth, _
                                       Piers.PierWidth(k), _
                                       mdD50ft, _
                                       mdD95ft)
                    Else
                        dK4 = 1.0
                    End If
                    ' Total CSU factor is the product of the stored per-pier K1, K2, K3 and this
                    ' flood's K4; it is passed to the CSU equation and stored with the result.
                    dKTotal = Piers.CSU_K1(k) * Piers.CSU_K2(k) * Piers.CSU_K3(k) * dK4
                    dPierScour = ComputerCSUPierScour2(i, _
                                                       dPierDepth, _
                                                       dKTotal, _
                                                       Piers.PierWidth(k), _
                                                       Piers.PierType(k))

                    mFloodway(i).LaursenPierScour.AddPier(k, _
                                            dPierDepth, _
                                            dK1, _
                                            dK4, _
                                            dKTotal, _
                                            dPierScour, _
                                            Piers(k))
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Accessors below take the 1-based flood index used by AddDesignQ; the values are meaningful
    ''' only after ComputeScour has run for that flood.
    ''' </summary>
    Public Function NumFWs() As Integer
        NumFWs = mNumFWs
    End Function

    Public Function FW_Q(ByVal i As Integer) As Double
        FW_Q = mFloodway(i).dDesignQ
    End Function

    Public Function FW_RP(ByVal i As Integer) As String
        FW_RP = mFloodway(i).sReturnPeriod
    End Function
    Public Function FW_QL(ByVal i As Integer) As Double
        FW_QL = mFloodway(i).dQL
    End Function

    Public Function FW_QCH(ByVal i As Integer) As Double
        FW_QCH = mFloodway(i).dQCH
    End Function

    Public Function FW_QR(ByVal i As Integer) As Double
        FW_QR = mFloodway(i).dQR
    End Function

    Public Function FW_Qcheck(ByVal i As Integer) As Double
        FW_Qcheck = mFloodway(i).dQcheck
    End Function

    Public Function FW_ValleyStage(ByVal i As Integer) As Double
        FW_ValleyStage = mFloodway(i).dValleyStage
    End Function

    Public Function FW_ValleyDepth(ByVal i As Integer) As Double
        FW_ValleyDepth = mFloodway(i).dValleyDepth
    End Function

    Public Function W1(ByVal i As Integer) As Double
        W1 = mFloodway(i).dW1
    End Function

    Public Function BridgeStage(ByVal i As Integer) As Double
        BridgeStage = mFloodway(i).dBridgeStage
    End Function

    Public Function W2Elev(ByVal i As Integer) As Double
        W2Elev = mFloodway(i).dBElev
    End Function


    Public Function W2Left(ByVal i As Integer) As Double
        W2Left = mFloodway(i).dLeftBridgeBStation
    End Function

    Public Function W2Right(ByVal i As Integer) As Double
        W2Right = mFloodway(i).dRightBridgeBStation
    End Function

    Public Function BWidth(ByVal i As Integer) As Double
        BWidth = mFloodway(i).dBWidth
    End Function

    Public Function Q2(ByVal i As Integer) As Double
        Q2 = mFloodway(i).dQ2
    End Function
    Public Function QOvertop(ByVal i As Integer) As Double
        QOvertop = mFloodway(i).dOverTop
    End Function

    Public Function LiveBedY2(ByVal i As Integer) As Double
        LiveBedY2 = mFloodway(i).dLiveBedY2
    End Function

    Public Function LiveBedYs(ByVal i As Integer) As Double
        LiveBedYs = mFloodway(i).dLiveBedYs
    End Function

    Public Function ClearWaterY2(ByVal i As Integer) As Double
        ClearWaterY2 = mFloodway(i).dClearWaterY2
    End Function

    Public Function ClearWaterYs(ByVal i As Integer) As Double
        ClearWaterYs = mFloodway(i).dClearWaterYs
    End Function
    ''' <summary>
    ''' Sums, over every wetted segment at the valley stage, the part lying between the valley bank
    ''' stations; a segment from 50 to 400 with banks at 100 and 300 contributes 350 − 50 − 100 =
    ''' 200.
    ''' </summary>
    Public Sub ComputeW1(ByVal lQNum As Integer)
        'computes the valley width at the W1 location
        Dim i As Integer
        Dim dW1 As Double
        Dim lWSLines As New cWSLine
        lWSLines.WSElev = mFloodway(lQNum).dValleyStage
        ValXSec.GetWSPlotLines(lWSLines)

        mFloodway(lQNum).dW1 = 0
        Dim dLOB As Double
        Dim dROB As Double
        ' Segment end points are held in Single, so W1 carries single-precision rounding.
        Dim dLP As Single
        Dim dRP As Single
        dLOB = ValXSec.LOBStation
        dROB = ValXSec.ROBStation
        For i = 1 To lWSLines.NumberOfLines
            dW1 = 0
            dLP = lWSLines.GetLinePoint(i, 1)
            dRP = lWSLines.GetLinePoint(i, 3)
            If dRP > dLOB Then
                If dLP < dROB Then
                    dW1 = dRP - dLP
                    If dLP < dLOB Then dW1 = dW1 - (dLOB - dLP)
                    If dRP > dROB Then dW1 = dW1 - (dRP - dROB)
                End If
            End If
            mFloodway(lQNum).dW1 = mFloodway(lQNum).dW1 + dW1
        Next
    End Sub

    Public Property BridgeRiverSkew() As String
        Get
            BridgeRiverSkew = mBridgeRiverSkew
        End Get
        Set(ByVal value As String)
            mBridgeRiverSkew = value
        End Set
    End Property

    ''' <summary>
    ''' Validates the skew text and, only on success, stores it in degrees and radians with bIsError
    ''' False; every failure leaves bIsError True with a message and the earlier numeric values
    ''' unchanged.
    ''' </summary>
    Public Sub SkewDataCheck(ByRef bIsError As Boolean, ByRef sErrMsg As String)
        bIsError = True
        If mBridgeRiverSkew = "" Then
            sErrMsg = "Please enter a value for the Bridge Skew Angle."
            Exit Sub
        End If
        If Not IsNumeric(mBridgeRiverSkew) Then
            sErrMsg = "The Bridge Skew angle cannot be evaluated as a " _
                        & "number. Please re-enter."
            Exit Sub
        End If
        mdBridgeSkewDegree = CDbl(mBridgeRiverSkew)
        ' Both ±90 are rejected because the cosine projection of bridge width and area would reach
        ' zero.
        If mdBridgeSkewDegree <= -90 Or mdBridgeSkewDegree >= 90 Then
            sErrMsg = "The Bridge Skew Angle must be between -90 and 90 " _
                        & "degrees."
            Exit Sub
        End If
        ' Degrees to radians: 30 becomes 0.5236.
        mdBridgeSkewRad = mdBridgeSkewDegree * 3.14159265358979 / 180
        bIsError = False
    End Sub

    ''' <summary>
    ''' Live-bed depth y2 = y1·(Q2/Qch)^0.86·(W1/W2)^0.64; Q 800 over channel flow 600, W1 200 over
    ''' bridge width 173.2 and y1 5 give y2 ≈ 7.02 and Ys ≈ 2.02.
    ''' </summary>
    Public Sub ComputeLiveBedContraction(ByVal lQNum As Integer)
        'compute the equilibrium y2
        ' Per HEC 18, Must use the  ADJUSTED live bed scour to compute q, or vary Q by the ratio at the bridge!
        If mScourWithOverTopping = True Then
            mFloodway(lQNum).dLiveBedY2 = (mFloodway(lQNum).dQ_Bridge_OverTop / mFloodway(lQNum).dQCH) ^ 0.86 _
                        * (mFloodway(lQNum).dW1 / mFloodway(lQNum).dBWidth) ^ 0.64
        Else
            mFloodway(lQNum).dLiveBedY2 = (mFloodway(lQNum).dQ2 / mFloodway(lQNum).dQCH) ^ 0.86 _
                        * (mFloodway(lQNum).dW1 / mFloodway(lQNum).dBWidth) ^ 0.64
        End If
        mFloodway(lQNum).dLiveBedY2 = mFloodway(lQNum).dLiveBedY2 * mFloodway(lQNum).dValleyDepth
        mFloodway(lQNum).dLiveBedYs = mFloodway(lQNum).dLiveBedY2 - mFloodway(lQNum).dValleyDepth

    End Sub
    Public Property AngleOfAttack() As Integer
        Get
            AngleOfAttack = mAngleOfAttack
        End Get
        Set(ByVal value As Integer)
            mAngleOfAttack = value
        End Set
    End Property

    Public Property PierLength() As String
        Get
            PierLength = msPierLength
        End Get
        Set(ByVal value As String)
            msPierLength = value
        End Set
    End Property

    Public Property PierWidth() As String
        Get
            PierWidth = msPierWidth
        End Get
        Set(ByVal value As String)
            msPierWidth = value
        End Set
    End Property
    ''' <summary>
    ''' For each active pier sets the Laursen K and the CSU K1, K2 and K3 that ComputeScour later
    ''' multiplies; Piers must already be sorted.
    ''' </summary>
    Public Sub ComputeLarsonPierK()
        'bridge pier K for computing Laursen scour based on pier skew
        mdLarsonPierK = 1.0
        Dim i As Integer
        Dim j As Integer
        Dim dK1 As Double
        Dim dK2 As Double
        Dim dTemp As Double
        For i = 1 To Piers.NumActivePiers
            j = Piers.SortedIndex(i)
            ' Zero attack angle uses the shape value for the pier type; any other angle takes
            ' GetLarsonK from the pier's length and width.
            If mAngleOfAttack = 0 Then
                mdLarsonPierK = LaursenPierK(Piers.PierType(j))
            Else
                mdPierLength = Piers.PierLength(j)
                mdPierWidth = Piers.PierWidth(j)
                mdLarsonPierK = GetLarsonK(mAngleOfAttack, _
                                     mdPierLength, _
                                     mdPierWidth)
            End If
            'K1 used for geometry : pier shape
            If mAngleOfAttack < 5.01 Then
                dK1 = modIBCPiers.CSU_K1(Piers.PierType(j))
            Else
                dK1 = 1.0
            End If
            'K2 used to handle for angels of attack
            dK2 = 1.0
            ' K2 = (cos θ + (L/a)·sin θ)^0.65 with L/a capped at 12, then kept within 1 to 5 and
            ' rounded: 10 degrees and L/a 8 give 2.374^0.65 ≈ 1.75. At 1 degree or less K2 stays
            ' 1.
            If mAngleOfAttack > 1 Then
                mdPierLength = Piers.PierLength(j)
                mdPierWidth = Piers.PierWidth(j)
                dTemp = mdPierLength / mdPierWidth
                If dTemp > 12.0 Then dTemp = 12
                dK2 = Cos(mAngleOfAttack * 3.14159265358979 / 180) _
                    + dTemp * Sin(mAngleOfAttack * 3.14159265358979 / 180)
                dK2 = dK2 ^ 0.65
                If dK2 > 5.0 Then dK2 = 5.0
                If dK2 < 1.0 Then dK2 = 1.0
                dK2 = Round(dK2, 2) 'see page 113 of HEC18
            End If

            Piers.LaursenPierK(j) = mdLarsonPierK
            Piers.CSU_K1(j) = dK1
            Piers.CSU_K2(j) = dK2
            'K3 is used for Sediment Pariticle size D50 < 0.2mm : HEC18: Equation 26
            Piers.CSU_K3(j) = 1.1

        Next
    End Sub

    ''' <summary>
    ''' CSU pier scour ys = 2·K·(y/a)^0.35·Fr^0.43·a, with Fr taken from the flood's dCSU_V; the
    ''' depth and width are passed ByRef but only read.
    ''' </summary>
    Public Function ComputerCSUPierScour2(ByVal lQNum As Integer, ByRef PierDepth As Double, _
                                          ByRef CSU_KTotal As Double, ByRef PierWidth As Double, _
                                          ByVal PierType As Integer) As Double
        Dim dPierScour As Double
        Dim dVsubScr As Double
        Dim bIsSquareKnose As Boolean
        Dim CriticalVelocity As Double
        ' Depths under 0.1 return no scour, which also keeps the square root and ratio away from
        ' zero depth.
        If PierDepth < 0.1 Then
            Return 0.0
        End If
        dVsubScr = mFloodway(lQNum).dCSU_V ' this is average velocity in bridge for the q2
        bIsSquareKnose = CSU_MaxScourDepth(PierType)
        ' Despite its name this is a Froude number: V 4 and depth 10 give 4/17.94 ≈ 0.223, and
        ' with K 1.1 and width 3 the scour is about 5.28.
        CriticalVelocity = dVsubScr / Sqrt(32.2 * PierDepth)
        dPierScour = 2 * CSU_KTotal * (PierDepth / PierWidth) ^ 0.35 * CriticalVelocity ^ 0.43 * PierWidth
        ' Under 5 degrees of attack, pier types for which CSU_MaxScourDepth returns True are
        ' capped at 2.4 widths when that value is 0.8 or less and at 3 widths above it.
        If mAngleOfAttack < 5 Then
            If bIsSquareKnose = True Then
                If CriticalVelocity <= 0.8 Then

                    If dPierScour > (2.4 * PierWidth) Then
                        dPierScour = (2.4 * PierWidth)
                    End If
                Else

                    If dPierScour > (3.0 * PierWidth) Then
                        dPierScour = (3.0 * PierWidth)
                    End If

                End If
            End If
        End If
        Return dPierScour
    End Function

    Public Property HasPiersForScour() As Boolean
        Get
            HasPiersForScour = mHasPiersForScour
        End Get
        Set(ByVal value As Boolean)
            mHasPiersForScour = value
        End Set
    End Property

    Public Property LiveBed() As Boolean
        Get
            LiveBed = mbLiveBed
        End Get
        Set(ByVal value As Boolean)
            mbLiveBed = value
        End Set
    End Property

    Public Property D50() As String
        Get
            D50 = msD50
        End Get
        Set(ByVal value As String)
            msD50 = value
        End Set
    End Property

    ''' <summary>
    ''' Clear-water depth y2 = (0.0077·Q²/(Dm^(2/3)·W²))^(3/7), where Dm is 1.25 times D50 in feet
    ''' and W the skew-projected bridge width.
    ''' </summary>
    Public Sub ComputeClearWaterContraction(ByVal lQNum As Integer)
        'compute the equilibrium y2
        Dim c As Double
        c = 0.0077
        Dim D50ft As Double
        ' Uses mdD50ft as last set by DetermineWhetherD50; with no valid D50 it stays at its
        ' earlier value, 0 if never set.
        D50ft = 1.25 * mdD50ft
        If mScourWithOverTopping = True Then
            mFloodway(lQNum).dClearWaterY2 = c * mFloodway(lQNum).dQ_Bridge_OverTop ^ 2 _
                / (D50ft ^ (2 / 3) * mFloodway(lQNum).dBWidth ^ 2)
        Else
            mFloodway(lQNum).dClearWaterY2 = c * mFloodway(lQNum).dQ2 ^ 2 _
                / (D50ft ^ (2 / 3) * mFloodway(lQNum).dBWidth ^ 2)
        End If

        mFloodway(lQNum).dClearWaterY2 = mFloodway(lQNum).dClearWaterY2 ^ (3 / 7)
        ' Ys is measured against the valley depth, so a y2 shallower than the valley depth gives a
        ' negative value.
        mFloodway(lQNum).dClearWaterYs = mFloodway(lQNum).dClearWaterY2 - mFloodway(lQNum).dValleyDepth

    End Sub

    ''' <summary>
    ''' Turns on K4 only when D50 is valid and D95 text is numeric and both sizes meet the
    ''' coarse-bed thresholds of 2 mm and 20 mm; otherwise K4 stays off and pier scour uses K4 = 1.
    ''' </summary>
    Public Sub ComputeCSUPierKs()
        'determines whether K4 is computed
        'assumes cpiers has been sorted
        mComputeCSUK4 = False
        If mHasD50Value = True Then
            If Trim(msD95) <> "" Then
                If IsNumeric(msD95) Then
                    ' D95 is entered in inches: 1 inch gives 25.4 mm, which meets the 20 mm
                    ' threshold.
                    mdD95mm = CDbl(msD95) * 25.4
                    'If D50 >= 2mm and D95 >= 20mm, then Ignore K3 and use K4
                    If mdD50mm >= 2.0 And mdD95mm >= 20 Then
                        mdD95ft = CDbl(msD95) / 12
                        mComputeCSUK4 = True
                    End If
                End If
            End If
        End If

    End Sub

    Public Function CSU_V1(ByVal i As Integer) As Double
        CSU_V1 = mFloodway(i).dCSU_V
    End Function
    Public Property D95() As String
        Get
            D95 = msD95
        End Get
        Set(ByVal value As String)
            msD95 = value
        End Set
    End Property

    Public Property BridgeRiverValley() As cBridgeRiverValley
        Get
            BridgeRiverValley = BridgeValley
        End Get
        Set(ByVal value As cBridgeRiverValley)
            BridgeValley = value
        End Set
    End Property

    Public Function Qa(ByVal i As Integer) As Double
        Qa = mFloodway(i).dQa
    End Function

    Public Function Qb(ByVal i As Integer) As Double
        Qb = mFloodway(i).dQb
    End Function

    Public Function Qc(ByVal i As Integer) As Double
        Qc = mFloodway(i).dQc
    End Function

    Public Function QCheckAbut(ByVal i As Integer) As Double
        QCheckAbut = mFloodway(i).dQcheckAdBut
    End Function

    Public Function WAa(ByVal i As Integer) As Double
        WAa = mFloodway(i).dWAa
    End Function

    Public Function WAb(ByVal i As Integer) As Double
        WAb = mFloodway(i).dWAb
    End Function

    Public Function WAc(ByVal i As Integer) As Double
        WAc = mFloodway(i).dWAc
    End Function
    Public Function TWa(ByVal i As Integer) As Double
        TWa = mFloodway(i).dTWa
    End Function

    Public Function TWb(ByVal i As Integer) As Double
        TWb = mFloodway(i).dTWb
    End Function

    Public Function TWc(ByVal i As Integer) As Double
        TWc = mFloodway(i).dTWc
    End Function

    Public Function Qe_LA(ByVal i As Integer) As Double
        Qe_LA = mFloodway(i).dQe_LA
    End Function

    Public Function Qe_RA(ByVal i As Integer) As Double
        Qe_RA = mFloodway(i).dQe_RA
    End Function

    Public Function V_LA(ByVal i As Integer) As Double
        V_LA = mFloodway(i).dV_LA
    End Function

    Public Function V_RA(ByVal i As Integer) As Double
        V_RA = mFloodway(i).dV_RA
    End Function

    Public Function y_LA(ByVal i As Integer) As Double
        y_LA = mFloodway(i).dy_LA
    End Function

    Public Function y_RA(ByVal i As Integer) As Double
        y_RA = mFloodway(i).dy_RA
    End Function

    Public Function EL_LA(ByVal i As Integer) As Double
        EL_LA = mFloodway(i).dEL_LA
    End Function

    Public Function EffFlow_LA(ByVal i As Integer) As Double
        EffFlow_LA = mFloodway(i).dEffFlow_LA
    End Function

    Public Function EL_RA(ByVal i As Integer) As Double
        EL_RA = mFloodway(i).dEL_RA
    End Function

    Public Function EffFlow_RA(ByVal i As Integer) As Double
        EffFlow_RA = mFloodway(i).dEffFlow_RA
    End Function
    Public Function ys_Froehlich_LA(ByVal i As Integer) As Double
        ys_Froehlich_LA = mFloodway(i).dys_LA
    End Function

    Public Function ys_Froehlich_RA(ByVal i As Integer) As Double
        ys_Froehlich_RA = mFloodway(i).dys_RA
    End Function

    ''' <summary>
    ''' Width of the left HIRE strip, from its end station up to the bridge edge; 0 when the search
    ''' found no strip.
    ''' </summary>
    Public Function HIRE_LA_CalcWidth(ByVal i As Integer) As Double
        HIRE_LA_CalcWidth = mFloodway(i).dLeftValleyBStation - mFloodway(i).dHIRE_LA_EndLoc
    End Function

    Public Function HIRE_LA_ys(ByVal i As Integer) As Double
        HIRE_LA_ys = mFloodway(i).dHIRE_LA_ys
    End Function

    Public Function HIRE_LA_NotApplicable(ByVal i As Integer) As Boolean
        HIRE_LA_NotApplicable = mFloodway(i).dHIRE_LA_NotApplicable
    End Function

    Public Function HIRE_LA_LtoYratio(ByVal i As Integer) As Double
        HIRE_LA_LtoYratio = mFloodway(i).dHIRE_LA_LtoYratio
    End Function

    Public Function HIRE_LA_Q_RATIO(ByVal i As Integer) As Double
        HIRE_LA_Q_RATIO = mFloodway(i).dHIRE_LA_QFactor
    End Function

    Public Function HIRE_LA_Q(ByVal i As Integer) As Double
        HIRE_LA_Q = mFloodway(i).dHIRE_LA_Q
    End Function

    Public Function HIRE_LA_WA(ByVal i As Integer) As Double
        HIRE_LA_WA = mFloodway(i).dHIRE_LA_WA
    End Function

    Public Function HIRE_LA_TW(ByVal i As Integer) As Double
        HIRE_LA_TW = mFloodway(i).dHIRE_LA_TW
    End Function

    Public Function HIRE_LA_V(ByVal i As Integer) As Double
        HIRE_LA_V = mFloodway(i).dHIRE_LA_V
    End Function

    Public Function HIRE_LA_y(ByVal i As Integer) As Double
        HIRE_LA_y = mFloodway(i).dHIRE_LA_y
    End Function
    ''' <summary>
    ''' Width of the right HIRE strip, from the bridge edge out to its end station; 0 when the
    ''' search found no strip.
    ''' </summary>
    Public Function HIRE_RA_CalcWidth(ByVal i As Integer) As Double
        HIRE_RA_CalcWidth = mFloodway(i).dHIRE_RA_EndLoc - mFloodway(i).dRightValleyBStation
    End Function

    Public Function HIRE_RA_ys(ByVal i As Integer) As Double
        HIRE_RA_ys = mFloodway(i).dHIRE_RA_ys
    End Function

    Public Function HIRE_RA_NotApplicable(ByVal i As Integer) As Boolean
        HIRE_RA_NotApplicable = mFloodway(i).dHIRE_RA_NotApplicable
    End Function

    Public Function HIRE_RA_Q_RATIO(ByVal i As Integer) As Double
        HIRE_RA_Q_RATIO = mFloodway(i).dHIRE_RA_QFactor
    End Function

    Public Function HIRE_RA_Q(ByVal i As Integer) As Double
        HIRE_RA_Q = mFloodway(i).dHIRE_RA_Q
    End Function

    Public Function HIRE_RA_WA(ByVal i As Integer) As Double
        HIRE_RA_WA = mFloodway(i).dHIRE_RA_WA
    End Function

    Public Function HIRE_RA_TW(ByVal i As Integer) As Double
        HIRE_RA_TW = mFloodway(i).dHIRE_RA_TW
    End Function

    Public Function HIRE_RA_V(ByVal i As Integer) As Double
        HIRE_RA_V = mFloodway(i).dHIRE_RA_V
    End Function

    Public Function HIRE_RA_y(ByVal i As Integer) As Double
        HIRE_RA_y = mFloodway(i).dHIRE_RA_y
    End Function

    Public Function HIRE_RA_LtoYratio(ByVal i As Integer) As Double
        HIRE_RA_LtoYratio = mFloodway(i).dHIRE_RA_LtoYratio
    End Function

    ''' <summary>
    ''' Splits every wetted segment at the valley stage into the parts left of LeftPoint, between
    ''' the two points, and right of RightPoint, summing each part into TopWidths 1 to 3; a segment
    ''' from 50 to 400 with points 100 and 300 adds 50, 200 and 100.
    ''' </summary>
    Public Sub ComputeTopWidths(ByVal lQNum As Integer, _
                                ByRef LeftPoint As Double, _
                                ByRef RightPoint As Double, _
                                ByRef TopWidths() As Double)
        Dim LP, RP As Single
        Dim i As Integer
        Dim dTopWidth As Double
        Dim dTopWidthLOB As Double
        Dim dWidth2 As Double
        Dim lWSLines As New cWSLine
        lWSLines.WSElev = mFloodway(lQNum).dValleyStage
        ValXSec.GetWSPlotLines(lWSLines)
        Dim NumLine As Integer
        NumLine = 3
        ' ReDim without Preserve gives a fresh array of zeros, so sums never carry over from the
        ' caller's earlier use of the array.
        ReDim TopWidths(NumLine)

        ' In the valley banks, I want the LOB station to be x pt low to y pt higher than the 
        ' left bridge width.  I want the LOB abutment area at the bridge
        Dim dBLeft As Double
        Dim dBRight As Double

        dBLeft = LeftPoint
        dBRight = RightPoint

        For i = 1 To lWSLines.NumberOfLines

            dTopWidth = 0
            dTopWidthLOB = 0
            dWidth2 = 0

            LP = lWSLines.GetLinePoint(i, 1)
            RP = lWSLines.GetLinePoint(i, 3)
            If LP < dBLeft Then
                If RP <= dBLeft Then
                    dTopWidth = RP - LP
                Else
                    dTopWidth = dBLeft - LP
                End If
            End If

            If RP > dBLeft Then
                If LP < dBRight Then
                    dTopWidthLOB = RP - LP
                    If LP < dBLeft Then dTopWidthLOB = dTopWidthLOB - (dBLeft - LP)
                    If RP > dBRight Then dTopWidthLOB = dTopWidthLOB - (RP - dBRight)
                End If
            End If

            If RP > dBRight Then
                If LP >= dBRight Then
                    dWidth2 = RP - LP
                Else
                    dWidth2 = RP - dBRight
                End If
            End If

            TopWidths(1) = TopWidths(1) + dTopWidth
            TopWidths(2) = TopWidths(2) + dTopWidthLOB
            TopWidths(3) = TopWidths(3) + dWidth2
        Next
    End Sub

    ''' <summary>
    ''' K1 is 0.82 unless the bridge abutment type is 1, which gives 0.55; K2 = ((90 ∓
    ''' skew)/90)^0.13, so 20 degrees gives about 0.968 on the left and 1.026 on the right.
    ''' </summary>
    Public Sub ComputeAbutScourCoefficients()
        dK1_LA = 0.82
        dK1_RA = 0.82

        'Included and extra option for valley abutment types.

        If BridgeXSec.AbutmentType = 1 Then
            dK1_LA = 0.55
            dK1_RA = 0.55
        End If
        ' Uses the skew held by BridgeValley, not the one parsed by SkewDataCheck, and stores the
        ' resulting angles for reporting.
        dFroehlich_K2_Theta_LA = 90.0 - BridgeValley.BridgeSkewDegreeValue
        dFroehlich_K2_Theta_RA = 90.0 + BridgeValley.BridgeSkewDegreeValue

        dK2_LA = ((90.0 - BridgeValley.BridgeSkewDegreeValue) / 90.0) ^ 0.13
        dK2_RA = ((90.0 + BridgeValley.BridgeSkewDegreeValue) / 90.0) ^ 0.13
    End Sub

    Public Property FroelichAbutmentLengthPercent() As String
        Get
            FroelichAbutmentLengthPercent = mFroelichAbutmentLengthPercent
        End Get
        Set(ByVal Value As String)
            mFroelichAbutmentLengthPercent = Value
        End Set
    End Property
    ''' <summary>
    ''' Must run before any flood's effective-length search; ComputeScour calls it once per run.
    ''' </summary>
    Public Sub GetFroehlichAbutEffectiveLengthFactor()
        mFroelichAbutmentEffectiveLengthFactor = CDbl(mFroelichAbutmentLengthPercent) / 100
    End Sub


    Public Function NumPiers(ByVal QNum As Integer) As Integer
        NumPiers = mFloodway(QNum).LaursenPierScour.NumPiers
    End Function

    Public Function LaursenPierScour(ByVal QNum As Integer, _
                                     ByVal PierNum As Integer) As Double
        LaursenPierScour = mFloodway(QNum).LaursenPierScour.LaursenPierScour(PierNum)
    End Function

    Public Function CSU_PierScour(ByVal QNum As Integer, _
                                  ByVal PierNum As Integer) As Double

        CSU_PierScour = mFloodway(QNum).LaursenPierScour.CSUPierScour(PierNum)

    End Function

    ''' <summary>
    ''' Pier-level values map positions through flood 1's sorted index, so at least one flood must
    ''' have been computed.
    ''' </summary>
    Public Function Piers_Station(ByVal PierNum As Integer) As Double
        Piers_Station = Piers(mFloodway(1).LaursenPierScour.SortedIndexNum(PierNum))
    End Function
    Public Function DepthAtThePier(ByVal QNum As Integer, _
                                   ByVal PierNum As Integer) As Double

        DepthAtThePier = mFloodway(QNum).LaursenPierScour.DepthAtPier(PierNum)

    End Function
    Public Function CSU_K4(ByVal QNum As Integer, _
                           ByVal PierNum As Integer) As Double
        CSU_K4 = mFloodway(QNum).LaursenPierScour.CSU_K4(PierNum)
    End Function

    Public Function CSU_KTotal(ByVal QNum As Integer, _
                               ByVal PierNum As Integer) As Double
        CSU_KTotal = mFloodway(QNum).LaursenPierScour.CSU_KTotal(PierNum)
    End Function

    Public Function Laursen_Pier_K(ByVal PierNum As Integer) _
          As Double
        Laursen_Pier_K = Piers.LaursenPierK(mFloodway(1).LaursenPierScour.SortedIndexNum(PierNum))
    End Function
    ''' <summary>
    ''' Returns the bridge-section minimum elevation for any pier number, the same datum the pier
    ''' depths are measured from.
    ''' </summary>
    Public Function Pier_Bottom_Elev(ByVal PierNum As Integer) _
          As Double
        Pier_Bottom_Elev = BridgeXSec.Ymin
    End Function
    Public Function CSU_K1(ByVal PierNum As Integer) _
          As Double
        CSU_K1 = Piers.CSU_K1(mFloodway(1).LaursenPierScour.SortedIndexNum(PierNum))
    End Function

    Public Function CSU_K2(ByVal PierNum As Integer) _
          As Double
        CSU_K2 = Piers.CSU_K2(mFloodway(1).LaursenPierScour.SortedIndexNum(PierNum))
    End Function

    Public Function CSU_K3(ByVal PierNum As Integer) _
          As Double
        CSU_K3 = Piers.CSU_K3(mFloodway(1).LaursenPierScour.SortedIndexNum(PierNum))
    End Function

    ''' <summary>
    ''' Scour elevation is that minimum elevation lowered by the pier's CSU scour depth for the
    ''' given flood.
    ''' </summary>
    Public Function Piers_CSU_ScourElev(ByVal QNum As Integer, _
                                    ByVal PierNum As Integer) As Double
        Piers_CSU_ScourElev = BridgeXSec.Ymin - mFloodway(QNum).LaursenPierScour.CSUPierScour(PierNum)
    End Function

    Public Function Piers_Laursen_ScourElev(ByVal QNum As Integer, _
                                    ByVal PierNum As Integer) As Double
        Piers_Laursen_ScourElev = BridgeXSec.Ymin - mFloodway(QNum).LaursenPierScour.LaursenPierScour(PierNum)
    End Function

    Public Property ScourWithOverTopping() As Boolean
        Get
            ScourWithOverTopping = mScourWithOverTopping
        End Get
        Set(ByVal Value As Boolean)
            mScourWithOverTopping = Value
        End Set
    End Property

    ''' <summary>
    ''' Reports the bridge discharge the scour equations actually used for this flood under the
    ''' current overtopping setting.
    ''' </summary>
    Public Function Bridge_Q(ByVal i As Integer) As Double
        Dim dQ As Double
        If mScourWithOverTopping = True Then
            dQ = mFloodway(i).dQ_Bridge_OverTop
        Else
            dQ = mFloodway(i).dQ2
        End If
        Bridge_Q = dQ
    End Function

    Public Function Q_Overtop_Left(ByVal i As Integer) As Double
        Q_Overtop_Left = mFloodway(i).dOverTop_Left
    End Function
    Public Function Q_Overtop_Right(ByVal i As Integer) As Double
        Q_Overtop_Right = mFloodway(i).dOverTop_Right
    End Function
    Public Function MainChannel_WettedArea(ByVal i As Integer) As Double
        MainChannel_WettedArea = mFloodway(i).MainChannel_WettedArea
    End Function
    Public Function MainChannel_Average_y(ByVal i As Integer) As Double
        MainChannel_Average_y = mFloodway(i).MainChannel_Average_y
    End Function
    Public Function MainChannel_Average_V(ByVal i As Integer) As Double
        MainChannel_Average_V = mFloodway(i).MainChannel_Average_V
    End Function

    Public Function MainChannel_Vc(ByVal i As Integer) As Double
        MainChannel_Vc = mFloodway(i).MainChannel_Vc
    End Function

    Public Function LiveBedOrClearWaterByCalc(ByVal i As Integer) As String
        LiveBedOrClearWaterByCalc = mFloodway(i).LiveBedOrClearWaterByCalc
    End Function


    ''' <summary>
    ''' Average depth is channel area over the valley width W1, not the channel's own top width;
    ''' both guards leave the previous value in place when the divisor is 0.
    ''' </summary>
    Public Sub Compute_MainChannel_Average_y_Depth(ByVal lQNum As Integer)
        'computes the average depth and velocity in the main channel
        'and decides between live bed and clear water
        If mFloodway(lQNum).dW1 > 0.0 Then
            mFloodway(lQNum).MainChannel_Average_y = mFloodway(lQNum).MainChannel_WettedArea / mFloodway(lQNum).dW1
        End If

        If mFloodway(lQNum).MainChannel_WettedArea > 0.0 Then
            mFloodway(lQNum).MainChannel_Average_V = mFloodway(lQNum).dQCH / mFloodway(lQNum).MainChannel_WettedArea
        End If
        ' Label is "No_D50" without a valid D50, otherwise "Live_Bed" unless the critical velocity
        ' exceeds the average channel velocity, which makes it "Clear_Water".
        mFloodway(lQNum).LiveBedOrClearWaterByCalc = "No_D50"
        If mHasD50Value Then
            mFloodway(lQNum).LiveBedOrClearWaterByCalc = "Live_Bed"
            ' Critical velocity Vc = 11.17·y^(1/6)·D50^(1/3) with depth and D50 in feet.
            mFloodway(lQNum).MainChannel_Vc = 11.17 * mFloodway(lQNum).MainChannel_Average_y ^ (1 / 6) * (mdD50ft ^ (1 / 3))
            If mFloodway(lQNum).MainChannel_Vc > mFloodway(lQNum).MainChannel_Average_V Then mFloodway(lQNum).LiveBedOrClearWaterByCalc = "Clear_Water"
        End If



    End Sub

    ''' <summary>
    ''' Clears the flag first, so empty, non-numeric, zero or negative D50 text leaves mHasD50Value
    ''' False and the earlier size values unchanged.
    ''' </summary>
    Public Sub DetermineWhetherD50()
        mHasD50Value = False
        If msD50 = "" Then
            Exit Sub
        End If
        If Not IsNumeric(msD50) Then
            Exit Sub
        End If
        Dim dValue As Double
        dValue = CDbl(msD50)
        If dValue <= 0.0 Then
            Exit Sub
        End If

        mdD50mm = CDbl(msD50) * 25.4        '25.4 mm = 1 in
        mdD50 = CDbl(msD50)
        mdD50ft = mdD50 / 12
        mHasD50Value = True

    End Sub
    Public Function LeftValleyBStation(ByVal i As Integer) As Double
        LeftValleyBStation = mFloodway(i).dLeftValleyBStation
    End Function
    Public Function RightValleyBStation(ByVal i As Integer) As Double
        RightValleyBStation = mFloodway(i).dRightValleyBStation
    End Function
    Public Function Froehlich_K1_LA() As Double
        Froehlich_K1_LA = dK1_LA
    End Function
    Public Function Froehlich_K2_LA() As Double
        Froehlich_K2_LA = dK2_LA
    End Function
    Public Function Froehlich_K1_RA() As Double
        Froehlich_K1_RA = dK1_RA
    End Function
    Public Function Froehlich_K2_RA() As Double
        Froehlich_K2_RA = dK2_RA
    End Function
    Public Function Froehlich_K2_Theta_LA() As Double
        Froehlich_K2_Theta_LA = dFroehlich_K2_Theta_LA
    End Function
    Public Function Froehlich_K2_Theta_RA() As Double
        Froehlich_K2_Theta_RA = dFroehlich_K2_Theta_RA
    End Function
    Public Function An2Skew(ByVal i As Integer) As Double
        An2Skew = mFloodway(i).dAn2Skew
    End Function

End Class
