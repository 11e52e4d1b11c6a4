''' <summary>
''' Row 0 holds the Lp/Wp column headings and column 0 holds the attack angles, so cell (0,0) is
''' unused. Cells are Object, so the lookups below rely on late-bound arithmetic.
''' </summary>
Module modLarsonPierK
    Dim mNumRows As Integer = 9
    Dim mNumCols As Integer = 6
    Dim LarsonK(mNumRows, mNumCols) As Object
    ''' <summary>
    ''' Runs once at start-up (modStartUp), before any GetLarsonK.
    ''' </summary>
    Sub CreateLarsonKTable()
        ' set up attack angles in degree

        LarsonK(1, 0) = 5
        LarsonK(2, 0) = 10
        LarsonK(3, 0) = 15
        LarsonK(4, 0) = 20
        LarsonK(5, 0) = 25
        LarsonK(6, 0) = 30
        LarsonK(7, 0) = 35
        LarsonK(8, 0) = 40
        LarsonK(9, 0) = 45

        ' set up Lp/Wp ratio
        LarsonK(0, 1) = 4
        LarsonK(0, 2) = 6
        LarsonK(0, 3) = 8
        LarsonK(0, 4) = 10
        LarsonK(0, 5) = 12
        LarsonK(0, 6) = 14
        ' assign proration factors for 5 degree angle of attack
        LarsonK(1, 1) = 1.2
        LarsonK(1, 2) = 1.3
        LarsonK(1, 3) = 1.3
        LarsonK(1, 4) = 1.5
        LarsonK(1, 5) = 1.6
        LarsonK(1, 6) = 1.6

        ' assign proration factors for 10 degree angle of attack
        LarsonK(2, 1) = 1.4
        LarsonK(2, 2) = 1.5
        LarsonK(2, 3) = 1.7
        LarsonK(2, 4) = 1.9
        LarsonK(2, 5) = 2.1
        LarsonK(2, 6) = 2.3

        ' assign proration factors for 15 degree angle of attack
        LarsonK(3, 1) = 1.5
        LarsonK(3, 2) = 1.8
        LarsonK(3, 3) = 2.0
        LarsonK(3, 4) = 2.2
        LarsonK(3, 5) = 2.5
        LarsonK(3, 6) = 2.7

        ' assign proration factors for 20 degree angle of attack
        LarsonK(4, 1) = 1.7
        LarsonK(4, 2) = 2.0
        LarsonK(4, 3) = 2.3
        LarsonK(4, 4) = 2.5
        LarsonK(4, 5) = 2.8
        LarsonK(4, 6) = 3.0

        ' assign proration factors for 25 degree angle of attack
        LarsonK(5, 1) = 1.8
        LarsonK(5, 2) = 2.2
        LarsonK(5, 3) = 2.5
        LarsonK(5, 4) = 2.8
        LarsonK(5, 5) = 3.1
        LarsonK(5, 6) = 3.5

        ' assign proration factors for 30 angle of attack
        LarsonK(6, 1) = 1.9
        LarsonK(6, 2) = 2.4
        LarsonK(6, 3) = 2.7
        LarsonK(6, 4) = 3.1
        LarsonK(6, 5) = 3.4
        LarsonK(6, 6) = 3.8

        ' assign proration factors for 35 angle of attack
        LarsonK(7, 1) = 2.0
        LarsonK(7, 2) = 2.5
        LarsonK(7, 3) = 2.9
        LarsonK(7, 4) = 3.3
        LarsonK(7, 5) = 3.7
        LarsonK(7, 6) = 4.0

        ' assign proration factors for 40 angle of attack
        LarsonK(8, 1) = 2.1
        LarsonK(8, 2) = 2.7
        LarsonK(8, 3) = 3.1
        LarsonK(8, 4) = 3.6
        LarsonK(8, 5) = 4.0
        LarsonK(8, 6) = 4.3

        ' assign proration factors for 45 angle of attack
        LarsonK(9, 1) = 2.2
        LarsonK(9, 2) = 2.8
        LarsonK(9, 3) = 3.3
        LarsonK(9, 4) = 3.8
        LarsonK(9, 5) = 4.2
        LarsonK(9, 6) = 4.6
    End Sub
    ''' <summary>
    ''' AngleAttack must equal a tabulated angle exactly (5 to 45 in steps of 5). An angle between
    ''' rows is not interpolated.
    ''' </summary>
    Public Function GetLarsonK(AngleAttack As Integer, Lp As Double, wp As Double) As Object
        Dim iRow As Integer
        Dim iCol As Integer
        Dim LpWpRatio As Double
        Dim ratio As Double
        Dim tempLarsonK As Object
        tempLarsonK = 1.0
        For iRow = 1 To mNumRows
            If CLng(LarsonK(iRow, 0)) = AngleAttack Then
                ' this is row number for the angle of attack
                iCol = iRow
                Exit For
            End If
        Next
        LpWpRatio = Lp / wp
        ' Lp/Wp is clamped to the table. A ratio of 4 or less takes the first column, and 14 or
        ' more takes the last.
        If LpWpRatio <= LarsonK(0, 1) Then
            tempLarsonK = LarsonK(iCol, 1)
        ElseIf LpWpRatio >= LarsonK(0, mNumCols) Then
            tempLarsonK = LarsonK(iCol, mNumCols)
        Else
            ' value must be within range
            For iRow = 1 To mNumCols
                ' A ratio within 0.1 of a heading snaps to that column without rounding. For
                ' example, 6.05 at 10 degrees gives 1.5.
                If Math.Abs(LarsonK(0, iRow) - LpWpRatio) <= 0.1 Then
                    tempLarsonK = LarsonK(iCol, iRow)
                    Return tempLarsonK
                End If
            Next
            For iRow = 1 To mNumCols - 1
                If LpWpRatio > LarsonK(0, iRow) And _
                    LpWpRatio < LarsonK(0, iRow + 1) Then
                    ' Linear interpolation between the two bracketing headings. For example, at 10
                    ' degrees and Lp/Wp = 7, ratio = (7-6)/(8-6) = 0.5, so K = 1.5 + 0.5*(1.7-1.5)
                    ' = 1.6.
                    ratio = (LpWpRatio - LarsonK(0, iRow)) / (LarsonK(0, iRow + 1) - LarsonK(0, iRow))
                    tempLarsonK = LarsonK(iCol, iRow) + ratio * (LarsonK(iCol, iRow + 1) - LarsonK(iCol, iRow))
                    tempLarsonK = Math.Round(tempLarsonK, 2)
                    Exit For
                End If
            Next
        End If
        Return tempLarsonK
    End Function
    Public Function GetCSUK4(V1 As Double, y1 As Double, PierW As Double, D50ft As Double, D95ft As Double) As Double
        Dim Vr As Double = 1.0
        Dim Vc50 As Double
        Dim Vc95 As Double
        Dim Vrnum As Double
        Dim VrRatio As Double
        Dim Vcc50 As Double
        Dim Vcc95 As Double

        ' This code is based on page 24 of cscour.pdf documenation

        Vc50 = 11.17 * (y1 ^ (1.0 / 6.0)) * (D50ft ^ (1.0 / 3.0))
        Vc95 = 11.17 * (y1 ^ (1.0 / 6.0)) * (D95ft ^ (1.0 / 3.0))
        Vcc50 = 0.645 * ((D50ft / PierW) ^ 0.053) * Vc50
        Vcc95 = 0.645 * ((D95ft / PierW) ^ 0.053) * Vc95

        Vrnum = V1 - Vcc50

        VrRatio = Vrnum / (Vc50 - Vcc95)
        ' When V1 does not exceed Vcc50 the ratio is zero or negative, and the factor is left at
        ' 1.0.
        If VrRatio <= 0 Then
            ' Vr stays 1.0
        Else
            ' The result is kept within 0.4 to 1.0. A ratio of 1 gives exactly 0.4, anything below
            ' 1 is lifted to 0.4, and it takes a ratio of roughly 450 to reach 1.0.
            Vr = 0.4 * (VrRatio ^ 0.15)
            If (Vr < 0.4) Then Vr = 0.4
            If (Vr > 1#) Then Vr = 1.0
        End If
        GetCSUK4 = Vr
    End Function
End Module
