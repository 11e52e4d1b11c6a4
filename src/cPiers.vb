Option Strict On
Option Explicit On

''' <summary>
''' Pier data for one bridge. All per-pier arrays are 1-based and slot 0 is never used. Pier numbers
''' stay fixed for the life of the list, so callers index by pier number, not by sorted position.
''' </summary>
Public Class cPiers
    'Handles pier input data for IBC,
    'includes finding Kp, sediment loading ratio
    '
    Private mAngleOfAttackDeg As Double 'Angle of attack, in degrees
    Private mAngleOfAttackRad As Double 'Angle of attack, in radians
    Private mdM As Double                 'Weir Exponsent for pier
    Private mdAn2 As Double              'area of the second segment
    Private mdApiers As Double         'total area of the piers
    Private mdJ As Double                 'degree of contraction
    Private mdKp As Double                'Average Kp
    'Structure of information for each pier
    '     dStation is station of pier
    Private Structure mPiersType
        Dim dStation As Double
        Dim dTOP As Double                  'top of pier
        Dim lPierTypeNum As Integer        'tyep of pier
        Dim dPierWidth As Double            'average width of pier including sides
        Dim dPierLength As Double           'average length of pier
        Dim dBottomElev As Double           'lowest bottom elev of pier
        Dim dArea As Double                 'area of pier below WS Elev
        Dim LaursenPierK As Double  'Laursen pier factor K (different to GDOT)
        Dim CSU_K1 As Double        ' k1 Factor for CSU Equation
        Dim CSU_K2 As Double        ' k2 Factor for CSU Equation
        Dim CSU_K3 As Double        ' k3 Factor for CSU Equation

        Dim bActive As Boolean              'whether this is an active pier or not, if a pier is deleted, this would be false
    End Structure
    ''' <summary>
    ''' Holds 1..mNumPiers, including deleted piers. A deleted pier keeps its data and only has
    ''' bActive cleared.
    ''' </summary>
    Private mPiers() As mPiersType    'the array of piers for the bridge
    Private mNumPiers As Integer      'the total number of piers for the bridge
    Private mNumActivePiers As Integer    'The number of active piers
    ''' <summary>
    ''' Position k (1..mNumActivePiers) holds the pier number with the k-th smallest station. It is
    ''' only valid after SortAscending and goes stale after any add, delete or station change.
    ''' </summary>
    Private mSortedIndexAsc() As Integer  'The pier number sorted (ascending) by station
    ''' <summary>
    ''' reset any user inputs to defaults
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ClassReset()
    End Sub

    ''' <summary>
    ''' reset any user input to defaults
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ClassReset()

        mNumPiers = 0       'the total number of piers for the bridge
        mNumActivePiers = 0 'the number of actrive piers
        ' ReDim with 0 gives a single unused slot 0, so the first AddAPier lands at index 1.
        ReDim mPiers(mNumPiers)   'the array of piers for the bridge
        ReDim mSortedIndexAsc(mNumActivePiers)
    End Sub

    ''' <summary>
    ''' determine whether pier length is missing in input data
    ''' </summary>
    ''' <returns>true if pier data is missing</returns>
    ''' <remarks></remarks>
    Public Function PierLengthsAreMissing() As Boolean
        Dim i As Integer
        PierLengthsAreMissing = False
        ' Length only enters the projected width when the pier is skewed, so with no skew no
        ' length is ever reported missing.
        If mAngleOfAttackDeg < 0.1 Then Exit Function
        If mNumPiers < 1 Then Exit Function
        For i = 1 To mNumPiers
            If mPiers(i).bActive Then
                'lengths are optional.  If left empty the pierwidth is used
                If mPiers(i).dPierLength < 0.001 Then
                    PierLengthsAreMissing = True
                    Exit Function
                End If
            End If
        Next i

    End Function


    ''' <summary>
    ''' sort the pier list so it is in order of ascending station
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SortAscending()
        Dim i As Integer
        Dim n As Integer
        'If 2 piers are the same, which is found last
        Dim iFirst As Integer
        Dim iLast As Integer
        Dim didSort() As Int32
        Dim iNext As Integer
        Dim dMin As Double
        Dim dMax As Double

        ' Clears every position, so piers deleted since the last sort leave no stale entries.
        ReDim mSortedIndexAsc(mNumActivePiers)


        n = mNumActivePiers
        If n < 1 Then Exit Sub
        ' didSort is indexed by pier number, not by sorted position. It is 1 once a pier has been
        ' placed.
        ReDim didSort(mNumPiers)
        'find initial min and max
        For i = 1 To mNumPiers
            If mPiers(i).bActive Then
                'initialize to first direction change to get initial min/max
                iFirst = i      'max
                dMax = mPiers(i).dStation
                iLast = i       'min
                dMin = mPiers(i).dStation
                'save the direction of change and where it happened
                'start loop at I+ 1 because this know info
                Exit For
            End If
        Next i

        'find the actual min and max
        For i = iFirst + 1 To mNumPiers 'start loop at I+ 1 because we know I is already a min/max
            ' Ties on station: the min test is strict, so the lowest-numbered pier wins first
            ' place. The max test uses >=, so the highest-numbered pier wins last place. With one
            ' active pier, both refer to the same pier.
            If mPiers(i).bActive Then
                'find new min or max
                If mPiers(i).dStation < dMin Then
                    'new min
                    dMin = mPiers(i).dStation
                    iLast = i
                End If
                'find new min or max
                If mPiers(i).dStation >= dMax Then
                    'new max
                    dMax = mPiers(i).dStation
                    iFirst = i
                End If
            End If
        Next i

        mSortedIndexAsc(1) = iLast
        didSort(iLast) = 1
        mSortedIndexAsc(mNumActivePiers) = iFirst
        didSort(iFirst) = 1

        ' Selection sort for the middle positions. Each pass takes the smallest unplaced station.
        ' On a tie, the lower pier number is placed first.
        For n = 2 To mNumActivePiers - 1
            'now find the next best point starting at the min
            dMin = dMax + 1.0
            iNext = 0
            For i = 1 To mNumPiers
                If mPiers(i).bActive Then
                    If didSort(i) = 0 Then
                        If mPiers(i).dStation < dMin Then
                            dMin = mPiers(i).dStation
                            iNext = i
                        End If
                    End If
                End If
            Next i
            If iNext > 0 Then
                mSortedIndexAsc(n) = iNext
                didSort(iNext) = 1
            End If
        Next n

    End Sub
    ''' <summary>
    ''' get the total number of possible piers in pier collection
    ''' </summary>
    ''' <returns>the total number of piers for particular bridge </returns>
    ''' <remarks></remarks>
    Public Function NumPiers() As Integer
        ' Counts deleted piers too. Use it as the upper bound when looping over pier numbers.
        Return mNumPiers
    End Function

    ''' <summary>
    ''' get the total number of piers in pier collection
    ''' </summary>
    ''' <returns>the total number of piers for particular bridge </returns>
    ''' <remarks></remarks>
    Public Function NumActivePiers() As Integer
        Return mNumActivePiers
    End Function

    ''' <summary>
    ''' add a pier to the collection of piers.  The count of active piers goes up.
    ''' </summary>
    ''' <param name="dStation">The Station of pier</param>
    ''' <param name="dTOP">Top of Pier</param>
    ''' <param name="lPierTypeNum">The type of pier</param>
    ''' <param name="dPierWidth">Width of pier</param>
    ''' <param name="dPierLength">Length of pier</param>
    ''' <remarks></remarks>
    Public Sub AddAPier(ByVal dStation As Double, ByVal dTOP As Double, ByVal lPierTypeNum As Integer, _
                                    ByVal dPierWidth As Double, ByVal dPierLength As Double)
        mNumActivePiers = mNumActivePiers + 1
        mNumPiers = mNumPiers + 1
        ' New piers start with bottom elevation and scour factors of zero until they are set
        ' through the properties.
        ReDim Preserve mPiers(mNumPiers)
        mPiers(mNumPiers).dStation = dStation
        mPiers(mNumPiers).dTOP = dTOP
        mPiers(mNumPiers).lPierTypeNum = lPierTypeNum
        mPiers(mNumPiers).dPierWidth = dPierWidth
        mPiers(mNumPiers).dPierLength = dPierLength
        mPiers(mNumPiers).bActive = True

    End Sub

    ''' <summary>
    ''' delete a pier with the given index.  Does not remove the pier value
    ''' from the collection of piers, but rather set the pier active indicator false
    ''' and decrement the number of active piers
    ''' </summary>
    ''' <param name="i"></param>
    ''' <remarks></remarks>
    Public Sub DeleteAPier(ByVal i As Integer)
        ' Out-of-range numbers are ignored. The slot is kept so other pier numbers do not shift.
        If (i < 1 Or i > mNumPiers) Then Exit Sub
        If Not mPiers(i).bActive Then Exit Sub
        mNumActivePiers = mNumActivePiers - 1
        mPiers(i).bActive = False
    End Sub

    ''' <summary>
    ''' Station of pier index n sorted in order of ascending station
    ''' </summary>
    ''' <param name="i"></param>
    ''' <returns></returns>
    ''' <remarks>sorted index must equal zero at the upstream end</remarks>
    Public Function SortedIndex(ByVal i As Integer) As Integer
        ' Valid for 1..NumActivePiers. Position 0 is never written and stays 0.
        Return mSortedIndexAsc(i)
    End Function

    ''' <summary>
    ''' Station of pier index n
    ''' </summary>
    ''' <value>Station of pier</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Property PierStation(ByVal i As Integer) As Double
        Get
            Return mPiers(i).dStation
        End Get
        Set(ByVal Value As Double)
            mPiers(i).dStation = Value
        End Set
    End Property


    ''' <summary>
    ''' Top of pier index n
    ''' </summary>
    ''' <value>(TOP) of pier </value>
    ''' <returns>(TOP) of pier </returns>
    ''' <remarks></remarks>
    Public Property PierTOP(ByVal i As Integer) As Double
        Get
            Return mPiers(i).dTOP
        End Get
        Set(ByVal Value As Double)
            mPiers(i).dTOP = Value
        End Set
    End Property

    ''' <summary>
    ''' Pier Type index n
    ''' </summary>
    ''' <value>Pier Type Index </value>
    ''' <returns>Pier Type Index</returns>
    ''' <remarks></remarks>
    Public Property PierType(ByVal i As Integer) As Integer
        Get
            Return mPiers(i).lPierTypeNum
        End Get
        Set(ByVal Value As Integer)
            mPiers(i).lPierTypeNum = Value
        End Set
    End Property

    ''' <summary>
    ''' Pier width index n
    ''' </summary>
    ''' <value>width of pier</value>
    ''' <returns>width of pier</returns>
    ''' <remarks></remarks>
    Public Property PierWidth(ByVal i As Integer) As Double
        Get
            Return mPiers(i).dPierWidth
        End Get
        Set(ByVal Value As Double)
            mPiers(i).dPierWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' Pier length index n
    ''' </summary>
    ''' <value>length of pier</value>
    ''' <returns>length of pier</returns>
    ''' <remarks></remarks>
    Public Property PierLength(ByVal i As Integer) As Double
        Get
            Return mPiers(i).dPierLength
        End Get
        Set(ByVal Value As Double)
            mPiers(i).dPierLength = Value
        End Set
    End Property

    Public Property AngleOfAttackDeg() As Double
        Get
            Return mAngleOfAttackDeg
        End Get
        Set(ByVal Value As Double)
            mAngleOfAttackDeg = Value
        End Set
    End Property


    Public Property An2() As Double
        Get
            Return mdAn2
        End Get
        Set(ByVal Value As Double)
            mdAn2 = Value
        End Set
    End Property

    Public Property M() As Double
        Get
            Return mdM
        End Get
        Set(ByVal Value As Double)
            mdM = Value
        End Set
    End Property

    Public Property PierBottomElev(ByVal i As Integer) As Double
        Get
            Return mPiers(i).dBottomElev
        End Get
        Set(ByVal Value As Double)
            mPiers(i).dBottomElev = Value
        End Set
    End Property


    Public Sub ComputeKp(ByVal dWSElev As Double, ByRef IsError As Boolean, ByRef ErrMsg As String)
        'if the ws elev is higher than the lowest point of pier
        'then submerge area is found
        ' angle of attack is in rsad
        Dim dPierArea As Double
        Dim dPierWidth As Double
        Dim dSubVol As Double
        Dim i As Integer
        Dim lPierCurveNum As Integer
        'the sum of the submerged volume, given lPierCurveNum
        Dim dSumSubVolByCurve(6) As Double
        ' Results are zeroed first, so an early exit leaves APiers, j and Kp at 0 rather than at
        ' the last run's values.
        mAngleOfAttackRad = mAngleOfAttackDeg * Math.PI / 180
        mdJ = 0
        mdApiers = 0
        mdKp = 0
        If mNumActivePiers < 1 Then Exit Sub
        'compute jakr
        dPierWidth = 0
        mdApiers = 0
        For i = 1 To mNumPiers
            If mPiers(i).bActive Then
                ' Only piers whose footing is below the water surface add area.
                If dWSElev > mPiers(i).dBottomElev Then
                    'ws is higher than pier footing.
                    dPierWidth = mPiers(i).dPierWidth * Math.Cos(mAngleOfAttackRad)
                    ' Skewed piers block their projected width, w*cos(a) + L*sin(a). Example: w 2,
                    ' L 10, a 10 degrees gives 1.970 + 1.736 = 3.706. Without a length above 0.1,
                    ' only w*cos(a) is used.
                    If mAngleOfAttackRad > 0.01 Then
                        'if pier ends are rounded,
                        'most programs set length equal to width,
                        'and add angle of attack, radians to length
                        If mPiers(i).dPierLength > 0.1 Then
                            dPierWidth = dPierWidth + Math.Sin(mAngleOfAttackRad) * mPiers(i).dPierLength
                        End If
                    End If
                    ' The blocked width is never taken below the plain pier width.
                    If dPierWidth < mPiers(i).dPierWidth Then dPierWidth = mPiers(i).dPierWidth
                    ' Submerged area = depth above footing times width. Example: WS 100, bottom
                    ' 90, width 3.706 gives 37.06.
                    dSubVol = (dWSElev - mPiers(i).dBottomElev) * dPierWidth

                    ' The area is also grouped by the curve number for the pier type. That number
                    ' must fall in 0..6 or the array index fails. Area in slot 0 counts in APiers
                    ' but carries no Kp weight.
                    dSumSubVolByCurve(PierCurveNumber(mPiers(i).lPierTypeNum)) = dSumSubVolByCurve(PierCurveNumber(mPiers(i).lPierTypeNum)) + dSubVol
                    mdApiers = mdApiers + dSubVol
                End If
            End If
        Next i

        ' An2 must be set before this call. With An2 = 0, Double division gives Infinity, or NaN
        ' when no pier is submerged, with no exception.
        mdJ = (mdApiers) / mdAn2
        Dim dBetaFrac As Double

        'dragcoef is an input
        'demincoeff is output
        Dim dragcoef As Double 'in feet.  is zero when not specified
        Dim demincoeff As Double


        Dim dDelKp As Double

        dragcoef = 0
        For lPierCurveNum = 1 To 6
            If dSumSubVolByCurve(lPierCurveNum) > 0 Then
                ' Kp is an area-weighted average over curves. Example: curve 1 with 30 and curve 3
                ' with 10 give weights 0.75 and 0.25.
                dBetaFrac = dSumSubVolByCurve(lPierCurveNum) / mdApiers

                dDelKp = GetDelKp(lPierCurveNum, mdJ, mdM, dragcoef, demincoeff, IsError, ErrMsg)
                'determine Kp, the sum of dBetaFrac*demincoef
                mdKp = mdKp + dDelKp * dBetaFrac
            End If
        Next lPierCurveNum

    End Sub

    ''' <summary>
    ''' Find the total submerged area of piers
    ''' </summary>
    ''' <returns>Total submerged area </returns>
    ''' <remarks>First, run Method at Kp() to find the value of APiers</remarks>
    Public Function APiers() As Double
        ' Returns the value from the last ComputeKp call.
        APiers = mdApiers
    End Function


    ''' <summary>
    ''' find j, the degree of contraction
    ''' </summary>
    ''' <returns>j, the degree of contraction</returns>
    ''' <remarks></remarks>
    Public Function j() As Double
        j = mdJ
    End Function


    ''' <summary>
    ''' Find the total Kp, pier factor for total piers.
    ''' </summary>
    ''' <returns>Total Kp, pier factor. </returns>
    ''' <remarks>First, must compute values for Apiers and j.</remarks>
    Public Function Kp() As Double
        Kp = mdKp
    End Function

    Public Property LaursenPierK(ByVal i As Integer) As Double
        Get
            Return mPiers(i).LaursenPierK
        End Get
        Set(ByVal Value As Double)
            mPiers(i).LaursenPierK = Value
        End Set
    End Property

    Public Property CSU_K1(ByVal i As Integer) As Double
        Get
            Return mPiers(i).CSU_K1
        End Get
        Set(ByVal Value As Double)
            mPiers(i).CSU_K1 = Value
        End Set
    End Property

    Public Property CSU_K2(ByVal i As Integer) As Double
        Get
            Return mPiers(i).CSU_K2
        End Get
        Set(ByVal Value As Double)
            mPiers(i).CSU_K2 = Value
        End Set
    End Property

    Public Property CSU_K3(ByVal i As Integer) As Double
        Get
            Return mPiers(i).CSU_K3
        End Get
        Set(ByVal Value As Double)
            mPiers(i).CSU_K3 = Value
        End Set
    End Property
End Class
