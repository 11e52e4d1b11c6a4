Option Strict On
Option Explicit On


''' <summary>
''' Pier scour tables. Pier types use 1 to NumPierTypes and curves use 1 to NumCurves, and slot 0 of
''' every table is unused. Initialize must run before any other member.
''' </summary>
Module modIBCPiers
    'Contains info for Zallerel Bridge Pier Method for computing local scour at piers.
    'Some information came from calculation sheets in PierScour.m
    'Last revised 8/24/2004 for release 3.0 
    '
    'Revisions for Version 4.0 - 8/22/2012

    Private Structure mPiersType
        Public PierName As String 'Name of pier type
        ''' <summary>
        ''' Curve index 1 to 6. Several pier types share a curve: type 7 uses 3, and types 8 and 9
        ''' use 2.
        ''' </summary>
        Public lCurveCalcNum As Integer 'Number which corresponds to the curve which is used to compute DelK from J.
        Public LarsonK As Double  'K used in Laursen method
        Public CSUK1 As Double  'K1 Factor used in CSU Method
        Public MaxScourDepth As Boolean 'True if use Max Scour Depth Formula, False if use Blench Equation
    End Structure

    Private msPierTypeName As String
    Private mPierType() As mPiersType
    Private NumPierTypes As Integer
    Private NumCurves As Integer  'Number of curves that are fit
    Private CurveType() As String 'Name of the curve type
    ''' <summary>
    ''' Slope subtracted per unit of M below 0.3 in GetSigmafromM.
    ''' </summary>
    Private SigmaLin() As Double 'Constant used for linear extrapolations of Ratio of Scour to DelK based on M
    Private JKLinearSlope() As Double 'Slope of DelK vs J for large values of J
    Private MaxJ() As Double  'Value of J for which DelK vs J curve stops being a cubic polynomial
    ''' <summary>
    ''' The row is the curve number. The column is the power of J for DelKCoeffs, or the power of M
    ''' for SigmaCoeffs.
    ''' </summary>
    Private DelKCoeffs(6, 3) As Double
    Private SigmaCoeffs(6, 3) As Double

    ''' <summary>
    ''' Uses a cubic in J up to MaxJ, then continues in a straight line with slope JKLinearSlope, so
    ''' the value is continuous at MaxJ. CurveNum is not checked here; GetDelKp checks it. For curve
    ''' 1: J = 0.18 gives about 0.277, and J = 0.28 gives 0.277 + 1.769*0.1, about 0.454.
    ''' </summary>
    Public Function GetDelKfromJ(ByVal CurveNum As Integer, ByVal j As Double, _
                                 ByRef IsError As Boolean, ByRef ErrMsg As String) As Double
        'Computes DelK from j for the given CurveNum.   See Calculation sheet "Pier Non dimensional.xlsx"

        Dim delk As Double = -1
        Dim I As Integer
        Dim jcalc As Double  'Value of J to be used in equation. we don't want to extend curve past end if MaxJ. 
        Dim jDiff As Double 'For values of J greater than Maxj, we linearly extend curve.

        IsError = True

        Dim sRoutine As String
        sRoutine = "modIBCPiers.GetDelKfromJ: "


        If j < 0 Then
            ErrMsg = sRoutine & "J = " & j & ", J must be >=0."
            Return delk
        End If

       
        If j > MaxJ(CurveNum) Then
            jcalc = MaxJ(CurveNum)
            jDiff = j - jcalc

        Else
            jcalc = j
            jDiff = 0
        End If

        delk = 0
        For I = 1 To 3
            delk = delk + DelKCoeffs(CurveNum, I) * jcalc ^ I
        Next

        delk = delk + DelKCoeffs(CurveNum, 0)

        ' i.e. y=j*jkslope and needs extended far enough to reach alpha*cn/alpha100*jmax
        delk = delk + JKLinearSlope(CurveNum) * jDiff

        ' Several constant terms are negative, for example curve 1 at J = 0 gives -0.000133, so
        ' small J would otherwise return a negative DelK.
        If delk < 0 Then
            delk = 0
        End If

        IsError = False
        Return delk

    End Function

    Public Sub RunAtStartUp()
        Initialize()
    End Sub

    Public Sub Initialize()

        'Initialize Arrays of pier Types
        NumPierTypes = 9
        ' Index 0 is left empty. Callers pass pier types 1 to NumberOfPierTypes.
        ReDim mPierType(NumPierTypes)

        mPierType(1).PierName = "Single Round Column"
        mPierType(1).lCurveCalcNum = 1
        mPierType(1).LarsonK = 0.9
        mPierType(1).CSUK1 = 1.0
        mPierType(1).MaxScourDepth = True

        mPierType(2).PierName = "Round Nose Elongated"
        mPierType(2).lCurveCalcNum = 2
        mPierType(2).LarsonK = 0.9
        mPierType(2).CSUK1 = 1.0
        mPierType(2).MaxScourDepth = True

        mPierType(3).PierName = "Two Round Columns"
        mPierType(3).lCurveCalcNum = 3
        mPierType(3).LarsonK = 0.9
        mPierType(3).CSUK1 = 1.0
        mPierType(3).MaxScourDepth = True

        mPierType(4).PierName = "Pile Bent-Round"
        mPierType(4).lCurveCalcNum = 4
        mPierType(4).LarsonK = 0.9
        mPierType(4).CSUK1 = 1.0
        mPierType(4).MaxScourDepth = True

        mPierType(5).PierName = "Pile Bent-Square"
        mPierType(5).lCurveCalcNum = 5
        mPierType(5).LarsonK = 1.0
        mPierType(5).CSUK1 = 1.1
        mPierType(5).MaxScourDepth = False

        mPierType(6).PierName = "Pile Bent-Steel H"
        mPierType(6).lCurveCalcNum = 6
        mPierType(6).LarsonK = 1.0
        mPierType(6).CSUK1 = 1.1
        mPierType(6).MaxScourDepth = False

        mPierType(7).PierName = "Frame Pier"
        mPierType(7).lCurveCalcNum = 3
        mPierType(7).LarsonK = 0.9
        mPierType(7).CSUK1 = 1.0
        mPierType(7).MaxScourDepth = True

        mPierType(8).PierName = "T Pier"
        mPierType(8).lCurveCalcNum = 2
        mPierType(8).LarsonK = 0.9
        mPierType(8).CSUK1 = 1.0
        mPierType(8).MaxScourDepth = True

        mPierType(9).PierName = "Pile Bent Encased"
        mPierType(9).lCurveCalcNum = 2
        mPierType(9).LarsonK = 0.9
        mPierType(9).CSUK1 = 1.0
        mPierType(9).MaxScourDepth = True

        ' Must match the first bound of DelKCoeffs and SigmaCoeffs.
        NumCurves = 6

        'Initialize Array with names of curves
        ReDim CurveType(NumCurves)
        'Share this array with all of the piers
        CurveType(1) = "Single Round Column"
        CurveType(2) = "Round Nose Elongated"
        CurveType(3) = "Two Round Columns"
        CurveType(4) = "Pile Bent-Round"
        CurveType(5) = "Pile Bent-Square"
        CurveType(6) = "Pile Bent-Steel H"

        'Initialize polynomial fit variables for delK from J
        'These coefficients are for default pier and scour methods. Should look at option for copiers for
        'other option

        'Initialize DelKCoeffs
        DelKCoeffs(1, 0) = -0.0001330623853
        DelKCoeffs(1, 1) = 0.81844513473027
        DelKCoeffs(1, 2) = 7.66893594676549
        DelKCoeffs(1, 3) = -20.3732144535243

        DelKCoeffs(2, 0) = -0.00017810360626
        DelKCoeffs(2, 1) = 1.31257075090281
        DelKCoeffs(2, 2) = 9.39512095783903
        DelKCoeffs(2, 3) = -26.7356057475117

        DelKCoeffs(3, 0) = 1.499598418E-05
        DelKCoeffs(3, 1) = 1.87149000569559
        DelKCoeffs(3, 2) = 15.0923064351773
        DelKCoeffs(3, 3) = -56.2426750178274

        DelKCoeffs(4, 0) = 5.78122997E-06
        DelKCoeffs(4, 1) = 2.28293323358332
        DelKCoeffs(4, 2) = 35.3682624664361
        DelKCoeffs(4, 3) = -171.340808551292

        DelKCoeffs(5, 0) = -0.00012963041398
        DelKCoeffs(5, 1) = 3.08936930906521
        DelKCoeffs(5, 2) = 72.4484411524608
        DelKCoeffs(5, 3) = -488.621764198469

        DelKCoeffs(6, 0) = -2.198080191E-05
        DelKCoeffs(6, 1) = 4.01842417520334
        DelKCoeffs(6, 2) = 89.9196087088785
        DelKCoeffs(6, 3) = -678.869632300455

        ReDim MaxJ(NumCurves)

        ' J beyond these values is still computed through the linear extension. ExceedsMaxJ
        ' reports it separately.
        MaxJ(1) = 0.18
        MaxJ(2) = 0.18
        MaxJ(3) = 0.14
        MaxJ(4) = 0.1
        MaxJ(5) = 0.07
        MaxJ(6) = 0.059

        'Initialize information from linar extrapolation of DelK in Jcalk() variable
        ReDim JKLinearSlope(NumCurves)

        JKLinearSlope(1) = 1.769230769
        JKLinearSlope(2) = 2.346153846
        JKLinearSlope(3) = 3.136476427
        JKLinearSlope(4) = 4.676923077
        JKLinearSlope(5) = 6.599018003
        JKLinearSlope(6) = 8.052939323


        ' For curve 1 the fit gives about 0.9996 at M = 1 and about 0.618 at M = 0.3.
        SigmaCoeffs(1, 0) = 0.327245
        SigmaCoeffs(1, 1) = 0.989413
        SigmaCoeffs(1, 2) = 0.044095
        SigmaCoeffs(1, 3) = -0.361134

        SigmaCoeffs(2, 0) = 0.238817
        SigmaCoeffs(2, 1) = 1.174765
        SigmaCoeffs(2, 2) = -0.13685
        SigmaCoeffs(2, 3) = -0.277804

        SigmaCoeffs(3, 0) = 0.146077
        SigmaCoeffs(3, 1) = 1.232713
        SigmaCoeffs(3, 2) = 0.035751
        SigmaCoeffs(3, 3) = -0.416684

        SigmaCoeffs(4, 0) = 0.056796
        SigmaCoeffs(4, 1) = 1.383878
        SigmaCoeffs(4, 2) = -0.023734
        SigmaCoeffs(4, 3) = -0.416702


        SigmaCoeffs(5, 0) = 0.174052
        SigmaCoeffs(5, 1) = 0.607318
        SigmaCoeffs(5, 2) = 1.190511
        SigmaCoeffs(5, 3) = -0.972239

        SigmaCoeffs(6, 0) = 0.099387
        SigmaCoeffs(6, 1) = 0.83763
        SigmaCoeffs(6, 2) = 0.84171
        SigmaCoeffs(6, 3) = -0.777799

        'Initialize slopes for linear extrapolation of sigma for M<0.3
        ReDim SigmaLin(NumCurves)

        ' 35/33 is about 1.061 and 40/33 is about 1.212.
        SigmaLin(1) = 1.0
        SigmaLin(2) = 35.0 / 33.0
        SigmaLin(3) = 40.0 / 33.0
        SigmaLin(4) = 40.0 / 33.0
        SigmaLin(5) = 40.0 / 33.0
        SigmaLin(6) = 40.0 / 33.0
    End Sub

    ''' <summary>
    ''' i must be a pier type from 1 to NumberOfPierTypes.
    ''' </summary>
    Public Function GetPierName(ByVal i As Integer) As String


        GetPierName = mPierType(i).PierName


    End Function

    Public Function PierCurveNumber(ByVal i As Integer) As Integer

        PierCurveNumber = mPierType(i).lCurveCalcNum

    End Function

    Public Function NumberOfPierTypes() As Integer
        'This is the number of Pier Types which are listed.  The user drop down combo will show this number of types

        NumberOfPierTypes = NumPierTypes

    End Function


    ''' <summary>
    ''' Returns -1 with IsError True on bad M. CurveNum is not checked here.
    ''' </summary>
    Public Function GetSigmafromM(ByVal CurveNum As Integer, ByVal M As Double, _
                                  ByRef IsError As Boolean, ByRef ErrMsg As String) As Double
        'Computes Sigma from M for the given CurveNum.   See Calculation sheet "Pier Non dimensional.xlsx"

        Dim sigma As Double = -1
        Dim I As Integer

        Dim mcalc As Double  'Value of M to be used in equation. we don't fit cubic for M.
        Dim Mdiff As Double 'For values of M less than 0.3, we linearly extrapolate assuming d(sigma)/dM=SigmaLin

        Dim Mused As Double 'We can'y run at m=0 for some equations.  We will run at 0.3 and length the curve.
        'Then, when m<0.3, we linearly extrapolate. Results for constant Asep are a linear curve.

        IsError = True

        Dim sRoutine As String
        sRoutine = "modIBCPiers.GetSigmafromM: "

        Mused = M

        If M < 0.1 Then 'This check is the same for all curves
            ErrMsg = sRoutine & "M = " & M & ", M must be >=0.10"
            Return sigma
        End If


        If Mused > 1.01 Then  'This check is the same for all curves
            ErrMsg = sRoutine & "M = " & M & ", M must be <= 1.0"
            Return sigma
        End If


        ' Above 0.99 the result is exactly 1 instead of the fit's value near 1.
        If Mused > 0.99 Then
            Mused = 1
            sigma = 1
            IsError = False
            Return sigma
        End If

        ' Below 0.3 the cubic is evaluated at 0.3 and extended linearly. Curve 1 at M = 0.2 gives
        ' 0.618 - 1.0*0.1, about 0.518.
        If M < 0.3 Then
            mcalc = 0.3
            Mdiff = 0.3 - M
        Else
            mcalc = M
            Mdiff = 0.0
        End If


        sigma = 0.0
        For I = 1 To 3
            sigma = sigma + SigmaCoeffs(CurveNum, I) * mcalc ^ I
        Next

        sigma = sigma + SigmaCoeffs(CurveNum, 0)

        sigma = sigma - SigmaLin(CurveNum) * Mdiff ' linear extrapolation for M<0.3

        'We allowed Asep/a to be greater than 1, but we should limit it to 1 since scour cannot be corrected for wall effects.
        If sigma > 1.0 Then
            sigma = 1.0
        End If

        'Should limit minimum sigma to zero.
        If sigma < 0 Then
            sigma = 0
        End If

        IsError = False
        Return sigma

    End Function

    ''' <summary>
    ''' The incoming value of DelK is ignored and overwritten locally. sigma is set to -1 on any
    ''' early return. The result is DelK * sigma, so curve 1 at J = 0.18 and M = 0.3 gives about
    ''' 0.277*0.618, about 0.171.
    ''' </summary>
    Public Function GetDelKp(ByVal CurveNum As Integer, ByVal dJ As Double, _
                             ByVal M As Double, ByVal DelK As Double, _
                             ByRef sigma As Double, _
                             ByRef IsError As Boolean, ByRef ErrMsg As String) As Double
        'Computes the Pier scour depth, given the curve number, j, m, DelK and sigma
        'DelKp is scour depth.

        'Coded when Larson was used for Piers.  May need modification to use CSU.

        'Only inputs professional user will input in Pier method is little j and M.
        'Little k will come from user input pier type and GetDelKfromJ function (and should automatically
        'call GetSigmafromM to get DelKp directly.

        Dim DelKP As Double = -1

        Dim sRoutine As String


        IsError = True
        ErrMsg = ""

        sRoutine = "Piers: GetDelKp "

        DelK = -1
        sigma = -1

        ' This is the only CurveNum check before GetDelKfromJ and GetSigmafromM, which index their
        ' tables directly.
        If CurveNum < 1 Or CurveNum > NumCurves Then
            ErrMsg = "Not a valid pier curve number"
            Return DelKP
        End If

        If dJ < 0 Then
            ErrMsg = sRoutine & "J = " & dJ & ", J must be >=0."
            Return DelKP
        End If

        DelK = GetDelKfromJ(CurveNum, dJ, IsError, ErrMsg)

        If IsError = True Then
            Return DelKP
        End If

       
        If M < 0.1 Then
            ErrMsg = sRoutine & "M = " & M & ", M must be >=0.10"
            Return DelKP
        End If


        ' This limit of 1.001 is tighter than GetSigmafromM's 1.01, so M in (1.001, 1.01] is
        ' rejected here.
        If M > 1.001 Then
            ErrMsg = sRoutine & "M = " & M & ", M must be <= 1.0"
            Return DelKP
        End If

        sigma = GetSigmafromM(CurveNum, M, IsError, ErrMsg)

        If IsError Then
            Return DelKP
        End If

        DelKP = DelK * sigma
        IsError = False
        Return DelKP

    End Function

    ''' <summary>
    ''' Maps the pier type to its curve before comparing J. sErrMsg is assigned only when this
    ''' returns True.
    ''' </summary>
    Public Function ExceedsMaxJ(ByVal dJ As Double, ByVal PierTypeNum As Integer, _
                                ByRef sErrMsg As String) As Boolean

        Dim curvenum As Integer
        Dim TF As Boolean

        TF = False
        curvenum = PierCurveNumber(PierTypeNum)

        If dJ > MaxJ(curvenum) Then
            sErrMsg = "J = " & dJ & ", J must be <= " & MaxJ(curvenum) & " for " & GetPierName(PierTypeNum)
            TF = True
        End If

        ExceedsMaxJ = TF

    End Function


    Public Function LaursenPierK(ByVal i As Integer) As Double

        LaursenPierK = mPierType(i).LarsonK

    End Function

    Public Function CSU_K1(ByVal i As Integer) As Double

        CSU_K1 = mPierType(i).CSUK1

    End Function

    Public Function CSU_MaxScourDepth(ByVal i As Integer) As Boolean

        CSU_MaxScourDepth = mPierType(i).MaxScourDepth

    End Function

   
End Module
