Module modMath
    ''' <summary>
    ''' All arrays are 1-based and index 0 is ignored. atmp and b are only read; the caller must
    ''' size xtmp to at least n. maxerror returns the largest |A*x - b| over all rows.
    ''' </summary>
    Sub LUsolve(ByRef n As Integer, ByRef atmp(,) As Double, ByRef b() As Double, ByRef xtmp() As Double, ByRef maxerror As Double)
        ' revised from FORTRAN code lusolve
        ' Any time after a problem has been solved for unknowns xtmp()
        ' with given coefficent array atmp(,), and rhs vector b(), then
        ' a check of the (error below) can be made.
        ' this code has been checked
        On Error GoTo ErrorHandler

        ' This subroutine solves a system of n simultaneous linear equations
        ' of the form A*x=b, where A=a(double matrix), B=b (double vector) 
        ' and X=unknown double vector, using Doolittle's LU-Factorization
        ' method with scaled partial pivoting.
        ' The input parameters requird are n (integer) and atmp (double array) 
        ' b()(double vector).  xtmp() is the output unknown double vector.
        ' This program uses double-precision variables only.
        Dim a(,) As Double
        ' nota keeps the unfactored matrix so the residual in step 5 is measured against the
        ' original equations.
        Dim nota(,) As Double
        ReDim nota(n, n)
        ReDim a(n, n)
        Dim i As Integer, j As Integer, k As Integer, pj As Integer
        Dim scalar As Double, temp As Double, sum As Double, pc As Double
        Dim tempa() As Double
        Dim tempb() As Double
        Dim xtemp() As Double

        ReDim xtemp(n)
        ReDim tempa(n)
        ReDim tempb(n)

        '1)  Input the elements of the matrix A and vector b (rhs)
        For i = 1 To n
            ' Working copies are factored and swapped, so the caller's atmp and b stay unchanged.
            tempb(i) = b(i)
            For j = 1 To n
                tempa(j) = atmp(i, j)
                a(i, j) = tempa(j)
                nota(i, j) = a(i, j)
            Next j
        Next i

        '2)  Factor the equations into LU-form.  vector storing
        '    pivotal information is pc().
        For j = 2 To n
            pj = j - 1
            temp = Math.Abs(a(j - 1, j - 1))
            For i = j To n
                scalar = Math.Abs(a(i, j - 1))
                If (scalar > temp) Then
                    temp = scalar
                    pj = i
                End If
            Next i

            If (pj <> j - 1) Then

                ' The rhs rows are swapped together with the matrix rows so the permuted system
                ' stays equivalent.
                For k = 1 To n
                    scalar = a(j - 1, k)
                    a(j - 1, k) = a(pj, k)
                    a(pj, k) = scalar
                Next k
                scalar = tempb(j - 1)
                tempb(j - 1) = tempb(pj)
                tempb(pj) = scalar

            End If

            For i = j To n
                scalar = a(i, j - 1) / a(j - 1, j - 1)
                For k = j To n
                    a(i, k) = a(i, k) - scalar * a(j - 1, k)
                Next k
                ' The multiplier is stored in the lower triangle. L has an implied unit diagonal,
                ' so forward substitution needs no division.
                a(i, j - 1) = scalar
            Next i
        Next j
        '3) Solve a system of linear equation using the l and u matrices 
        '   Solve Ly = b for vector y
        xtemp(1) = tempb(1)
        For i = 2 To n
            sum = 0.0
            For j = 1 To i - 1
                sum = sum + a(i, j) * xtemp(j)
            Next j
            xtemp(i) = tempb(i) - sum
        Next i
        '4)  Solve Ux = y for vector x.
        tempb(n) = xtemp(n) / a(n, n)
        xtmp(n) = tempb(n)
        For i = n - 1 To 1 Step -1
            sum = 0.0
            For j = i + 1 To n
                sum = sum + a(i, j) * tempb(j)
            Next j
            tempb(i) = (xtemp(i) - sum) / a(i, i)
            xtmp(i) = tempb(i)
        Next i
        '5) double check the error
        maxerror = 0.0
        For i = 1 To n
            sum = 0.0
            For j = 1 To n
                sum = sum + nota(i, j) * tempb(j)
            Next j
            ' The residual uses the original b, not the permuted tempb.
            temp = (Math.Abs(sum - b(i)))
            If (temp > maxerror) Then maxerror = temp
        Next i
        Exit Sub
ErrorHandler:
        ' After an error, xtmp and maxerror may be partly written.
        MsgBox("modMath.LUsolve: " & Err.Number & ", " & Err.Description)
    End Sub
    Public Function GetLength(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double) As Double
        ' this code has been checked
        GetLength = 0
        GetLength = Math.Sqrt((X1 - X2) ^ 2 + (Y1 - Y2) ^ 2)
    End Function
    ''' <summary>
    ''' 1.486 is the US customary Manning factor, so area is in square feet, wetted perimeter in
    ''' feet and Q in cubic feet per second.
    ''' </summary>
    Public Function ManningsQ(dMannN As Double, dArea As Double, dWP As Double, dCSlope As Double) As Double
        ManningsQ = 0
        ManningsQ = 1.486 / dMannN * dArea ^ (5.0 / 3.0) * Math.Sqrt(dCSlope) / dWP ^ (2.0 / 3.0)
    End Function
    ''' <summary>
    ''' Returns 0 when both flows are non-positive or equal. Otherwise it is 1 minus the smaller
    ''' over the larger, e.g. Qa=100, Qc=60 gives 0.4.
    ''' </summary>
    Public Function Eccentricity(Qa As Double, Qc As Double) As Double
        Eccentricity = 0.0
        If Qa <= 0.0 And Qc <= 0.0 Then
            Exit Function
        ElseIf Qa = Qc Then
            Exit Function
        ElseIf Qc < Qa Then
            Eccentricity = 1.0 - Qc / Qa
        Else
            Eccentricity = 1.0 - Qa / Qc
        End If
    End Function

End Module
