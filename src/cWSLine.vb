' Holds a growable list of two-point segments and one separate elevation value; AddLine appends
' segments and GetLinePoint reads their coordinates back one at a time.
Option Strict Off
Option Explicit On

Public Class cWSLine

    Private Structure WSLineType
        Dim X1 As Double
        Dim Y1 As Double
        Dim X2 As Double
        Dim Y2 As Double
    End Structure

    Private dWSElev As Double
    ''' <summary>
    ''' Slot 0 is allocated but never filled, so segments sit at indexes 1 through mNumberLines.
    ''' </summary>
    Private mWSLines() As WSLineType
    Private mNumberLines As Integer

    Public Sub New()
        mNumberLines = 0
        ReDim mWSLines(mNumberLines)
        dWSElev = 0
    End Sub
    Public Function NumberOfLines() As Integer
        NumberOfLines = mNumberLines
    End Function
    ''' <summary>
    ''' Each call grows the array by one with ReDim Preserve.
    ''' </summary>
    Public Sub AddLine(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double)
        mNumberLines = mNumberLines + 1
        ReDim Preserve mWSLines(mNumberLines)
        mWSLines(mNumberLines).X1 = X1
        mWSLines(mNumberLines).Y1 = Y1
        mWSLines(mNumberLines).X2 = X2
        mWSLines(mNumberLines).Y2 = Y2

    End Sub
    Public Function GetLinePoint(ByVal LineNum As Integer, ByVal PointNum As Integer) As Double
        GetLinePoint = 0
        ' PointNum 1 to 4 picks X1, Y1, X2 or Y2; any other value returns 0.
        Select Case PointNum
            Case 1
                GetLinePoint = mWSLines(LineNum).X1
            Case 2
                GetLinePoint = mWSLines(LineNum).Y1
            Case 3
                GetLinePoint = mWSLines(LineNum).X2
            Case 4
                GetLinePoint = mWSLines(LineNum).Y2
        End Select
    End Function
    ''' <summary>
    ''' Clears the segments but leaves WSElev unchanged.
    ''' </summary>
    Public Sub ClearData()
        mNumberLines = 0
        ReDim mWSLines(mNumberLines)
    End Sub

    Public Property WSElev() As Double
        Get
            WSElev = dWSElev
        End Get
        Set(ByVal Value As Double)
            dWSElev = Value
        End Set
    End Property

End Class
