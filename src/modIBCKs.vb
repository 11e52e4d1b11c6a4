Option Strict On
Option Explicit On

Imports QUANOVIO.modMath


''' <summary>
''' Delta-Ks corrections from polynomial fits. Each curve table is indexed by curve number starting
''' at 0, and curve 0 is the zero-skew curve. Initialize must run before any Get function is called.
''' </summary>
Module modIBCKs
    'Copy of Fortran routines CAp.txt, CKq.txt and CBM.txt

    'This module computes KsACN and KsBCN for the Zallerel methods using the provided polynomial
    'fits to the curves.
    '
    'Last revised 8/21/2012 for release 4.125

    Private ACoeffsCN(5, 4) As Double
    ''' <summary>
    ''' Highest curve index, not a count. A value of 5 means curves 0 through 5, which matches the
    ''' first bound of ACoeffsCN.
    ''' </summary>
    Private ANumCurves As Integer  'Number of Cn curves that are fit
    ''' <summary>
    ''' Holds the skew angle in degrees for each curve number. GetDelKsAfromMTheta uses these as the
    ''' theta nodes of its interpolation.
    ''' </summary>
    Private ACNDegress() As Double  'These are the contraction ratios corresponding to the curve numbers.
    Private BCoeffsCN(3, 4) As Double
    Private BNumCurves As Integer  'Number of Cn curves that are fit
    Private BCNDegress() As Double  'These are the contraction ratios corresponding to the curve numbers.

    Public Sub Initialize()
        'Initialize module level variables.

        Dim CurveNum As Integer

        ' ReDim to this bound gives six slots, 0 to 5, one per curve.
        ANumCurves = 5

        'Initialize Array of CN degrees
            ReDim ACNDegress(ANumCurves)

            CurveNum = 0
            ACNDegress(CurveNum) = 0

            CurveNum = 1
            ACNDegress(CurveNum) = 10

            CurveNum = 2
            ACNDegress(CurveNum) = 20

            CurveNum = 3
            ACNDegress(CurveNum) = 30

            CurveNum = 4
            ACNDegress(CurveNum) = 40

            CurveNum = 5
        ACNDegress(CurveNum) = 45

            ' Curve 0 stays all zero. GetDelKsACN returns 0 for CN = 0 without reading this row.
            CurveNum = 0
        ACoeffsCN(CurveNum, 0) = 0.0
        ACoeffsCN(CurveNum, 1) = 0.0
        ACoeffsCN(CurveNum, 2) = 0.0
        ACoeffsCN(CurveNum, 3) = 0.0
        ACoeffsCN(CurveNum, 4) = 0.0

            CurveNum = 1
        ' Columns 0 to 4 are c0 to c4 of c0 + c1*M + c2*M^2 + c3*M^3 + c4*M^4. At M = 1 this row
        ' sums to about 0.000055, so the curve ends near zero.
        ACoeffsCN(CurveNum, 0) = -0.35274891774908
        ACoeffsCN(CurveNum, 1) = 1.33271677817232
        ACoeffsCN(CurveNum, 2) = -2.03133608815666
        ACoeffsCN(CurveNum, 3) = 1.43021120294104
        ACoeffsCN(CurveNum, 4) = -0.37878787878887


            CurveNum = 2
        ACoeffsCN(CurveNum, 0) = -0.60791125541147
        ACoeffsCN(CurveNum, 1) = 2.04421979535732
        ACoeffsCN(CurveNum, 2) = -2.77255509642131
        ACoeffsCN(CurveNum, 3) = 1.76652892562253
        ACoeffsCN(CurveNum, 4) = -0.43044077135087

        
            CurveNum = 3
        ACoeffsCN(CurveNum, 0) = -0.86810064935091
        ACoeffsCN(CurveNum, 1) = 2.55979027285941
        ACoeffsCN(CurveNum, 2) = -3.49474862259102
        ACoeffsCN(CurveNum, 3) = 2.70603764922078
        ACoeffsCN(CurveNum, 4) = -0.90392561983521
        
            CurveNum = 4
        ACoeffsCN(CurveNum, 0) = -1.28360389610422
        ACoeffsCN(CurveNum, 1) = 3.76661583366218
        ACoeffsCN(CurveNum, 2) = -5.05044765840289
        ACoeffsCN(CurveNum, 3) = 3.72015610651997
        ACoeffsCN(CurveNum, 4) = -1.15358126721776
        
            CurveNum = 5
        ACoeffsCN(CurveNum, 0) = -1.33488095238111
        ACoeffsCN(CurveNum, 1) = 3.14249803227017
        ACoeffsCN(CurveNum, 2) = -2.44128787878469
        ACoeffsCN(CurveNum, 3) = 0.37534435261341
        ACoeffsCN(CurveNum, 4) = 0.25826446281144
        

        ' Highest B curve index, so curves 0 to 3 are stored. This matches the first bound of
        ' BCoeffsCN.
        BNumCurves = 3

            'Initialize Array of CN degrees
            ReDim BCNDegress(BNumCurves)

            CurveNum = 0
            BCNDegress(CurveNum) = 0

            CurveNum = 1
            BCNDegress(CurveNum) = 15

            CurveNum = 2
            BCNDegress(CurveNum) = 30

            CurveNum = 3
            BCNDegress(CurveNum) = 45

            CurveNum = 0
        BCoeffsCN(CurveNum, 0) = 0.0
        BCoeffsCN(CurveNum, 1) = 0.0
        BCoeffsCN(CurveNum, 2) = 0.0
        BCoeffsCN(CurveNum, 3) = 0.0
        BCoeffsCN(CurveNum, 4) = 0.0

            ' At M = 1 this row sums to about -0.00019, which is close enough to zero that M >=
            ' 0.999 returns 0 directly.
            CurveNum = 1
        BCoeffsCN(CurveNum, 0) = -0.07708333333273
        BCoeffsCN(CurveNum, 1) = -0.93719582185901
        BCoeffsCN(CurveNum, 2) = 4.42777203857759
        BCoeffsCN(CurveNum, 3) = -5.71223599633751
        BCoeffsCN(CurveNum, 4) = 2.2985537190122
        

            CurveNum = 2
        BCoeffsCN(CurveNum, 0) = -0.35776515151379
        BCoeffsCN(CurveNum, 1) = -1.36227617080802
        BCoeffsCN(CurveNum, 2) = 8.4895833333557
        BCoeffsCN(CurveNum, 3) = -11.1518595041558
        BCoeffsCN(CurveNum, 4) = 4.38188705235041
        

            CurveNum = 3
        BCoeffsCN(CurveNum, 0) = -0.52015692640397
        BCoeffsCN(CurveNum, 1) = -3.69499458876463
        BCoeffsCN(CurveNum, 2) = 18.9597968320054
        BCoeffsCN(CurveNum, 3) = -24.240702479391
        BCoeffsCN(CurveNum, 4) = 9.49552341599747
        
    End Sub

    ''' <summary>
    ''' Returns -1 with IsError True on bad input. ErrMsg is assigned only on failure. M in (1,
    ''' 1.01] is accepted as a rounding tolerance and treated as 1.
    ''' </summary>
    Public Function GetDelKsACN(ByVal CN As Integer, ByVal M As Double, _
                                ByRef IsError As Boolean, ByRef ErrMsg As String) As Double
        'Input are CN number CN (0,1,2,3,4,5 are valid),
        '         Contraction ratio M (0.3 <=M <= 1.0 )
        'Output is Computed value of DelKsACN

        'Used FORTRAN SUBROUTINE CAp.txt to find coefficients

        'Coefficients are valid for M>0.30, but we allow M to range from 0.1 to 1.0.  The
        'curves are essentially flat in this range.  By the order of the polynomial used,
        'they actually rise again for M<0.30, but by letting M range from 0.1 and setting
        'M=.3 for any M in this region, the method is more stable and gives a better answer.

        Dim KsCN As Double
        Dim I As Integer
        Dim MuseF As Double
        Dim sRoutine As String

        sRoutine = "modIBCKs.GetKsACN: "

        IsError = True
        KsCN = -1

        ' The limit comes from ANumCurves, so the range in the message text has to be kept in step
        ' with it.
        If CN < 0 Or CN > ANumCurves Then
            ErrMsg = sRoutine & "Curve Number = " & CN & ", Curve Number must be between 0 and 5, inclusive."
            Return KsCN
        End If

        If M < 0.1 Or M > 1.01 Then
            ErrMsg = sRoutine & "M = " & M & ", M must be between 0.1 and 1.0, inclusive."
            Return KsCN
        End If

        If M > 1 Then
            MuseF = 1
        ElseIf M < 0.3 Then
            MuseF = 0.3
        Else
            MuseF = M
        End If

        ' From 0.991 up the result is forced to 0 instead of evaluating the fit, which only comes
        ' out near zero at M = 1.
        If MuseF >= 0.991 Then
            KsCN = 0
            IsError = False
            Return KsCN
        End If

        If CN = 0 Then
            KsCN = 0
            IsError = False
            Return KsCN
        End If

        KsCN = 0

        ' Adds the powers 1 to 4 first, then the constant term.
        For I = 1 To 4
            KsCN = KsCN + ACoeffsCN(CN, I) * (MuseF ^ I)
        Next

        KsCN = KsCN + ACoeffsCN(CN, 0)
        IsError = False
        Return KsCN

    End Function

    ''' <summary>
    ''' Same as GetDelKsACN but for the B curves. The lower limit of 0.29 lets values just under the
    ''' stated 0.3 through.
    ''' </summary>
    Public Function GetDelKsBCN(ByVal CN As Integer, ByVal M As Double, _
                                ByRef IsError As Boolean, ByRef ErrMsg As String) As Double
        'Input are CN number CN (0,1,2,3 only are valid),
        '         Contraction ratio M (0.3 <=M <= 1.0 )
        'Output is Computed value of DelKsBCN

        'Used FORTRAN SUBROUTINE CBM.txt to find coefficients

        'Coefficients are valid for M>0.30, but we allow M less than 0.3 to give a smooth curve
        'without a large hump in it. 

        Dim KsCN As Double
        Dim I As Integer
        Dim MuseF As Double
        Dim sRoutine As String

        sRoutine = "modIBCKs.GetDelKsBCN: "

        IsError = True
        KsCN = -1

        If CN < 0 Or CN > BNumCurves Then
            ErrMsg = sRoutine & "Curve Number = " & CN & ", Curve Number must be between 0 and 3, inclusive."
            Return KsCN
        End If

        If M < 0.29 Or M > 1.001 Then
            ErrMsg = sRoutine & "M = " & M & ", M must be between 0.3 and 1.0, inclusive."
            Return KsCN
        End If

        If M > 1 Then
            MuseF = 1
        Else
            MuseF = M
        End If

        ' The cutoff is 0.999 here, not 0.991 as in the A version.
        If MuseF >= 0.999 Then
            KsCN = 0
            IsError = False
            Return KsCN
        End If

        If CN = 0 Then
            KsCN = 0
            IsError = False
            Return KsCN
        End If

        KsCN = 0
        For I = 1 To 4
            KsCN = KsCN + BCoeffsCN(CN, I) * (MuseF ^ I)
        Next

        KsCN = KsCN + BCoeffsCN(CN, 0)

        IsError = False

        Return KsCN
    End Function

    ''' <summary>
    ''' Fits a quintic in theta through six points, (ACNDegress(i), GetDelKsACN(i, M)) for i = 0 to
    ''' 5. Six points and six unknowns give an exact interpolation. Errors return -0.1, not -1, and
    ''' maxerror reports the solver's residual.
    ''' </summary>
    Public Function GetDelKsAfromMTheta(ByVal theta As Double, ByVal M As Double, _
                                        ByRef maxerror As Double, _
                                   ByRef IsError As Boolean, ByRef ErrMsg As String) As Double
        'Inputs are theta (angle in degrees between 0 and 45, inclusive)
        '           and M (M must be 0.1<=M<=1)
        'Output is DelKsA

        '       KsCN = C0 + C1* theta + C2 * theta ^2 + C3 * theta^3 + C4 * theta^4 + C5*theta^5

        'Need to evaluate coefficients for KsCN satisfy the following
        '             KsCN(theta=0)=0 for all M (CN =0)
        '             KsCN(theta=0)=0 for   M >0, and theta >0

        Dim KsCN As Double = -0.1
        Dim res(,) As Double
        Dim b() As Double
        Dim M_N As Integer
        Dim I As Integer

        Dim GoodKsACN As Double()  'Holds Values of GoodKsACN at point by point

        Dim sRoutine As String

        sRoutine = "modIBCKs.GetDelKsAfromMTheta: "

        IsError = True
        ' Cleared first so that every early return reports zero error.
        maxerror = 0

        If M < 0.1 Or M > 1.01 Then
            ErrMsg = sRoutine & "M = " & M & ", M must be between 0.1 and 1.0, inclusive."
            Return KsCN
        End If

        If theta < 0 Or theta > 45.01 Then
            ErrMsg = sRoutine & "theta = " & theta & ", theta (angle) must be between 0 and 45 degrees, inclusive."
            Return KsCN
        End If

        ' Near-zero skew needs no correction, so the fit is skipped.
        If theta <= 0.01 Then
            KsCN = 0
            IsError = False
            Return KsCN
        End If

        ' The range check tolerates 45.01, so the angle is clamped back to the last node before
        ' the polynomial is evaluated.
        If theta > 45 Then
            theta = 45
        End If

        ' Between 0.991 and 0.999 every sample from GetDelKsACN is already 0.
        If M >= 0.999 Then
            KsCN = 0
            IsError = False
            Return KsCN
        End If


        'Fill matrix with interpolation
        M_N = 6
        ' M_N must equal ANumCurves + 1. The arrays are 1-based, so index 0 is unused and row I +
        ' 1 holds curve I.
        ReDim GoodKsACN(M_N)
        ReDim res(M_N, M_N)
        For I = 0 To ANumCurves
            res(I + 1, 1) = 1
            res(I + 1, 2) = ACNDegress(I)
            res(I + 1, 3) = ACNDegress(I) ^ 2
            res(I + 1, 4) = ACNDegress(I) ^ 3
            res(I + 1, 5) = ACNDegress(I) ^ 4
            res(I + 1, 6) = ACNDegress(I) ^ 5
            ' Passes the unclamped M. GetDelKsACN does its own clamping, and its IsError is reused
            ' here.
            GoodKsACN(I + 1) = GetDelKsACN(I, M, IsError, ErrMsg)
            If IsError Then
                Return KsCN
            End If
        Next

        'Set up solver for C0, C1, C2, C3, C4, and C5
        ReDim b(M_N)
        ' res is a Vandermonde matrix with rows [1, theta, ..., theta^5]. b(1) to b(6) are read as
        ' the coefficients of theta^0 to theta^5. The curve 0 row is (theta 0, value 0), which
        ' drives b(1) toward 0.
        LUsolve(M_N, res, GoodKsACN, b, maxerror)

        'Now compute the KsACN from our polynomial 
        KsCN = 0
        For I = 1 To 5
            KsCN = KsCN + b(I + 1) * theta ^ I
        Next
        KsCN = KsCN + b(1)

        ' The result is never positive.
        If KsCN > 0 Then
            'For M close to 1, we kind of limit the factor to not be greater than 1
            KsCN = 0
        End If

        IsError = False
        Return KsCN
    End Function

    ''' <summary>
    ''' Fits a cubic through four points at 0, 15, 30 and 45 degrees. Errors return -0.1.
    ''' </summary>
    Public Function GetDelKsBfromMTheta(ByVal theta As Double, ByVal M As Double, _
                                         ByRef maxerror As Double, _
                                    ByRef IsError As Boolean, ByRef ErrMsg As String) As Double
        'Inputs are theta (angle in degrees between 0 and 45, inclusive)
        '           and M (M must be 0.3<=M<=1)
        'Output is DelKsB

        '       KsCN = C0 + C1* theta + C2 * theta ^2 + C3 * theta^3

        'Need to evaluate coefficients for KsCN satisfy the following
        '             KsCN(theta=0)=0 for all M (CN =0)
        '             KsCN(theta=0)=0 for   M >0, and theta >0

        Dim KsCN As Double = -0.1
        Dim res(,) As Double
        Dim b() As Double
        Dim M_N As Integer
        Dim I As Integer

        Dim GoodKsBCN As Double()  'Holds Values of GoodKsBCN at point by point

        Dim sRoutine As String

        sRoutine = "modIBCKs.GetDelKsBfromMTheta: "

        IsError = True
        maxerror = 0

        If M < 0.29 Or M > 1.001 Then
            ErrMsg = sRoutine & "M = " & M & ", M must be between 0.3 and 1.0, inclusive."
            Return KsCN
        End If

        If theta < 0 Or theta > 45.001 Then
            ErrMsg = sRoutine & "theta = " & theta & ", theta (angle) must be between 0 and 45 degrees, inclusive."
            Return KsCN
        End If

        If theta <= 0.001 Then
            KsCN = 0
            IsError = False
            Return KsCN
        End If

        If theta > 45 Then
            theta = 45
        End If

        If M >= 0.999 Then
            KsCN = 0
            IsError = False
            Return KsCN
        End If


        'Fill matrix with interpolation
        M_N = 4
        ReDim GoodKsBCN(M_N)
        ReDim res(M_N, M_N)
        For I = 0 To BNumCurves
            res(I + 1, 1) = 1
            res(I + 1, 2) = BCNDegress(I)
            res(I + 1, 3) = BCNDegress(I) ^ 2
            res(I + 1, 4) = BCNDegress(I) ^ 3
            GoodKsBCN(I + 1) = GetDelKsBCN(I, M, IsError, ErrMsg)
            If IsError Then
                Return KsCN
            End If
        Next

        'Set up solver for C0, C1, C2 and C3
        ReDim b(M_N)
        LUsolve(M_N, res, GoodKsBCN, b, maxerror)

        'Now compute the KsBCN from our polynomial 
        KsCN = 0
        For I = 1 To 3
            KsCN = KsCN + b(I + 1) * theta ^ I
        Next
        KsCN = KsCN + b(1)
        ' The two clamps cover disjoint ranges of M. For 0.5 <= M <= 0.6 the fitted value is
        ' returned with either sign.
        If M > 0.6 Then
            If KsCN < 0 Then KsCN = 0 'For larger M, the factor should not be negative
        End If

        If M < 0.5 Then
            If KsCN > 0 Then KsCN = 0 'SOmehow, for smal M, need to be negative
        End If

        IsError = False
        Return KsCN
    End Function

End Module
