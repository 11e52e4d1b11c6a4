Option Strict On
Option Explicit On

''' <summary>
''' Abutment types use 1 to mNumAbutments, and slot 0 is unused. Initialize must run before any
''' other member.
''' </summary>
Module modKb
    'This module contains code for preliminary work in computing Kb.  It does not do the final computation.
    'Info given in tech topic Computing Kb in Spill Through Abutments.pdf


    Private Structure mAbutmentType
        Public sName As String 'Name of Abutment Type
        Public lNominalCurveNum As Integer
        ''' <summary>
        ''' When True, a bridge longer than 200 uses lLimitCurveNum instead of lNominalCurveNum.
        ''' </summary>
        Public b200Limit As Boolean
        Public lLimitCurveNum As Integer
    End Structure

   
    Private mNumAbutments As Integer
    Private mAbutments() As mAbutmentType
    ''' <summary>
    ''' Row is the curve number 1 to 3. Column is the power of M, 0 to 3.
    ''' </summary>
    Private KBMCoeffs(3, 3) As Double

    Public Sub RunAtStartUp()
        Initialize()
    End Sub

    Public Sub Initialize()
        mNumAbutments = 5  ' when adding an abutment, be sure to increase this.
        ReDim mAbutments(mNumAbutments)

        ' The 45- and 60-degree wing walls share curve 1 with spill-through. The 30- and 90-degree
        ' types fall back to curve 1 above 200.
        mAbutments(1).sName = "Spill-Through"
        mAbutments(1).lNominalCurveNum = 1
        mAbutments(1).b200Limit = False
        mAbutments(1).lLimitCurveNum = 1

        mAbutments(2).sName = "30-Degree Wing Wall"
        mAbutments(2).lNominalCurveNum = 2
        mAbutments(2).b200Limit = True
        mAbutments(2).lLimitCurveNum = 1

        mAbutments(3).sName = "45-Degree Wing Wall"
        mAbutments(3).lNominalCurveNum = 1
        mAbutments(3).b200Limit = False
        mAbutments(3).lLimitCurveNum = 1

        mAbutments(4).sName = "60-Degree Wing Wall"
        mAbutments(4).lNominalCurveNum = 1
        mAbutments(4).b200Limit = False
        mAbutments(4).lLimitCurveNum = 1

        mAbutments(5).sName = "90-Degree Wing Wall"
        mAbutments(5).lNominalCurveNum = 3
        mAbutments(5).b200Limit = True
        mAbutments(5).lLimitCurveNum = 1

        'Update list of Kb vs M fits here if it changes

        'Coefficients for Spillthrough.
        KBMCoeffs(1, 0) = 3.5233068
        KBMCoeffs(1, 1) = -5.6472178
        KBMCoeffs(1, 2) = 1.2936649
        KBMCoeffs(1, 3) = 0.81928158
        'Coefficients for 30 degree wing wall
        KBMCoeffs(2, 0) = 3.55656628
        KBMCoeffs(2, 1) = -5.327075
        KBMCoeffs(2, 2) = 0.74911308
        KBMCoeffs(2, 3) = 1.0127993
        'coefficients for 90 degree wingwall
        KBMCoeffs(3, 0) = 3.8474216
        KBMCoeffs(3, 1) = -6.0962954
        KBMCoeffs(3, 2) = 1.7707281
        KBMCoeffs(3, 3) = 0.47598726


    End Sub

    ''' <summary>
    ''' ReDim discards the caller's array contents. Index 0 is left Nothing and the names start at
    ''' 1.
    ''' </summary>
    Public Sub AbutmentNames(ByRef sAbutNames() As String)
        'Fills names of abutments for population of drop down list
        'Could change mAbutments to private variable somehow
        'Array is stored starting at index 1. Add extra element to Array

        Dim i As Integer

        ReDim sAbutNames(mNumAbutments)
        For i = 1 To mNumAbutments
            sAbutNames(i) = mAbutments(i).sName
        Next

    End Sub

    ''' <summary>
    ''' Every curve rejects M &lt; 0.1, so the usable range is 0.1 to 1.01. Returns -1 with IsError
    ''' True on error.
    ''' </summary>
    Public Function GetKBfromM(ByVal CurveNum As Integer, ByVal M As Double, _
                               ByRef IsError As Boolean, ByRef ErrMsg As String) As Double
        'Subroutine computes the Kb for entered M.
        'Input are CurveNum (1,2 or 3),
        '         Contraction ratio M (0.0<=M <=1.0 )  note that 0-0.1 are extrapolations since curve
        '               was only computed for m=0.1 to 1.0.
        'Output is Kb (value must be between 0 and 1.0)
        'Information is from Topic 25-23 of Sediment book.
        'I earlier need to add a diverging warning message if Kb is too small.
        'also add message if Kb is not defined for that M
        'Information also from Tec Topic: Computing Kb in Spill Through Abutments.pdf

        Dim myKb As Double = -1
        Dim I As Integer
        Dim mycurve As Integer

        IsError = True
        ErrMsg = ""

        Dim sRoutine As String

        sRoutine = "modKB.GetKBfromM: "

        If CurveNum < 1 Or CurveNum > 3 Then
            ErrMsg = sRoutine & "Curve Number = " & CurveNum & ", Curve Number for Kb from M must be 1,2 or 3."
            Return myKb
        End If

        If M < 0 Or M > 1.01 Then
            ErrMsg = sRoutine & "M = " & M & ", M must 0<=M<=1."""
            Return myKb
        End If

        ' Rounding tolerance. M just above 1 is evaluated at 1.
        If M > 1 And M <= 1.01 Then
            M = 1
        End If

        mycurve = CurveNum

        ' Each curve has its own lower limit so that one curve's limit can change without
        ' affecting the others.
        Select Case mycurve
            Case 1
                If M < 0.1 Then
                    ErrMsg = sRoutine & "M = " & M & ", Kb is not defined for M < 0.10"
                    Return myKb
                End If

            Case 2

                If M < 0.1 Then
                    ErrMsg = sRoutine & "M = " & M & ", Kb is not defined for M < 0.10"
                    Return myKb
                End If

            Case 3
                If M < 0.1 Then
                    ErrMsg = sRoutine & "M = " & M & ", Kb is not defined for M < 0.10"
                    Return myKb
                End If

        End Select

        myKb = 0
        For I = 1 To 3
            myKb = myKb + KBMCoeffs(mycurve, I) * M ^ I
        Next
        myKb = myKb + KBMCoeffs(mycurve, 0)

        If myKb < 0 Then
            'Kb cannot be negative
            myKb = 0
        End If

        IsError = False
        Return myKb

    End Function

    ''' <summary>
    ''' lAbutNum must be 1 to mNumAbutments. A length of exactly 200 keeps the nominal curve. Errors
    ''' from GetKBfromM pass through with -1.
    ''' </summary>
    Public Function GetKb(ByVal lAbutNum As Integer, ByVal dM As Double, ByVal BLength As Double, _
                          ByRef IsError As Boolean, ByRef ErrMsg As String) As Double
        'This function returns the nominal Kb for a given abutment type

        'Bridge properites are checked before this function is ever called.
        Dim lCurveNum As Integer
        Dim myKb As Double = 0

        lCurveNum = mAbutments(lAbutNum).lNominalCurveNum

        If BLength > 200 Then
            If mAbutments(lAbutNum).b200Limit Then
                lCurveNum = mAbutments(lAbutNum).lLimitCurveNum
            End If
        End If
        myKb = GetKBfromM(lCurveNum, dM, IsError, ErrMsg)

        Return myKb

    End Function
End Module
