''' <summary>
''' Computes a factor from the ratio D/H by evaluating a sixth-degree polynomial and clamping the
''' result. Initialize must run before CsCf, because it allocates and fills the seven coefficients
''' that CsCf reads.
''' </summary>
Module modWeir

    Private mCoeff() As Double
    Private mNumCoeffs As Integer

    Public Sub Initialize()

        mNumCoeffs = 6
        ReDim mCoeff(mNumCoeffs)

        mCoeff(0) = -23967.9288461695
        mCoeff(1) = 168226.708396353
        mCoeff(2) = -491278.517511519
        mCoeff(3) = 764145.51273054
        mCoeff(4) = -667711.264528737
        mCoeff(5) = 310795.350574398
        mCoeff(6) = -60209.5890784263

    End Sub

    Public Function CsCf(ByVal x As Double) As Double

        Dim xVals(6) As Double
        xVals(0) = 1
        xVals(1) = x

        xVals(2) = xVals(1) * x
        xVals(3) = xVals(2) * x
        xVals(4) = xVals(3) * x
        xVals(5) = xVals(4) * x
        xVals(6) = xVals(5) * x

        Dim result As Double = 0
        For i As Integer = 0 To 6
            result += mCoeff(i) * xVals(i)
        Next

        Return result

    End Function

    ''' <summary>
    ''' A D of zero or less gives 1, and an H of zero or less gives 0.3. Otherwise x = D/H chooses
    ''' the branch; for example, D = 9 and H = 10 give x = 0.9, which uses the polynomial with a
    ''' floor of 0.3.
    ''' </summary>
    Public Function GetCsCf(ByVal D As Double, ByRef H As Double) As Double

        Dim x As Double
        Dim GetCsCf_Renamed As Double

        If D <= 0 Then
            GetCsCf_Renamed = 1
        ElseIf H <= 0 Then
            GetCsCf_Renamed = 0.3
        Else
            x = D / H
            If x <= 0.76 Then
                GetCsCf_Renamed = 1
            ElseIf x >= 1 Then
                GetCsCf_Renamed = 0.000001
            ElseIf x >= 0.9985 Then
                GetCsCf_Renamed = 0.3 - (x - 0.9985) * 200
            Else
                GetCsCf_Renamed = CsCf(x)
                If GetCsCf_Renamed < 0.3 Then GetCsCf_Renamed = 0.3
            End If
        End If

        Return GetCsCf_Renamed

    End Function

End Module
