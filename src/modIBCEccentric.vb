Option Explicit On

Module modIBCEccentric
    '
    'This module estimates delta Ke from the Manning's n multiplier (M)
    'and the "eccentricity" (e).
    'Each empirical curve gives delta Ke as a cubic in M:
    '
    '   delta Ke = c0 + c1*M + c2*M^2 + c3*M^3
    '
    'and belongs to one value of the eccentricity, which is given the
    'name eValue.  Curve 0 has all coefficients zero.
    'For a given M, the values of the curves are fitted by a fourth order
    'polynomial in e, which is then evaluated at the required eccentricity.
    '
    '      Call Initialize      (only need to do once at start of job)
    '
    '      dKe = GetDelKefromMEccen(eccen, M, maxerror, IsError, ErrMsg)
    '
    'if eccen <= 0.801, then dKe = 0
    '
    'if M >= 0.999, then dKe = 0
    '
    Private NumCurves As Integer = 4
    Private eValue() As Double
    ''' <summary>
    ''' Sized from the initial NumCurves of 4, not from Initialize, so adding a curve means changing
    ''' this initializer, eValue and the coefficient rows together. Elements are Object, so the
    ''' products in GetDelKefromMCN are late-bound, which compiles only because Option Strict is not
    ''' On here.
    ''' </summary>
    Private EccentricCoeffs(NumCurves, 3) As Object
    'EccentricCoeffs(i,j)
    '    i row
    '    j column
    '    i=0,...,NumCurves = Curve number
    '    j=0,...,3 represent powers of M
    '               0:  c_0
    '               1:  c_1   M
    '               2:  c_2   M^2
    '               3:  c_3   M^3

    Public Sub Initialize()

        'Allocate space

        NumCurves = 4
        ' Initialize must run before GetCurveEvalues or GetDelKefromMEccen, because both read
        ' eValue.
        ReDim eValue(0 To NumCurves)

        'Get the eValue for the different rows of coefficients
        'These represent the value of the eccentricity (e) to which
        'each curve belongs
        eValue(0) = 0.8
        eValue(1) = 0.85
        eValue(2) = 0.9
        eValue(3) = 0.95
        eValue(4) = 1.0

        EccentricCoeffs(0, 0) = 0
        EccentricCoeffs(0, 1) = 0
        EccentricCoeffs(0, 2) = 0
        EccentricCoeffs(0, 3) = 0

        EccentricCoeffs(1, 0) = 0.019508
        EccentricCoeffs(1, 1) = -0.002953
        EccentricCoeffs(1, 2) = 0.032035
        EccentricCoeffs(1, 3) = -0.048822

        EccentricCoeffs(2, 0) = 0.058524
        EccentricCoeffs(2, 1) = -0.077194
        EccentricCoeffs(2, 2) = 0.218074
        EccentricCoeffs(2, 3) = -0.199495

        EccentricCoeffs(3, 0) = 0.118143
        EccentricCoeffs(3, 1) = -0.155989
        EccentricCoeffs(3, 2) = 0.422079
        EccentricCoeffs(3, 3) = -0.383839

        EccentricCoeffs(4, 0) = 0.205484
        EccentricCoeffs(4, 1) = -0.266695
        EccentricCoeffs(4, 2) = 0.68366
        EccentricCoeffs(4, 3) = -0.61953

    End Sub

    Public Sub GetCurveEvalues(ByRef dCurveEvalues() As Double)
        ReDim dCurveEvalues(0 To NumCurves)
        Dim i As Integer

        For i = 0 To NumCurves
            dCurveEvalues(i) = eValue(i)
        Next i
    End Sub

    Public Function GetDelKefromMCN(ByVal CurveNum As Integer, _
                                    ByVal M As Double, _
                                    ByRef IsError As Boolean, _
                                    ByRef ErrMsg As String) As Double
        'This function calculates and returns the
        'value of delta Ke for given data.
        'It is an error if
        '      CurveNum < 0 Or CurveNum > 4
        '      M < 0.1 Or M > 1.01
        '
        Dim ErrorX As String
        Dim i As Integer
        Dim dM As Double
        Dim dKe As Double

        ErrorX = "modIBCEccentric.GetDelKefromMCN: "
        IsError = True
        ' -1 marks failure only together with IsError = True, so callers should test IsError.
        GetDelKefromMCN = -1#

        If CurveNum < 0 Or CurveNum > NumCurves Then
            ErrMsg = _
            ErrorX & _
            "Curve Number = " & _
            CStr(CurveNum) & _
            ", Curve Number must be between 0 and 4, inclusive."
            Exit Function
        End If
        If M < 0.1 Or M > 1.01 Then
            ErrMsg = _
            ErrorX & _
            "M = " & _
            CStr(M) & _
            ", M must be between 0.1 and 1.0, inclusive."
            Exit Function
        End If
        ' Values in the tolerance band above 1.0 (up to 1.01) are clamped here and then take the
        ' zero result below.
        If M > 1.0 Then
            dM = 1.0
        Else
            dM = M
        End If
        If dM >= 0.999 Then
            GetDelKefromMCN = 0.0
            IsError = False
            Exit Function
        End If

        'M value is between 0.1 and 1.0
        If CurveNum = 0 Then 'Curve 0 has all coefficients zero
            dKe = 0.0
        Else
            dKe = 0.0
            For i = 1 To 3
                ' Curve 4 at M = 0.5 gives 0.205484 - 0.266695*0.5 + 0.68366*0.25 - 0.61953*0.125,
                ' about 0.1656.
                dKe = dKe + EccentricCoeffs(CurveNum, i) * dM ^ i
            Next i
            dKe = dKe + EccentricCoeffs(CurveNum, 0)
            ' A fitted cubic can dip below zero, so delta Ke is never returned negative.
            If dKe < 0.0 Then dKe = 0.0
        End If
        GetDelKefromMCN = dKe
        IsError = False

    End Function

    Public Function GetDelKefromMEccen(ByVal eccen As Double, _
                                       ByVal M As Double, _
                                       ByRef maxerror As Double, _
                                       ByRef IsError As Boolean, _
                                       ByRef ErrMsg As String) As Double
        'This function calculates and returns the
        'value of delta Ke for given data.
        '
        ' The eccentricity must be between 0 and 1, inclusive.
        'It is an error if
        '      M < 0.1 OR M > 1.01
        '      eccen < 0 Or eccen > 1.01
        '
        'If eccen <= 0.801, then dKe = 0.0
        'If M >= 0.999,     then dKe = 0, i.e., eccentricity is irrelevant
        '
        Dim ErrorX As String
        Dim DKeMaxCrv() As Double
        Dim i As Integer
        Dim N As Integer
        Dim A(,) As Double
        Dim B() As Double

        ' The failure value here is -0.1 but -1 in GetDelKefromMCN, so IsError, not the value,
        ' signals failure.
        GetDelKefromMEccen = -0.1
        IsError = True
        maxerror = 0.0
        ErrorX = "modIBCEccentric.GetDelKefromMEccen: "

        If (M < 0.1 Or M > 1.01) Then
            ErrMsg = _
            ErrorX & _
            "M = " & _
            CStr(M) & _
            ", M must be between 0.1 and 1.0, inclusive."
            Exit Function
        End If

        If (eccen < 0.0 Or eccen > 1.01) Then
            ErrMsg = _
            ErrorX & _
            "e = " & _
            CStr(eccen) & _
            ", e must be between 0 and 1, inclusive."
            Exit Function
        End If

        ' Checked before eccen is clamped. Eccentricities up to 0.801 give zero, which agrees with
        ' curve 0 being zero at 0.8.
        If eccen <= 0.801 Then
            GetDelKefromMEccen = 0.0
            IsError = False
            Exit Function
        End If
        If eccen > 1.0 Then eccen = 1.0
        If M >= 0.999 Then
            GetDelKefromMEccen = 0.0
            IsError = False

            Exit Function
        End If

        ' Five curves and five quartic coefficients give a square system, so the quartic passes
        ' through every curve value at its eValue. Index 0 of the arrays is left unused, and rows
        ' and columns start at 1.
        N = 5
        '
        'When eccen <= 0.801, DKe = 0
        '
        ReDim DKeMaxCrv(0 To N)
        ReDim A(0 To N, 0 To N)

        'The eValues are known from Initialize()
        For i = 0 To NumCurves
            A(i + 1, 1) = 1.0
            A(i + 1, 2) = eValue(i)
            A(i + 1, 3) = eValue(i) ^ 2
            A(i + 1, 4) = eValue(i) ^ 3
            A(i + 1, 5) = eValue(i) ^ 4

            ' IsError and ErrMsg are passed through, so a curve failure reaches the caller
            ' unchanged.
            DKeMaxCrv(i + 1) = GetDelKefromMCN(i, M, IsError, ErrMsg)
            If IsError Then
                Exit Function
            End If
        Next i
        '
        ReDim B(0 To N)
        LUsolve(N, A, DKeMaxCrv, B, maxerror)
        '
        '
        GetDelKefromMEccen = 0#
        ' B(1) is the constant term and B(i+1) the coefficient of e^i. At eccen = 1.0 this
        ' reproduces curve 4, for example about 0.1656 for M = 0.5.
        For i = 1 To 4
            GetDelKefromMEccen = GetDelKefromMEccen + B(i + 1) * eccen ^ i
        Next i
        GetDelKefromMEccen = GetDelKefromMEccen + B(1)
        If GetDelKefromMEccen < 0.0 Then GetDelKefromMEccen = 0.0

        IsError = False
    End Function

End Module
