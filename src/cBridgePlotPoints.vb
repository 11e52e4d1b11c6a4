''' <summary>
''' Builds a four-point outline from two lengths and a half-width, rotates it by an angle, mirrors
''' it for the left side and moves it to a start point. The outline is exposed as three connected
''' line segments for drawing. Callers set the properties, then call Compute, which fills the points
''' and passes them to ComputeLines to be shifted and joined. The line accessors hold nothing useful
''' until Compute has run.
''' </summary>
Public Class cBridgePlotPoints
    Private mbAbutRiverAlign As Boolean
    Private mbLeftSide As Boolean
    Private mdXStart, mdYStart As Double
    Private mdThetaRad As Double
    Private mdBWidth As Double
    Private mdL1 As Double
    Private mdL2 As Double
    ''' <summary>
    ''' Points and lines use indices from 1, and element 0 of each array is unused.
    ''' </summary>
    Private mlNumPoints As Integer
    Private mPoints() As mPointType

    Private Structure mLineType
        Dim X1, Y1 As Double
        Dim X2, Y2 As Double
    End Structure

    Private Structure mPointType
        Dim XP, YP As Double
    End Structure
    Private mLines() As mLineType
    Private mlNumOfLines As Integer

    Sub New()
        mlNumOfLines = 0
        ReDim mLines(0 To mlNumOfLines)

        mlNumPoints = 0
        ReDim mPoints(0 To mlNumPoints)
    End Sub

    Public Function NumOfLines() As Integer
        NumOfLines = mlNumOfLines

    End Function
    Public Function LineX1(ByVal i As Integer) As Double
        LineX1 = mLines(i).X1

    End Function

    Public Function LineY1(ByVal i As Integer) As Double
        LineY1 = mLines(i).Y1
    End Function
    Public Function LineX2(ByVal i As Integer) As Double
        LineX2 = mLines(i).X2
    End Function
    Public Function LineY2(ByVal i As Integer) As Double
        LineY2 = mLines(i).Y2
    End Function
    Public Property XStart() As Double
        Get
            XStart = mdXStart
        End Get
        Set(ByVal Value As Double)
            mdXStart = Value
        End Set
    End Property

    Public Property YStart() As Double
        Get
            YStart = mdYStart
        End Get
        Set(ByVal Value As Double)
            mdYStart = Value

        End Set
    End Property

    Public Property ThetaRad() As Double
        Get
            ThetaRad = mdThetaRad
        End Get
        Set(ByVal Value As Double)
            mdThetaRad = Value
        End Set
    End Property

    Public Property BWidth() As Double
        Get
            BWidth = mdBWidth
        End Get
        Set(ByVal Value As Double)
            mdBWidth = Value
        End Set
    End Property

    Public Property L1() As Double
        Get
            L1 = mdL1
        End Get
        Set(ByVal Value As Double)
            mdL1 = Value
        End Set
    End Property

    Public Property L2() As Double
        Get
            L2 = mdL2
        End Get
        Set(ByVal Value As Double)
            mdL2 = Value
        End Set
    End Property
    Public Property AbutRiverAlign() As Boolean
        Get
            AbutRiverAlign = mbAbutRiverAlign
        End Get
        Set(ByVal Value As Boolean)
            mbAbutRiverAlign = Value

        End Set
    End Property
    Public Property LeftSide() As Boolean
        Get
            LeftSide = mbLeftSide
        End Get
        Set(ByVal Value As Boolean)
            mbLeftSide = Value

        End Set
    End Property

    Public Sub Compute()
        '4 points in order
        'top left,bottom left, bottom right,top right
        Dim cx As Double
        Dim sx As Double
        Dim i As Integer

        mlNumPoints = 4
        ReDim mPoints(0 To mlNumPoints)

        ' With no angle the outline is a rectangle. For example, L1 10, L2 5 and BWidth 2 give
        ' (15,2), (10,2), (10,-2) and (15,-2), and the left side negates each X.
        If mdThetaRad = 0 Then
            mPoints(1).XP = mdL1 + mdL2
            mPoints(1).YP = mdBWidth

            mPoints(2).XP = mdL1
            mPoints(2).YP = mdBWidth

            mPoints(3).XP = mdL1
            mPoints(3).YP = -mdBWidth

            mPoints(4).XP = mdL1 + mdL2
            mPoints(4).YP = -mdBWidth
            If mbLeftSide Then
                For i = 1 To mlNumPoints
                    mPoints(i).XP = -mPoints(i).XP
                Next i
            End If
            ComputeLines()
            Exit Sub
        End If
        'theta is not zero
        Dim PlusY() As mPointType
        ' Only the size of the angle is used here; its sign is applied later by mirroring.
        cx = Math.Cos(Math.Abs(mdThetaRad))
        sx = Math.Sin(Math.Abs(mdThetaRad))
        ReDim PlusY(0 To 4)
        ' The outer corners are (L1+L2, plus or minus BWidth) rotated clockwise by the angle,
        ' computed as x·cos + y·sin and −x·sin + y·cos.
        PlusY(1).XP = (mdL1 + mdL2) * cx + mdBWidth * sx
        PlusY(1).YP = -(mdL1 + mdL2) * sx + mdBWidth * cx

        PlusY(4).XP = (mdL1 + mdL2) * cx - mdBWidth * sx
        PlusY(4).YP = -(mdL1 + mdL2) * sx - mdBWidth * cx

        ' When aligned, the inner corners stay on the vertical line x = L1·cos with a half-width
        ' of BWidth/cos, which doubles at 60 degrees. Otherwise they are rotated the same way as
        ' the outer corners.
        If mbAbutRiverAlign Then
            'river plot,
            PlusY(2).XP = mdL1 * cx
            PlusY(2).YP = -mdL1 * sx + mdBWidth / cx

            PlusY(3).XP = mdL1 * cx
            PlusY(3).YP = -mdL1 * sx - mdBWidth / cx
        Else
            PlusY(2).XP = mdL1 * cx + mdBWidth * sx
            PlusY(2).YP = -mdL1 * sx + mdBWidth * cx

            PlusY(3).XP = mdL1 * cx - mdBWidth * sx
            PlusY(3).YP = -mdL1 * sx - mdBWidth * cx
        End If

        ' For a positive angle on the left, both coordinates are negated and the order is reversed
        ' (1 with 4, 2 with 3) to keep the top-left to top-right sequence. For a negative angle on
        ' the left, only X is negated.
        If mbLeftSide Then
            If mdThetaRad > 0 Then
                mPoints(1).XP = -PlusY(4).XP
                mPoints(1).YP = -PlusY(4).YP

                mPoints(2).XP = -PlusY(3).XP
                mPoints(2).YP = -PlusY(3).YP

                mPoints(3).XP = -PlusY(2).XP
                mPoints(3).YP = -PlusY(2).YP

                mPoints(4).XP = -PlusY(1).XP
                mPoints(4).YP = -PlusY(1).YP
            Else
                mPoints(1).XP = -PlusY(1).XP
                mPoints(1).YP = PlusY(1).YP

                mPoints(2).XP = -PlusY(2).XP
                mPoints(2).YP = PlusY(2).YP

                mPoints(3).XP = -PlusY(3).XP
                mPoints(3).YP = PlusY(3).YP

                mPoints(4).XP = -PlusY(4).XP
                mPoints(4).YP = PlusY(4).YP
            End If
        Else
            ' On the right, a positive angle keeps the rotated points as they are. A negative
            ' angle flips Y, which turns the clockwise rotation into an anticlockwise one.
            If mdThetaRad > 0 Then
                mPoints(1).XP = PlusY(1).XP
                mPoints(1).YP = PlusY(1).YP

                mPoints(2).XP = PlusY(2).XP
                mPoints(2).YP = PlusY(2).YP

                mPoints(3).XP = PlusY(3).XP
                mPoints(3).YP = PlusY(3).YP

                mPoints(4).XP = PlusY(4).XP
                mPoints(4).YP = PlusY(4).YP
            Else
                mPoints(1).XP = PlusY(1).XP
                mPoints(1).YP = -PlusY(1).YP

                mPoints(2).XP = PlusY(2).XP
                mPoints(2).YP = -PlusY(2).YP

                mPoints(3).XP = PlusY(3).XP
                mPoints(3).YP = -PlusY(3).YP

                mPoints(4).XP = PlusY(4).XP
                mPoints(4).YP = -PlusY(4).YP
            End If
        End If
        'move points to desired location
        ComputeLines()


    End Sub

    ''' <summary>
    ''' Shifts the points in place by the start point, then links points 1 to 2, 2 to 3 and 3 to 4,
    ''' leaving the outline open between 4 and 1. Because the shift changes the stored points, it
    ''' depends on Compute rebuilding them beforehand.
    ''' </summary>
    Private Sub ComputeLines()

        Dim i As Integer

        For i = 1 To mlNumPoints
            mPoints(i).XP = mPoints(i).XP + mdXStart
            mPoints(i).YP = mPoints(i).YP + mdYStart
        Next i

        mlNumOfLines = 3
        ReDim mLines(0 To mlNumOfLines)
        For i = 1 To mlNumOfLines
            mLines(i).X1 = mPoints(i).XP
            mLines(i).Y1 = mPoints(i).YP
            mLines(i).X2 = mPoints(i + 1).XP
            mLines(i).Y2 = mPoints(i + 1).YP
        Next i


    End Sub
End Class
