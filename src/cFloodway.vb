''' <summary>
''' Computes, for each design discharge added, how far the left and right overbanks of a valley
''' cross section can be encroached. Auto mode works from an allowable water-surface rise; manual
''' mode works from user-given encroachment stations. Callers add discharges, set ValleyXSection and
''' the text inputs, and run DataCheck, which parses those inputs into the numbers the computation
''' reads. ComputeFloodWays then finds the valley stage through WSCalcs and splits flow with the
''' section's GetQGivenWS. Auto mode searches station by station at a stage raised by the target.
''' Manual mode keeps the user stations and searches for the stage instead.
''' </summary>
Public Class cFloodway
    Private WSCalcs As cWSCalcs
    Private ValXSec As cXSectionData

    ''' <summary>
    ''' Per-discharge records, 1-based: element 0 is created by ResetClass and never filled, and
    ''' AddDesignQ grows the array so its last index always equals mNumFWs.
    ''' </summary>
    Private mFloodway() As mFloodwayType
    ''' <summary>
    ''' Count of design discharges added; also the upper bound of the compute loop and of valid
    ''' accessor indexes.
    ''' </summary>
    Private mNumFWs As Integer
    ''' <summary>
    ''' Raw allowable rise as entered; only DataCheck converts it into mdTargetRise, so auto mode
    ''' computes with a rise of 0 until DataCheck has parsed it.
    ''' </summary>
    Private msTargetRise As String
    Private mdTargetRise As Double
    Private mlCompOption As Integer  'Auto=0, Manual=1

    'Added for Manual Calculations
    Private msUserLeftEncroachmentStation As String
    ''' <summary>
    ''' Numeric copies of the user stations, set only by DataCheck in manual mode; FindManualWSRise
    ''' and ComputeManualFloodWay read these, never the strings.
    ''' </summary>
    Private mdUserLeftEncroachmentStation As Double
    Private msUserRightEncroachmentStation As String
    Private mdUserRightEncroachmentStation As Double


    ''' <summary>
    ''' Clears all discharges, replaces WSCalcs with a fresh instance and drops the cross section,
    ''' so ValleyXSection must be set again before DataCheck in manual mode or ComputeFloodWays,
    ''' both of which use ValXSec. Target rise, option and user stations are kept.
    ''' </summary>
    Public Sub ResetClass()
        mNumFWs = 0  'No Q in array yet
        ReDim mFloodway(mNumFWs)
        WSCalcs = New cWSCalcs   'reset water surface calculations class
        ValleyXSection = Nothing    'reset cross section  
    End Sub

    Public Sub New()
        Call ResetClass()
    End Sub

    ''' <summary>
    ''' Appends a record holding only the return period and discharge; every computed field stays
    ''' zero until ComputeFloodWays runs. Duplicate return periods or discharges become separate
    ''' records.
    ''' </summary>
    Public Sub AddDesignQ(ByVal sRP As String, ByVal dQ As Double)
        Dim lQNum As Integer
        lQNum = 0
        mNumFWs = mNumFWs + 1
        ReDim Preserve mFloodway(mNumFWs)
        mFloodway(mNumFWs).sReturnPeriod = sRP
        mFloodway(mNumFWs).dDesignQ = dQ
    End Sub

    Public Property ValleyXSection() As cXSectionData
        Get
            ValleyXSection = ValXSec
        End Get
        Set(ByVal Value As cXSectionData)
            ValXSec = Value  'valley cross section
        End Set
    End Property

    ''' <summary>
    ''' Hands the current cross section to WSCalcs before the loop, so the stage search and
    ''' GetQGivenWS work on the same section. Records are processed in the order added and
    ''' overwritten in place; a CompOption other than 0 or 1 matches no case and leaves every record
    ''' as it was.
    ''' </summary>
    Public Sub ComputeFloodWays()
        Dim lQNum As Integer
        WSCalcs.XSection = ValXSec
        For lQNum = 1 To mNumFWs
            Select Case mlCompOption
                Case 0 'Auto
                    Call ComputeAutoFloodWay(lQNum)
                Case 1 'Manual
                    Call ComputeManualFloodWay(lQNum)
            End Select
        Next 'lQNum
    End Sub

    ''' <summary>
    ''' Fills one record for auto mode. Example: design Q 1000 splitting 200/700/100 at the valley
    ''' stage gives overbank 300 and fractions 0.667/0.333; if the channel carries 850 at the raised
    ''' stage, the overbanks must carry 150, shared 100 left and 50 right, and dQNewChk comes back
    ''' to 1000.
    ''' </summary>
    Private Sub ComputeAutoFloodWay(ByVal lQNum As Integer)
        'follows spreadsheet's lettering which starts with "A" for first variable.
        Dim dVarO As Double
        Dim dVarZ As Double
        Dim MegaW() As Double

        Dim i As Integer
        Dim lFlowInStreamW As Integer
        Dim bIsError As Boolean
        bIsError = False
        Dim DeltaFloodwayStage As Double
        Dim DFloodwayDepth As Double
        Dim lError As Integer ' 0 = no error,1 = Array Bounds error,2 = unknown error
        Dim sError As String
        Dim dDepthAtP As Double 'depth at pier, ft
        Dim DStage As Double
        sError = ""
        dVarZ = 0.0#    'counters
        ' The stage for the full design discharge comes from WSCalcs, over the section assigned in
        ' ComputeFloodWays.
        mFloodway(lQNum).dValleyStage = WSCalcs.GetElevGivenQ(mFloodway(lQNum).dDesignQ, DStage, mFloodway(lQNum).dValleyDepth, lFlowInStreamW)
        ReDim MegaW(3)

        Dim MegaK(3) As Double
        ' Splits flow at the valley stage using the bank stations; the code reads MegaW(1),
        ' MegaW(2) and MegaW(3) as left overbank, channel and right overbank flow, and dQcheck
        ' sums them for comparison with the design discharge.
        ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStage, ValXSec.LOBStation, ValXSec.ROBStation, DStage, dVarO, MegaW, dVarZ, MegaK)
        mFloodway(lQNum).dQcheck = 0.0#
        For i = 1 To 3
            mFloodway(lQNum).dQcheck = mFloodway(lQNum).dQcheck + MegaW(i)
        Next
        mFloodway(lQNum).dQL = MegaW(1)
        mFloodway(lQNum).dQCH = MegaW(2)
        mFloodway(lQNum).dQR = MegaW(3)
        mFloodway(lQNum).dQOB = mFloodway(lQNum).dQL + mFloodway(lQNum).dQR
        ' With no overbank flow the fractions and percentages are skipped and keep their previous
        ' values, so on a first run the new left and right flows below come out as zero.
        If mFloodway(lQNum).dQOB > 0.0# Then
            mFloodway(lQNum).dQLFrac = mFloodway(lQNum).dQL / mFloodway(lQNum).dQOB
            mFloodway(lQNum).dQRFrac = mFloodway(lQNum).dQR / mFloodway(lQNum).dQOB
            mFloodway(lQNum).dQLPer = mFloodway(lQNum).dQLFrac * 100.0#
            mFloodway(lQNum).dQRPer = mFloodway(lQNum).dQRFrac * 100.0#
        End If
        '3.Compute Floodway allowable rise
        mFloodway(lQNum).dValleyStageP1 = mFloodway(lQNum).dValleyStage + mdTargetRise
        ' In auto mode the recorded rise is exactly the target; the stage is raised by it and
        ' flows are recomputed at the original bank stations.
        mFloodway(lQNum).dWSRise = mdTargetRise
        ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStageP1, ValXSec.LOBStation, ValXSec.ROBStation, DStage, dVarO, MegaW, dVarZ, MegaK)
        mFloodway(lQNum).dQLP1 = MegaW(1)  'get +1 ft wsel
        mFloodway(lQNum).dQCHNew = MegaW(2)
        mFloodway(lQNum).dQCHP1 = MegaW(2)
        mFloodway(lQNum).dQRP1 = MegaW(3)
        ' Whatever the channel cannot carry at the raised stage must stay in the overbanks;
        ' clamping to zero covers a channel that alone carries more than the design discharge,
        ' which makes both station searches return the bank stations.
        mFloodway(lQNum).dQOBNew = mFloodway(lQNum).dDesignQ - mFloodway(lQNum).dQCHNew  'Subtract conveyance q from total q withconveyance with rise
        If mFloodway(lQNum).dQOBNew < 0.0# Then mFloodway(lQNum).dQOBNew = 0.0#
        ' The remaining overbank flow is shared in the same left/right proportions as at the
        ' valley stage.
        mFloodway(lQNum).dQLNew = mFloodway(lQNum).dQLFrac * mFloodway(lQNum).dQOBNew
        mFloodway(lQNum).dQRNew = mFloodway(lQNum).dQRFrac * mFloodway(lQNum).dQOBNew
        mFloodway(lQNum).dQNewChk = mFloodway(lQNum).dQLNew + mFloodway(lQNum).dQCHNew + mFloodway(lQNum).dQRNew
        ' The station searches read dQLNew, dQRNew, dQLP1, dQRP1 and dValleyStageP1 from this
        ' record, so they must follow the assignments above; they also write dQLNewCalc and
        ' dQRNewCalc.
        mFloodway(lQNum).dLeftEncroachmentStation = GetLeftEncroachmentStation(lQNum)
        mFloodway(lQNum).dRightEncroachmentStation = GetRightEncroachmentStation(lQNum)
        ' Widths are measured outward from each bank, so they are zero when a search returns the
        ' bank station itself.
        mFloodway(lQNum).dLeftFloodwayWidth = ValXSec.LOBStation() - mFloodway(lQNum).dLeftEncroachmentStation
        mFloodway(lQNum).dRightFloodwayWidth = mFloodway(lQNum).dRightEncroachmentStation - ValXSec.ROBStation

        ' Avoids dividing by a clamped zero overbank flow; in that case the percentages keep their
        ' previous values.
        If mFloodway(lQNum).dQOBNew > 0.0# Then
            mFloodway(lQNum).dQLNewOBPer = mFloodway(lQNum).dQLNew / mFloodway(lQNum).dQOBNew * 100.0#
            mFloodway(lQNum).dQRNewOBPer = mFloodway(lQNum).dQRNew / mFloodway(lQNum).dQOBNew * 100.0#
        End If
    End Sub

    Public Function NumFWs() As Integer
        Return (mNumFWs)
    End Function

    ''' <summary>
    ''' Record accessors take indexes from 1 to NumFWs; index 0 returns an empty record and higher
    ''' indexes raise an out-of-range error. Values are meaningful only after ComputeFloodWays.
    ''' </summary>
    Public Function FW_Q(ByVal i As Integer) As Double
        Return (mFloodway(i).dDesignQ)
    End Function

    Public Function FW_RP(ByVal i As Integer) As String
        Return (mFloodway(i).sReturnPeriod)
    End Function

    Public Function FW_ValleyStage(ByVal i As Integer) As Double
        Return (mFloodway(i).dValleyStage)
    End Function

    Public Function FW_ValleyStageP1(ByVal i As Integer) As Double
        Return (mFloodway(i).dValleyStageP1)
    End Function

    Public Function FW_ValleyDepth(ByVal i As Integer) As Double
        Return (mFloodway(i).dValleyDepth)
    End Function

    Public Function FW_QL(ByVal i As Integer) As Double
        Return (mFloodway(i).dQL)
    End Function

    Public Function FW_QCH(ByVal i As Integer) As Double
        Return (mFloodway(i).dQCH)
    End Function

    Public Function FW_QR(ByVal i As Integer) As Double
        Return (mFloodway(i).dQR)
    End Function

    Public Function FW_QOB(ByVal i As Integer) As Double
        Return (mFloodway(i).dQOB)
    End Function

    Public Function FW_QLPer(ByVal i As Integer) As Double
        Return (mFloodway(i).dQLPer)
    End Function

    Public Function FW_QRPer(ByVal i As Integer) As Double
        Return (mFloodway(i).dQRPer)
    End Function

    Public Function FW_Qcheck(ByVal i As Integer) As Double
        Return (mFloodway(i).dQcheck)
    End Function

    Public Function FW_QCHNew(ByVal i As Integer) As Double
        Return (mFloodway(i).dQCHNew)
    End Function

    Public Function FW_QOBNew(ByVal i As Integer) As Double
        Return (mFloodway(i).dQOBNew)
    End Function

    Public Function FW_QLNew(ByVal i As Integer) As Double
        Return (mFloodway(i).dQLNew)
    End Function

    Public Function FW_QRNew(ByVal i As Integer) As Double
        Return (mFloodway(i).dQRNew)
    End Function

    Public Function FW_QNewChk(ByVal i As Integer) As Double
        Return (mFloodway(i).dQNewChk)
    End Function

    Public Function FW_LeftEncroachmentStation(ByVal i As Integer) As Double
        Return (mFloodway(i).dLeftEncroachmentStation)
    End Function
    ''' <summary>
    ''' In auto mode this is the flow difference found at the chosen left station; in manual mode it
    ''' equals dQLNew.
    ''' </summary>
    Public Function FW_QLNewCalc(ByVal i As Integer) As Double
        Return (mFloodway(i).dQLNewCalc)
    End Function

    Public Function FW_RightEncroachmentStation(ByVal i As Integer) As Double
        Return (mFloodway(i).dRightEncroachmentStation)
    End Function

    ''' <summary>
    ''' Same as the left value: the search result in auto mode, dQRNew in manual mode.
    ''' </summary>
    Public Function FW_QRNewCalc(ByVal i As Integer) As Double
        Return (mFloodway(i).dQRNewCalc)
    End Function
    Public Function FW_LeftFloodwayWidth(ByVal i As Integer) As Double
        Return (mFloodway(i).dLeftFloodwayWidth)
    End Function

    Public Function FW_RightFloodwayWidth(ByVal i As Integer) As Double
        Return (mFloodway(i).dRightFloodwayWidth)
    End Function

    ''' <summary>
    ''' Equals the target rise in auto mode and the searched stage rise in manual mode.
    ''' </summary>
    Public Function FW_WSRise(ByVal i As Integer) As Double
        Return (mFloodway(i).dWSRise)
    End Function

    Public Function FW_QLNewOBPer(ByVal i As Integer) As Double
        Return (mFloodway(i).dQLNewOBPer)
    End Function


    Public Function FW_QRNewOBPer(ByVal i As Integer) As Double
        Return (mFloodway(i).dQRNewOBPer)
    End Function

    ''' <summary>
    ''' Steps leftward from the left bank. At each station it takes dQLP1 minus the left flow
    ''' GetQGivenWS returns with that station as the left boundary, and looks for a difference
    ''' within 0.1 of dQLNew. It first steps one station unit at a time, then backs up a step and
    ''' moves 0.1 units at a time. It returns at the first match or at the first station that
    ''' overshoots. Public, but it reads fields set by ComputeAutoFloodWay, so it only makes sense
    ''' after that has run.
    ''' </summary>
    Public Function GetLeftEncroachmentStation(ByVal lQNum As Integer) As Double
        'follows spreadsheet's lettering which starts with "A" for first variable.
        Dim dVarO As Double
        Dim dVarZ As Double
        Dim DStage As Double
        Dim MegaW(3) As Double
        Dim DFloodwayStageP1 As Double
        Dim DelQStart As Double
        Dim LOBStationTemp As Double  'temp left overbank station
        Dim iter As Double
        Dim DelQ As Double
        Dim DeltaQ As Double
        Dim MegaK(3) As Double
        ' DeltaQ serves both as the flow tolerance and as the fine station step.
        DeltaQ = 0.1
        LOBStationTemp = ValXSec.LOBStation  'save LOB station 
        DelQStart = mFloodway(lQNum).dQLNew   'new left overbank Q
        DFloodwayStageP1 = mFloodway(lQNum).dQLP1
        mFloodway(lQNum).dQLNewCalc = 0.0#
        ' No flow to remove on the left, so the encroachment sits at the bank and dQLNewCalc stays
        ' 0.
        If DelQStart <= 0.0# Then Return (LOBStationTemp) 'if no flow then station = LOB station
        'Adjust the LOB station until calculated flow>= change in flow
        iter = ValXSec.LOBStation
        DelQ = 0.0#
        ' Example: target 100; if the difference is 90 at LOB-5 and 115 at LOB-6, this pass stops
        ' at LOB-6, and the fine pass tries LOB-5.1, LOB-5.2 and so on until within 0.1 of 100 or
        ' above it.
        Do
            iter = iter - 1.0#
            ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStageP1, iter, ValXSec.ROBStation, DStage, dVarO, MegaW, dVarZ, MegaK)
            DelQ = DFloodwayStageP1 - MegaW(1)
            If System.Math.Abs(DelQ - DelQStart) < DeltaQ Then
                LOBStationTemp = iter
                mFloodway(lQNum).dQLNewCalc = DelQ
                Return (LOBStationTemp)
            End If
        Loop Until DelQ >= DelQStart
        ' Undoes the overshooting whole step so the fine pass starts from the last station whose
        ' difference was still below the target.
        iter = iter + 1.0#
        Do
            iter = iter - DeltaQ
            ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStageP1, iter, ValXSec.ROBStation, DStage, dVarO, MegaW, dVarZ, MegaK)
            DelQ = DFloodwayStageP1 - MegaW(1)
            If System.Math.Abs(DelQ - DelQStart) < DeltaQ Then
                LOBStationTemp = iter
                mFloodway(lQNum).dQLNewCalc = DelQ
                Return (LOBStationTemp)
            End If
        Loop Until DelQ >= DelQStart
        ' The fine pass ended by overshooting; the first station past the target is returned with
        ' its difference recorded.
        LOBStationTemp = iter
        mFloodway(lQNum).dQLNewCalc = DelQ
        Return (LOBStationTemp)
    End Function

    ''' <summary>
    ''' Mirror of the left search: steps rightward from the right bank, uses MegaW(3) with the
    ''' station as the right boundary, and compares dQRP1 minus that flow with dQRNew, with the same
    ''' steps and tolerance.
    ''' </summary>
    Public Function GetRightEncroachmentStation(ByVal lQNum As Integer) As Double
        'follows spreadsheet's lettering which starts with "A" for first variable.
        Dim dVarO As Double
        Dim dVarZ As Double
        Dim DStage As Double
        Dim MegaW(3) As Double
        Dim DFloodwayStageP1 As Double
        Dim DelQStart As Double
        Dim ROBStationTemp As Double  'temp right overbank station
        Dim iter As Double
        Dim DelQ As Double
        Dim DeltaQ As Double
        Dim MegaK(3) As Double
        DeltaQ = 0.1
        ROBStationTemp = ValXSec.ROBStation  'save ROB station 
        DelQStart = mFloodway(lQNum).dQRNew   'new Right overbank Q
        DFloodwayStageP1 = mFloodway(lQNum).dQRP1
        mFloodway(lQNum).dQRNewCalc = 0.0#
        ' No flow to remove on the right, so the encroachment sits at the bank and dQRNewCalc
        ' stays 0.
        If DelQStart <= 0.0# Then Return (ROBStationTemp)
        'Adjust the ROB station until calculated flow>= change in flow
        iter = ValXSec.ROBStation
        DelQ = 0.0#
        Do
            iter = iter + 1
            ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStageP1, ValXSec.LOBStation, iter, DStage, dVarO, MegaW, dVarZ, MegaK)
            DelQ = DFloodwayStageP1 - MegaW(3)
            If System.Math.Abs(DelQ - DelQStart) < DeltaQ Then
                ROBStationTemp = iter
                mFloodway(lQNum).dQRNewCalc = DelQ
                Return (ROBStationTemp)
            End If
        Loop Until DelQ >= DelQStart
        ' Back one whole step to the last station still below the target before the 0.1-unit pass.
        iter = iter - 1.0#
        Do
            iter = iter + DeltaQ
            ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStageP1, ValXSec.LOBStation, iter, DStage, dVarO, MegaW, dVarZ, MegaK)
            DelQ = DFloodwayStageP1 - MegaW(3)
            If System.Math.Abs(DelQ - DelQStart) < DeltaQ Then
                ROBStationTemp = iter
                mFloodway(lQNum).dQRNewCalc = DelQ
                Return (ROBStationTemp)
            End If
        Loop Until DelQ >= DelQStart
        ROBStationTemp = iter
        mFloodway(lQNum).dQRNewCalc = DelQ

        Return (ROBStationTemp)
    End Function

    ''' <summary>
    ''' Stored as text only; DataCheck validates and converts it, so setting it without running
    ''' DataCheck leaves the numeric rise the computation uses unchanged.
    ''' </summary>
    Public Property TargetRise() As String
        Get
            TargetRise = msTargetRise
        End Get
        Set(ByVal Value As String)
            msTargetRise = Value  'max allowable rise or 0 if unconstrictied
        End Set
    End Property

    ''' <summary>
    ''' 0 selects the auto search and 1 the user stations; DataCheck skips all station checks when
    ''' it is 0, and ComputeFloodWays ignores any other value.
    ''' </summary>
    Public Property CompOption() As Integer
        Get
            CompOption = mlCompOption
        End Get
        Set(ByVal Value As Integer)
            mlCompOption = Value  'floodway computation option
        End Set
    End Property

    ''' <summary>
    ''' Read only in manual mode, and only through the numbers DataCheck parses from it.
    ''' </summary>
    Public Property UserLeftEncroachmentStation() As String
        Get
            UserLeftEncroachmentStation = msUserLeftEncroachmentStation
        End Get
        Set(ByVal Value As String)
            msUserLeftEncroachmentStation = Value
        End Set
    End Property
    Public Property UserRightEncroachmentStation() As String
        Get
            UserRightEncroachmentStation = msUserRightEncroachmentStation
        End Get
        Set(ByVal Value As String)
            msUserRightEncroachmentStation = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts with bIsError set and returns at the first failed rule with its message, so bIsError
    ''' ends False only when every rule reached has passed; sErrMsg is left untouched on success. It
    ''' also stores the parsed numbers the computations use, and its manual checks read ValXSec, so
    ''' the cross section must be set first.
    ''' </summary>
    Public Sub DataCheck(ByRef bIsError As Boolean, ByRef sErrMsg As String)
        bIsError = True 'init  to bad

        If msTargetRise = "" Then
            sErrMsg = "Please enter an Allowable rise due to encroachment."
            Exit Sub
        End If

        If IsNumeric(msTargetRise) = False Then
            sErrMsg = "The Allowable rise due to encroachment can not be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        ' The rise is stored before the range check, so a rejected zero or negative value still
        ' replaces mdTargetRise.
        mdTargetRise = CDbl(msTargetRise)
        If mdTargetRise <= 0.0# Then
            sErrMsg = "The Allowable rise due to encroachment must be > 0."
            Exit Sub
        End If

        ' Auto mode needs only the rise; the user stations are neither checked nor parsed.
        If CompOption = 0 Then
            bIsError = False
            Exit Sub
        End If

        If msUserLeftEncroachmentStation = "" Then
            sErrMsg = "A Left Encroachment Station is required for Manual Mode."
            Exit Sub
        End If

        If IsNumeric(msUserLeftEncroachmentStation) = False Then
            sErrMsg = "The Left Encroachment Station can not be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdUserLeftEncroachmentStation = CDbl(msUserLeftEncroachmentStation)
        ' The left station must lie from the smallest section station to the left bank inclusive,
        ' e.g. Xmin 0 and LOB 200 accept 0 through 200.
        If mdUserLeftEncroachmentStation < ValXSec.Xmin Then
            sErrMsg = "The Left Encroachment Station is less than the smallest valley station. The Left Encroachment Station must be >= the smallest Valley Station."
            Exit Sub
        End If
        If mdUserLeftEncroachmentStation > ValXSec.LOBStation Then
            sErrMsg = "The Left Encroachment Station is greater than the Valley LOB station. The Left Encroachment Station must be <= the Valley LOB Station."
            Exit Sub
        End If

        If msUserRightEncroachmentStation = "" Then
            sErrMsg = "A Right Encroachment Station is required for Manual Mode."
            Exit Sub
        End If

        If IsNumeric(msUserRightEncroachmentStation) = False Then
            sErrMsg = "The Right Encroachment Station can not be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdUserRightEncroachmentStation = CDbl(msUserRightEncroachmentStation)
        ' The right station must lie from the right bank to the largest section station inclusive.
        If mdUserRightEncroachmentStation < ValXSec.ROBStation Then
            sErrMsg = "The Right Encroachment Station is less than the Valley ROB station. The Right Encroachment Station must be >= the Valley ROB Station."
            Exit Sub
        End If
        If mdUserRightEncroachmentStation > ValXSec.Xmax Then
            sErrMsg = "The Right Encroachment Station is greater than the largest valley station. The Right Encroachment Station must be <= the largest Valley Station."
            Exit Sub
        End If
        ' Equal stations are rejected as well as reversed ones.
        If mdUserLeftEncroachmentStation >= mdUserRightEncroachmentStation Then
            sErrMsg = "The Left Encroachment Station must be < than Right Encroachment Station."
            Exit Sub
        End If

        bIsError = False
    End Sub

    ''' <summary>
    ''' Same valley-stage split as auto mode. FindManualWSRise then finds the stage at which the
    ''' design discharge fits between the user stations, and flows at that stage are recomputed with
    ''' the original banks. Each new overbank flow is that bank's flow minus the side flow returned
    ''' with the user stations as bounds. For example, 180 on the left at the raised stage with 60
    ''' outside the left user station leaves dQLNew 120. The target rise is not used here.
    ''' </summary>
    Private Sub ComputeManualFloodWay(ByVal lQNum As Integer)
        'follows spreadsheet's lettering which starts with "A" for first variable.
        Dim dVarO As Double
        Dim dVarZ As Double
        Dim MegaW() As Double

        Dim i As Integer
        Dim iXSNum As Integer
        Dim lFlowInStreamW As Integer
        Dim bIsError As Boolean
        bIsError = False
        Dim DeltaFloodwayStage As Double
        Dim DFloodwayDepth As Double
        Dim lError As Integer ' 0 = no error,1 = Array Bounds error,2 = unknown error
        Dim sError As String
        Dim dDepthAtP As Double 'depth at pier, ft
        Dim DStage As Double

        sError = ""
        dVarZ = 0.0#    'counters
        mFloodway(lQNum).dValleyStage = WSCalcs.GetElevGivenQ(mFloodway(lQNum).dDesignQ, DStage, mFloodway(lQNum).dValleyDepth, lFlowInStreamW)
        ReDim MegaW(3)

        Dim MegaK(3) As Double
        ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStage, ValXSec.LOBStation, ValXSec.ROBStation, DStage, dVarO, MegaW, dVarZ, MegaK)
        mFloodway(lQNum).dQcheck = 0.0#
        For i = 1 To 3
            mFloodway(lQNum).dQcheck = mFloodway(lQNum).dQcheck + MegaW(i)
        Next
        mFloodway(lQNum).dQL = MegaW(1)
        mFloodway(lQNum).dQCH = MegaW(2)
        mFloodway(lQNum).dQR = MegaW(3)
        mFloodway(lQNum).dQOB = mFloodway(lQNum).dQL + mFloodway(lQNum).dQR
        If mFloodway(lQNum).dQOB > 0.0# Then
            mFloodway(lQNum).dQLFrac = mFloodway(lQNum).dQL / mFloodway(lQNum).dQOB
            mFloodway(lQNum).dQRFrac = mFloodway(lQNum).dQR / mFloodway(lQNum).dQOB
            mFloodway(lQNum).dQLPer = mFloodway(lQNum).dQLFrac * 100.0#
            mFloodway(lQNum).dQRPer = mFloodway(lQNum).dQRFrac * 100.0#
        End If
        '3.Compute Floodway allowable rise.
        Call FindManualWSRise(lQNum)
        ValXSec.GetQGivenWS(mFloodway(lQNum).dValleyStageP1, ValXSec.LOBStation, ValXSec.ROBStation, DStage, dVarO, MegaW, dVarZ, MegaK)
        mFloodway(lQNum).dQLNew = MegaW(1) - mFloodway(lQNum).dQLP1  'get +1 ft wsel
        mFloodway(lQNum).dQCHNew = MegaW(2)
        mFloodway(lQNum).dQCHP1 = MegaW(2)
        mFloodway(lQNum).dQRNew = MegaW(3) - mFloodway(lQNum).dQRP1
        mFloodway(lQNum).dLeftEncroachmentStation = mdUserLeftEncroachmentStation
        mFloodway(lQNum).dRightEncroachmentStation = mdUserRightEncroachmentStation
        mFloodway(lQNum).dLeftFloodwayWidth = ValXSec.LOBStation - mFloodway(lQNum).dLeftEncroachmentStation
        mFloodway(lQNum).dRightFloodwayWidth = mFloodway(lQNum).dRightEncroachmentStation - ValXSec.ROBStation
        mFloodway(lQNum).dQOBNew = mFloodway(lQNum).dQLNew + mFloodway(lQNum).dQRNew
        ' The clamp applies to the total only; dQLNew and dQRNew are used as computed.
        If mFloodway(lQNum).dQOBNew < 0.0# Then mFloodway(lQNum).dQOBNew = 0.0#
        mFloodway(lQNum).dQNewChk = mFloodway(lQNum).dQLNew + mFloodway(lQNum).dQCHNew + mFloodway(lQNum).dQRNew

        If mFloodway(lQNum).dQOBNew > 0.0# Then
            mFloodway(lQNum).dQLNewOBPer = mFloodway(lQNum).dQLNew / mFloodway(lQNum).dQOBNew * 100.0#
            mFloodway(lQNum).dQRNewOBPer = mFloodway(lQNum).dQRNew / mFloodway(lQNum).dQOBNew * 100.0#
        End If
        ' Copied so FW_QLNewCalc and FW_QRNewCalc have values in manual mode, where no station
        ' search runs.
        mFloodway(lQNum).dQLNewCalc = mFloodway(lQNum).dQLNew
        mFloodway(lQNum).dQRNewCalc = mFloodway(lQNum).dQRNew

    End Sub

    ''' <summary>
    ''' Raises the stage from the valley stage until the middle flow, returned with the user
    ''' stations as bounds, is within 0.1 of the design discharge. It refines with steps of 1, 0.1,
    ''' 0.01 and 0.001. Each pass stops on a match, recording and leaving, or on the first
    ''' overshoot. The next pass then restarts from the last stage still below the discharge.
    ''' Public, but it reads the record's valley stage, so that must be computed first.
    ''' </summary>
    Public Sub FindManualWSRise(ByRef lQNum As Integer)
        'follows spreadsheet's lettering which starts with "A" for first variable.
        Dim dVarO As Double
        Dim dVarZ As Double
        Dim MegaW() As Double
        Dim iIndexNum As Integer
        Dim i As Integer
        Dim iXSNum As Integer
        Dim lFlowInStreamW As Integer
        Dim bIsError As Boolean
        Dim DFloodwayStage As Double
        Dim DeltaFloodwayStage As Double
        Dim DFloodwayDepth As Double
        Dim lError As Integer ' 0 = no error,1 = Array Bounds error,2 = unknown error
        Dim sError As String
        Dim XSPierIndexNum As Integer
        Dim dVerticalD As Double
        Dim dVerticalTotalD As Double
        Dim JinStream As Integer
        Dim RinStream As Integer

        'follows spreadsheet's lettering which starts with "A" for first variable.
        sError = ""
        dVarZ = 0.0#    'counters
        ReDim MegaW(3)
        Dim MegaK(3) As Double
        Dim DFloodwayStageP1 As Double
        Dim NewRise As Double
        Dim dQ As Double
        DFloodwayStage = mFloodway(lQNum).dValleyStage
        dQ = mFloodway(lQNum).dDesignQ
        DFloodwayStageP1 = 0.0#
        ' Example: valley stage 100 and Q 1000; if the middle flow is 800 at 101 and 1100 at 102,
        ' the 0.1 pass re-evaluates 101.0, 101.1 and so on, and if it overshoots at 101.7 the 0.01
        ' pass starts at 101.60. The first stage tried is the valley stage plus 1, so smaller
        ' rises are found only by the finer passes.
        Do
            DFloodwayStage = DFloodwayStage + 1.0#

            ValXSec.GetQGivenWS(DFloodwayStage, mdUserLeftEncroachmentStation, mdUserRightEncroachmentStation, dVerticalD, dVarO, MegaW, dVarZ, MegaK)
            DFloodwayStageP1 = MegaW(2)
            If System.Math.Abs(DFloodwayStageP1 - dQ) < 0.1 Then
                mFloodway(lQNum).dWSRise = DFloodwayStage - mFloodway(lQNum).dValleyStage
                mFloodway(lQNum).dValleyStageP1 = DFloodwayStage
                mFloodway(lQNum).dQLP1 = MegaW(1)  'get +1 ft wsel
                mFloodway(lQNum).dQRP1 = MegaW(3)  'get +1 ft wsel
                Exit Sub
            End If
        Loop Until DFloodwayStageP1 > dQ

        ' Subtracting one extra fine step lets the first increment of the next pass land back on
        ' the last stage below the discharge.
        DFloodwayStage = DFloodwayStage - 1.0# - 0.1
        DFloodwayStageP1 = 0.0#
        Do
            DFloodwayStage = DFloodwayStage + 0.1

            ValXSec.GetQGivenWS(DFloodwayStage, mdUserLeftEncroachmentStation, mdUserRightEncroachmentStation, dVerticalD, dVarO, MegaW, dVarZ, MegaK)
            DFloodwayStageP1 = MegaW(2)
            If System.Math.Abs(DFloodwayStageP1 - dQ) < 0.1 Then
                mFloodway(lQNum).dWSRise = DFloodwayStage - mFloodway(lQNum).dValleyStage
                mFloodway(lQNum).dValleyStageP1 = DFloodwayStage
                mFloodway(lQNum).dQLP1 = MegaW(1)  'get +1 ft wsel
                mFloodway(lQNum).dQRP1 = MegaW(3)  'get +1 ft wsel
                Exit Sub
            End If
        Loop Until DFloodwayStageP1 > dQ

        DFloodwayStage = DFloodwayStage - 0.1 - 0.01
        DFloodwayStageP1 = 0.0#
        Do
            DFloodwayStage = DFloodwayStage + 0.01

            ValXSec.GetQGivenWS(DFloodwayStage, mdUserLeftEncroachmentStation, mdUserRightEncroachmentStation, dVerticalD, dVarO, MegaW, dVarZ, MegaK)
            DFloodwayStageP1 = MegaW(2)
            If System.Math.Abs(DFloodwayStageP1 - dQ) < 0.1 Then
                mFloodway(lQNum).dWSRise = DFloodwayStage - mFloodway(lQNum).dValleyStage
                mFloodway(lQNum).dValleyStageP1 = DFloodwayStage
                mFloodway(lQNum).dQLP1 = MegaW(1)  'get +1 ft wsel
                mFloodway(lQNum).dQRP1 = MegaW(3)  'get +1 ft wsel

                Exit Sub
            End If
        Loop Until DFloodwayStageP1 > dQ

        DFloodwayStage = DFloodwayStage - 0.01 - 0.001
        DFloodwayStageP1 = 0.0#
        Do
            DFloodwayStage = DFloodwayStage + 0.001

            ValXSec.GetQGivenWS(DFloodwayStage, mdUserLeftEncroachmentStation, mdUserRightEncroachmentStation, dVerticalD, dVarO, MegaW, dVarZ, MegaK)
            DFloodwayStageP1 = MegaW(2)
            If System.Math.Abs(DFloodwayStageP1 - dQ) < 0.1 Then
                mFloodway(lQNum).dWSRise = DFloodwayStage - mFloodway(lQNum).dValleyStage
                mFloodway(lQNum).dValleyStageP1 = DFloodwayStage
                mFloodway(lQNum).dQLP1 = MegaW(1)  'get +1 ft wsel
                mFloodway(lQNum).dQRP1 = MegaW(3)  'get +1 ft wsel

                Exit Sub
            End If
        Loop Until DFloodwayStageP1 > dQ
        'go back a little and then line it out
        DFloodwayStage = DFloodwayStage - 0.001
        ValXSec.GetQGivenWS(DFloodwayStage, mdUserLeftEncroachmentStation, mdUserRightEncroachmentStation, dVerticalD, dVarO, MegaW, dVarZ, MegaK)
        DFloodwayStageP1 = MegaW(2)

        mFloodway(lQNum).dWSRise = DFloodwayStage - mFloodway(lQNum).dValleyStage
        mFloodway(lQNum).dValleyStageP1 = DFloodwayStage
        mFloodway(lQNum).dQLP1 = MegaW(1)  'get +1 ft wsel
        mFloodway(lQNum).dQRP1 = MegaW(3)  'get +1 ft wsel
    End Sub

    ''' <summary>
    ''' One row of results per design discharge; the first two fields are inputs and the rest are
    ''' written by the compute methods.
    ''' </summary>
    Private Structure mFloodwayType
        Dim sReturnPeriod As String
        Dim dDesignQ As Double
        Dim dValleyStage As Double
        Dim dValleyDepth As Double
        Dim dQL As Double
        Dim dQCH As Double
        Dim dQR As Double
        Dim dQOB As Double
        Dim dQLPer As Double
        Dim dQRPer As Double
        Dim dQLFrac As Double
        Dim dQRFrac As Double
        Dim dQcheck As Double
        Dim dQCHNew As Double
        ''' <summary>
        ''' Valley stage plus the rise: the target in auto mode, the searched rise in manual mode.
        ''' </summary>
        Dim dValleyStageP1 As Double
        Dim dWSRise As Double
        Dim dQOBNew As Double
        Dim dQLNew As Double
        Dim dQRNew As Double
        Dim dQNewChk As Double
        Dim dQLNewOBPer As Double
        Dim dQRNewOBPer As Double
        ''' <summary>
        ''' In auto mode these are the full left and right overbank flows at the raised stage; in
        ''' manual mode they are the left and right flows returned with the user stations as bounds.
        ''' </summary>
        Dim dQLP1 As Double
        Dim dQRP1 As Double
        Dim dQCHP1 As Double
        Dim dQLNewCalc As Double
        Dim dQRNewCalc As Double
        Dim dLeftEncroachmentStation As Double
        Dim dRightEncroachmentStation As Double
        Dim dLeftFloodwayWidth As Double
        Dim dRightFloodwayWidth As Double

    End Structure
End Class
