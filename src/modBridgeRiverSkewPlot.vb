Module modBridgeRiverSkewPlot
    '=============
    'Draws a plot of the bridge, the river and the skew.
    '=============
    Public PicBox As Panel
    ''' <summary>
    ''' g is created and disposed within each PlotTheData call and is not valid between calls.
    ''' </summary>
    Dim g As Graphics
    Dim mWidth As Single
    Dim mHeight As Single
    Dim mYBottomMargin As Single
    Dim mYTopMargin As Single
    Dim mXLeftMargin As Single
    Dim mXRightMargin As Single

    Public msBridgeSkewDegree As String = ""
    Public mdBridgeSkewDegree As Double
    Public mdBridgeSkewRad As Double

    ''' <summary>
    ''' Needs PicBox set and the skew fields set by BridgeSkewDataCheck. Geometry is computed with Y
    ''' measured upward from the bottom and flipped with mHeight - Y when drawn.
    ''' </summary>
    Public Sub PlotTheData()
        ' Lines drawn through CreateGraphics are not kept by the panel, so any later repaint
        ' erases them.
        PicBox.Refresh() 'clear previous contents of the panel
        mWidth = PicBox.Width
        mHeight = PicBox.Height
        Dim XCen As Single = mWidth / 2
        Dim YCen As Single = mHeight / 2
        Dim X1 As Single
        Dim Y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim B As Single
        Dim XCornerOfText As Single    'corner of text placement on the plot
        Dim YCornerOfText As Single
        Dim mystring As String
        Dim i As Integer
        Dim creload As Integer
        Dim txtWidth As Single
        Dim txtHeight As Single
        g = PicBox.CreateGraphics()
        'Pens to draw with
        Dim PenB As Pen = New Pen(Color.Black, 1)
        Dim PenBE As Pen = New Pen(Color.Blue, 2)  'the 2 is width of 2 pixels
        Dim PenRR As Pen = New Pen(Color.Red, 1)
        Try

        'draw the flow arrows
        mystring = ""
        mystring = "RIVER"
        txtHeight = g.MeasureString(mystring, PicBox.Font).Height
        txtWidth = g.MeasureString(mystring, PicBox.Font).Width
        'determine size of arrow and where the streamflow arrows will hit
        Dim BLILength As Single = 2 * txtHeight 'add a little space below the river label
        ' The river arrow runs from two text heights below the top to two text heights above the
        ' bottom.
        Dim BLIBottom As Single = mHeight - 2 * txtHeight
        'Calculate location for label
        XCornerOfText = XCen - txtWidth / 2
        YCornerOfText = txtHeight / 2
        'label
        g.DrawString(mystring, PicBox.Font, Brushes.Blue, XCornerOfText, YCornerOfText)
        'main vertical arrow
        X1 = XCen
        Y1 = BLILength
        X2 = XCen
        Y2 = BLIBottom
        g.DrawLine(PenBE, X1, Y1, X2, Y2)
        'vertical arrow half head arrow on left
        B = txtWidth / 3
        ' Both head strokes offset X and Y by the same B, so each leans at 45 degrees to the
        ' shaft.
        X1 = XCen - B
        Y1 = BLIBottom - B
        X2 = XCen
        Y2 = BLIBottom
        g.DrawLine(PenBE, X1, Y1, X2, Y2)
        'vertical arrow half head arrow on right
        X1 = XCen + B
        Y1 = BLIBottom - B
        X2 = XCen
        Y2 = BLIBottom
        g.DrawLine(PenBE, X1, Y1, X2, Y2)

        'Calculate the length of the bridge line
        Dim RadianSkew As Double = mdBridgeSkewRad
        Dim CosTheta As Double
        Dim SinTheta As Double
        Dim HypShortestSide As Double
        Dim HypTallestSide As Double
        Dim HypCD As Double
        ' Absolute values keep the lengths positive. The sign of the skew only decides which
        ' diagonal is drawn below.
        CosTheta = Math.Cos(Math.Abs(RadianSkew))
        SinTheta = Math.Sin(Math.Abs(RadianSkew))
        ' The bridge half-length is the smaller of the distances to the side edge and to the top
        ' or bottom edge. For example, a 400 by 300 panel at 30 degrees gives HypCD 200 / 0.866 =
        ' 230.9 and HypTallestSide 150 / 0.5 = 300, so 230.9 is used. CosTheta cannot be 0 because
        ' BridgeSkewDataCheck rejects ±90.
        HypCD = (mWidth - XCen) / CosTheta 'distance along the bridge to the side edge of the plot
        ' At 0 skew SinTheta is 0, so the top edge never limits the line and dividing by it is
        ' avoided.
        If (SinTheta > 0) Then
            HypTallestSide = YCen / SinTheta 'distance along the bridge to the top of the plot
        Else
            HypTallestSide = HypCD
        End If
        If (HypCD <= HypTallestSide) Then
            HypShortestSide = HypCD
        Else
            HypShortestSide = HypTallestSide
        End If
        'shorten the bridge line by the width of a character so the text does not cross it
        txtWidth = g.MeasureString("0", PicBox.Font).Width
        HypShortestSide -= txtWidth
        If (RadianSkew >= 0) Then   'skewed to the left
            X1 = XCen + HypShortestSide * CosTheta
            Y1 = YCen - HypShortestSide * SinTheta
            X2 = XCen - HypShortestSide * CosTheta
            Y2 = YCen + HypShortestSide * SinTheta
        Else            'skewed to the right
            X1 = XCen + HypShortestSide * CosTheta
            Y1 = YCen + HypShortestSide * SinTheta
            X2 = XCen - HypShortestSide * CosTheta
            Y2 = YCen - HypShortestSide * SinTheta
        End If
        g.DrawLine(PenRR, X1, mHeight - Y1, X2, mHeight - Y2)       'draw the bridge skew line
        'draw river centerline vertical line through the bridge
        Dim LengthUpRiverLine As Double = YCen - BLILength
        X1 = XCen
        Y1 = YCen
        Y2 = YCen + LengthUpRiverLine * CosTheta
        If (RadianSkew >= 0) Then   'skewed to the left
            X2 = XCen + LengthUpRiverLine * SinTheta
        Else            'skewed to the right
            X2 = XCen - LengthUpRiverLine * SinTheta
        End If
        g.DrawLine(PenB, X1, mHeight - Y1, X2, mHeight - Y2)      'draws the river centerline through the bridge
        'make the diameter for the arc circle
        Dim ArcRadius As Double = 2 * (0.8 * LengthUpRiverLine)
        'X1 and Y1 are the top left corner of the bounding rectangle for the complete arc circle
        X1 = XCen - ArcRadius / 2
        ' ArcRadius is the diameter of the arc's bounding square, so the arc's actual radius is
        ' 0.8 of LengthUpRiverLine.
        Y1 = YCen - ArcRadius / 2
        Dim txtRadius As Single
        ' GDI+ angles run clockwise from the positive X axis, so -90 starts the arc straight up
        ' and a positive skew sweeps clockwise. The sweep uses mdBridgeSkewDegree while the lines
        ' use mdBridgeSkewRad, so both must come from the same check.
        If (RadianSkew <> 0.0) Then
            'do not draw the arc or text if the skew angle is 0 degrees
            g.DrawArc(PenRR, X1, Y1, CSng(ArcRadius), CSng(ArcRadius), -90, CSng(mdBridgeSkewDegree))
            'place the angle text at radius/2 and angle RadianSkew/2
            txtRadius = ArcRadius / 2
            If (RadianSkew >= 0) Then
                X1 = XCen + txtRadius * Math.Sin(RadianSkew / 2)
            Else
                X1 = XCen - txtRadius * Math.Sin(Math.Abs(RadianSkew / 2))
            End If
            ' The angle text sits at half the arc's radius along the bisector of the skew angle.
            Y1 = YCen + txtRadius * Math.Cos(Math.Abs(RadianSkew / 2))
            mystring = msBridgeSkewDegree
            XCornerOfText = X1 - g.MeasureString(mystring, PicBox.Font).Width / 2
            YCornerOfText = mHeight - Y1
            g.DrawString(mystring, PicBox.Font, Brushes.Black, XCornerOfText, YCornerOfText)
        End If
        '--------------------------- Plot the Valley section ------------------------------
        Dim CNXSectionPoints As cBridgePlotPoints = New cBridgePlotPoints()
        CNXSectionPoints.ThetaRad = RadianSkew
        CNXSectionPoints.XStart = XCen
        CNXSectionPoints.YStart = YCen
        CNXSectionPoints.L2 = HypShortestSide / 2
        CNXSectionPoints.L1 = HypShortestSide / 2
        CNXSectionPoints.BWidth = mHeight / 8 'lengths the perpendicular end to 1/2 of the bottom width
        CNXSectionPoints.AbutRiverAlign = True
        ' Pass 0 computes the right side and pass 1 the left side.
        For creload = 0 To 1 'number of vert extremities
            CNXSectionPoints.LeftSide = (creload <> 0)
            CNXSectionPoints.Compute()
            'Now plot the points read from the array
            For i = 1 To CNXSectionPoints.NumOfLines()
                X1 = CNXSectionPoints.LineX1(i)
                Y1 = mHeight - CNXSectionPoints.LineY1(i)
                X2 = CNXSectionPoints.LineX2(i)
                Y2 = mHeight - CNXSectionPoints.LineY2(i)
                'draw perpendicular end line of river cross section
                g.DrawLine(PenB, X1, Y1, X2, Y2)
            Next i
        Next creload
        CNXSectionPoints = Nothing 'free the object
        Finally
            PenB.Dispose()
            PenBE.Dispose()
            PenRR.Dispose()
            g.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' bIsError starts True so every early exit reports an error. msBridgeSkewDegree is always
    ''' replaced, mdBridgeSkewDegree only when the text is numeric, and mdBridgeSkewRad only when
    ''' the angle is also within range.
    ''' </summary>
    Public Sub BridgeSkewDataCheck(ByVal BridgeSkew As String, ByRef bIsError As Boolean, ByRef sErrMsg As String)

        bIsError = True
        sErrMsg = ""
        msBridgeSkewDegree = BridgeSkew.Trim()
        If Not (IsNumeric(msBridgeSkewDegree)) Then
            sErrMsg = "The Bridge Skew angle cannot be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdBridgeSkewDegree = CDbl(msBridgeSkewDegree)
        ' ±90 are excluded because the plot divides by the cosine of the skew. For example, 45
        ' degrees gives 0.7854 radians.
        If ((mdBridgeSkewDegree <= -90) Or (mdBridgeSkewDegree >= 90)) Then
            sErrMsg = "The Bridge Skew Angle must be between -90 and 90 degrees."
            Exit Sub
        End If

        'Now that it is evaluated as numeric and within range, 
        'calculate the radians used by later functions. 
        mdBridgeSkewRad = mdBridgeSkewDegree * 3.14159265358979 / 180.0
        bIsError = False
    End Sub


End Module
