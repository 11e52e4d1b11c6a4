Module modPlotValleyRatingCurve
''' <summary>
''' Draws the rating curve of mXRateCurve onto PicBox, with discharge Q along the bottom, depth on
''' the right axis and stage on the left.
''' </summary>
Public Class PlotTheValleyRatingCurve
Public PicBox As Panel      ' the Plotting area
Public mXRateCurve As cRatingCurve
   

'Contains valley center line rating curve points
    Dim mNumPoints As Integer
    Dim mXP() As Single         ' screen plotting points X
    Dim mYP() As Single         ' screen plotting points Y
    Dim mXDatMin As Single      ' data range minima and
    Dim mXDatMax As Single      ' maxima
    Dim mYDatMax As Single
    Dim mYDatMin As Single
    Dim mWidth As Single      ' width of plotting window
    Dim mHeight As Single     ' height of plotting window
    Dim mXLeftMargin As Single
    Dim mXRightMargin As Single
    Dim mYBottomMargin As Single
    Dim mYTopMargin As Single
    Dim mXTwipsPerUnit As Single
    Dim mYTwipsPerUnit As Single
    

 
''' <summary>
''' PicBox and mXRateCurve must be set before this is called. Only the first and last plot points
''' set the axis ranges, so a point outside them would be drawn beyond the frame.
''' </summary>
Public Sub PlotRatingCurveOnPictureBox()
        ''plots the rating curve points
        PicBox.Refresh()
        'clear the PicBox area

        ReDim mXP(10)      'setting up room for the points
        ReDim mYP(10)

        'do a modified plot
        Dim TnSng As Single     'point coordinates
        Dim SSng As Single
        Dim TText As String = ""                 'used for text to be plotted on the screen
        Dim MinX, MaxX, MinY, MaxY As Double
        Dim DepthRange As Double                'depth range of the plot
        Dim StageBase, StageTop As Single       'lowest and highest stage of the plot
        Dim QDigits, DepthDigits As Integer
        Dim I As Integer
        Dim J As Integer
        Dim MgnSng As Single
        Dim X1, Y1, X2, Y2 As Single
        Dim XTick, XUnit As Single
        Dim XTcksMjr As Integer  'Number of major ticks
        Dim XN1 As Single  'plotting value
        Dim YN1 As Single
        Dim YTcksMjr As Integer  'Number of major ticks
        Dim YTick, YUnit As Single    'spacing in screen coords of Y ticks and in units
        'screen coordinates
        Dim mGraph As Graphics = PicBox.CreateGraphics
        'creates the Graphics object, used to draw on the screen
        Dim Blackpen = New Pen(Color.Black, 1.0F)
        Dim Redpen = New Pen(Color.Red, 2.0F)
        'assign pens

        'check that stuff is loaded
        mNumPoints = mXRateCurve.NumPlotPoints
        ' PlotQ and PlotDepth are read from index 1 through mNumPoints.
        If mNumPoints < 1 Then MessageBox.Show("No data points to plot.") : mGraph.Dispose() : Blackpen.Dispose() : Redpen.Dispose() : Exit Sub
        'find max/min
        SetPlottingRange(mXRateCurve.PlotQ(1), (mXRateCurve.PlotQ(mNumPoints)), MinX, MaxX, XTcksMjr, QDigits)
        SetPlottingRange((mXRateCurve.PlotDepth(1)), (mXRateCurve.PlotDepth(mNumPoints)), MinY, MaxY, YTcksMjr, DepthDigits)
        'rounds up the Max and Min Y values and converts digits and ticks to integers

        mXDatMin = MinX     'save the data range
        mYDatMin = MinY
        mXDatMax = MaxX
        mYDatMax = MaxY
        ' A zero span would divide by zero in the pixels-per-unit step, so nothing is drawn.
        If ((mXDatMax - mXDatMin) <= 0) Then mGraph.Dispose() : Blackpen.Dispose() : Redpen.Dispose() : Exit Sub         'check that plot area is good
        If ((mYDatMax - mYDatMin) <= 0) Then mGraph.Dispose() : Blackpen.Dispose() : Redpen.Dispose() : Exit Sub
        mWidth = PicBox.Width
        mHeight = PicBox.Height
        ' find the screen coordinates for the plot
        'find the belt and suspenders to the margins,
        'they need to be worked out together
        'start with left and right margins
        'use the long value as our estimate

        'first estimate the left margin by finding the largest stage label
        ' Calculate the tick label values.
        StageBase = mXRateCurve.XSection.MinElev + MinY
        DepthRange = MaxY - MinY
        StageTop = StageBase + DepthRange

        ' Each pass overwrites TText, so only the top stage label is kept and measured as the
        ' widest. For example, MinElev 100, depth 0 to 20 and 4 ticks give labels 100.00 to
        ' 120.00, and "120.00" is measured.
        YUnit = (StageTop - StageBase) / YTcksMjr
        YN1 = StageBase - YUnit
        For I = 0 To YTcksMjr
            YN1 = YN1 + YUnit
            TText = (FormatNumber(YN1, 2, TriState.True, TriState.False, TriState.True))
        Next I


        'Draw an extra 3 positions to the maximum text width
        TText = "00" + TText + "0"
        'when drawing in the win32 app, the autoscale property will kick in and
        'shorten up the label needed for the actual maximum actual point to be plotted
        Dim XTextSize, MDepthH As Single
        XTextSize = mGraph.MeasureString(TText, PicBox.Font).Width      'find the length of the long label
        mXLeftMargin = XTextSize     'this big

        'now find rightmargin
        YUnit = (mYDatMax - mYDatMin) / YTcksMjr
        YN1 = mYDatMin - YUnit
        For I = 0 To YTcksMjr
            YN1 = YN1 + YUnit
            TText = (FormatNumber(YN1, DepthDigits, TriState.True, TriState.False, TriState.True))
        Next I
        'Draw an extra 3 positions to the maximum text width
        TText = "0" + TText + "00"
        'when drawing in the win32 app, the autoscale property will kick in and
        'shorten up the label needed for the actual maximum actual point to be plotted
        XTextSize = mGraph.MeasureString(TText, PicBox.Font).Width
        mXRightMargin = XTextSize     'this big

        ' X1 is reused here as one text height.
        X1 = mGraph.MeasureString("Q", PicBox.Font).Height  'find the height of a label
        'OK, now find bottom margin considering each axis's labels
        'the theoretical max label dimension is the height
        mYBottomMargin = 4.6 * X1
        'and the top
        mYTopMargin = 3 * X1

        ' Draw the frame.
        mXP(0) = mXLeftMargin       'Set data points at the right spots
        mXP(10) = mWidth - mXRightMargin
        ' mYP is measured upward from the panel bottom. Every draw call converts it with mHeight
        ' minus the value.
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin
        'the margins automatically take into account the longest plotting point
        'for horizontal plots, but do not take into account the maximum depth
        'that needs to be estimated and included



        'draw the box
        mGraph.DrawLine(Blackpen, mXP(0), (mHeight - mYP(0)), mXP(10), (mHeight - mYP(0)))
        mGraph.DrawLine(Blackpen, mXP(0), (mHeight - mYP(10)), mXP(10), (mHeight - mYP(10)))
        mGraph.DrawLine(Blackpen, mXP(0), (mHeight - mYP(0)), mXP(0), (mHeight - mYP(10)))

        ' Translate from real units to screen units.
        mXTwipsPerUnit = CSng((mXP(10) - mXP(0)) / (mXDatMax - mXDatMin))
        mYTwipsPerUnit = CSng((mYP(10) - mYP(0)) / (mYDatMax - mYDatMin))

 

        'DRAW A LINE FOR THE ZERO FLOW VALUE
        If ((MinY <= 0) AndAlso (MaxY >= 0)) Then
            SSng = CSng(((0 - mYDatMin) * mYTwipsPerUnit) + mYP(0))
            'SSng is the line position
            mGraph.DrawLine(Blackpen, mXP(0), (mHeight - SSng), mXP(10), (mHeight - SSng))

        End If
        'DRAW THE LINES BETWEEN POINTS
        For I = 1 To mNumPoints - 1
            TnSng = CSng(((mXRateCurve.PlotQ(I) - mXDatMin) * mXTwipsPerUnit) + mXP(0))
            SSng = CSng(((mXRateCurve.PlotDepth(I) - mYDatMin) * mYTwipsPerUnit) + mYP(0))
            X1 = CSng(((mXRateCurve.PlotQ(I + 1) - mXDatMin) * mXTwipsPerUnit) + mXP(0))
            X2 = CSng(((mXRateCurve.PlotDepth(I + 1) - mYDatMin) * mYTwipsPerUnit) + mYP(0))
            mGraph.DrawLine(Redpen, TnSng, (mHeight - SSng), X1, (mHeight - X2))
        Next I

        'DRAW AND LABEL THE X AXIS
        XTick = CSng((mXP(10) - mXP(0)) / XTcksMjr)     'x axis tick pixel spacing
        XUnit = (mXDatMax - mXDatMin) / XTcksMjr

        TnSng = mXP(0) - XTick
        X1 = mGraph.MeasureString("0", PicBox.Font).Height
        SSng = CSng(mYP(0) - (0.5 * X1))  'point coordinates
        XN1 = mXDatMin - XUnit
        ' J alternates, so every second Q label drops 1.2 text heights. This keeps wide
        ' neighbouring labels from overlapping.
        J = -1
        For I = 0 To XTcksMjr
            TnSng = TnSng + XTick             'create new X label position
            XN1 = XN1 + XUnit
            TText = (FormatNumber(XN1, QDigits, TriState.True, TriState.False, TriState.True))
            'convert to string
            XTextSize = mGraph.MeasureString(TText, PicBox.Font).Width 'find textsize
            MgnSng = TnSng - (XTextSize / 2)
            Y2 = SSng
            J = J + 1
            If (J = 1) Then
                Y2 = CSng(SSng - (1.2 * X1))    'adjust 
                J = -1
            End If

            Y1 = mHeight - Y2
            'put the label down
            mGraph.DrawString(TText, PicBox.Font, Brushes.Black, MgnSng, Y1)
            'displays the print
        Next I

        ' Draw X axis gridlines.
        TnSng = mXP(0) - XTick              'X axis gridline pixel position
        ' Each vertical gridline starts just under its own label row and runs to the frame top.
        SSng = CSng(mYP(0) - (0.5 * X1) + (0.1 * X1))    'point coordinates for gridlines
        J = -1
        For I = 0 To XTcksMjr
            TnSng = TnSng + XTick             'new label position
            Y2 = SSng
            J = J + 1
            If (J = 1) Then
                Y2 = CSng(SSng - (1.2 * X1) + (0.1 * X1))
                J = -1
            End If
            mGraph.DrawLine(Blackpen, TnSng, (mHeight - Y2), TnSng, (mHeight - mYP(10)))
        Next I


        ' Draw and label the Y axis
        YTick = CSng((mYP(10) - mYP(0)) / YTcksMjr)     'y pixel spacing
        YUnit = CSng((mYDatMax - mYDatMin) / YTcksMjr)  'y unit value spacing

        SSng = CSng(mYP(0) - YTick)
        MDepthH = mGraph.MeasureString("0", PicBox.Font).Width
        ' Depth labels start one "0" width to the right of the frame.
        TnSng = mXP(10) + MDepthH    'text to be placed on far right of the plot, but not before
        YN1 = mYDatMin - YUnit

        For I = 0 To YTcksMjr
            YN1 = YN1 + YUnit
            TText = (FormatNumber(YN1, DepthDigits, TriState.True, TriState.False, TriState.True))
            'value to text
            SSng = SSng + YTick
            'Modify point coordinates to avoid text overlap
            MgnSng = TnSng
            XTextSize = mGraph.MeasureString(TText, PicBox.Font).Height               'find size of textheight
            Y1 = mHeight - (SSng + (XTextSize / 2))
            mGraph.DrawString(TText, PicBox.Font, Brushes.Black, MgnSng, Y1)
            'displays the print
        Next I

        ' Draw Y axis gridlines.
        X1 = CSng(mXP(0) - (0.8 * MDepthH))
        X2 = CSng(mXP(10) + (0.8 * MDepthH))
        SSng = CSng(mYP(0) - YTick)   'start point

        For I = 0 To YTcksMjr
            SSng = SSng + YTick          'point coordinates
            mGraph.DrawLine(Blackpen, X1, (mHeight - SSng), X2, (mHeight - SSng))
        Next I


        ' Label the axes.
        TText = "Stage (ft)"       ' axis labels
        X1 = mGraph.MeasureString("00", PicBox.Font).Width    'offset to left of box
        SSng = CSng(mYP(10) + (2 * mGraph.MeasureString(TText, PicBox.Font).Height))  'point up two text heights
        MgnSng = X1                                           'left edge begins as offset from lower left corner
        Y1 = mHeight - SSng
        mGraph.DrawString(TText, PicBox.Font, Brushes.Blue, MgnSng, Y1)

        'now divide the height (in pixels) by the number of major ticks
        'to define the number of pixels between ticks
        YTick = CSng((mYP(10) - mYP(0)) / YTcksMjr)     'pixel value spacing

        'Set the plotting range for the stage axis
        'as above, find the data range for an exisiting object and
        'put nice numbers in for the end labels
        StageBase = mXRateCurve.XSection.MinElev + MinY
        DepthRange = MaxY - MinY
        StageTop = StageBase + DepthRange
        YUnit = (StageTop - StageBase) / YTcksMjr

        '"D" FOR THE TEXT IS STAGE VALUES!!!!!
        SSng = mYP(0) - (YTick)
        'have to start in a different place
        'place for first tick
        X1 = mXP(0)  'Textplace
        YN1 = StageBase - YUnit

        For I = 0 To YTcksMjr
            YN1 = YN1 + YUnit
            ' Stage labels always show two decimals, whatever DepthDigits is.
            TText = (FormatNumber(YN1, 2, TriState.True, TriState.False, TriState.True))
            SSng = SSng + YTick             'spacing between lines

            ' Right-aligns each stage label so it ends one "0" width left of the frame.
            MgnSng = X1 - mGraph.MeasureString(TText, PicBox.Font).Width - mGraph.MeasureString("0", PicBox.Font).Width
            XTextSize = mGraph.MeasureString(TText, PicBox.Font).Height               'find size of textheight

            Y1 = mHeight - (SSng + XTextSize / 2)       'put back in screen coords
            mGraph.DrawString(TText, PicBox.Font, Brushes.Black, MgnSng, Y1)
            'displays the print
        Next I

        'Put the label in the right place
        TText = "Depth (ft)"       ' axis labels
        MgnSng = CSng(mWidth - mGraph.MeasureString(TText, PicBox.Font).Width - mGraph.MeasureString("00", PicBox.Font).Width)    'offset to left of right edge
        XTextSize = mGraph.MeasureString(TText, PicBox.Font).Height
        'textsize
        SSng = CSng(mYP(10) + (2 * XTextSize))  'point up two text heights
        Y1 = mHeight - SSng
        mGraph.DrawString(TText, PicBox.Font, Brushes.Blue, MgnSng, Y1)


        'draw the title for the Q
        TText = "Q (ft^3/s)"       ' axis labels
        'center label
        MgnSng = CSng(((mXP(10) + mXP(0)) / 2) - (mGraph.MeasureString(TText, PicBox.Font).Width / 2))
        ' XTextSize still holds the height of "Depth (ft)". The Q title goes 1.5 text heights
        ' above the panel bottom, below the staggered labels.
        SSng = CSng(1.5 * XTextSize)  'point up one and a half text heights
        Y1 = mHeight - SSng
        mGraph.DrawString(TText, PicBox.Font, Brushes.Blue, MgnSng, Y1)
        mGraph.Dispose()        'release the graphics object
        Blackpen.Dispose()
        Redpen.Dispose()

    End Sub

End Class
End Module
