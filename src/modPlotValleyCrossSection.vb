' Draws a valley cross-section chart either on a Panel or on a printed page, reading point,
' Manning N segment and bank-station data from a cXSectionData object. Both drawing routines
' follow the same path: set margins and shifts (Initialize or InitializeForPrinting), get rounded
' axis ranges and division counts from SetPlottingRange, fix the plot-area edges in mXP and mYP,
' and derive units-per-data-unit factors. They then draw the profile, the Manning bar with its
' labels, the LOB/ROB markers, axis numbers, gridlines and titles. Every y position is built
' upward from the bottom edge and flipped with mHeight minus y just before each draw call. The
' class fields carry margins, ranges and factors between these steps, so xdata, MarginScale and
' either PicBox or evPrinter must be set before plotting.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Printing

Module modPlotValleyCrossSection

#Region "Plot Cross-Section class"

    ''' <summary>
    ''' Holds the layout state shared by the screen and printer routines; each routine recomputes
    ''' every field it needs, so one instance can draw to both targets in turn.
    ''' </summary>
    Public Class PlotCrossSection

        Public SendPlotToPrinter As Boolean
        ''' <summary>
        ''' Drawing surface for PlotCrossSectionOnPictureBox; its Width and Height set the plot size
        ''' and its Font is used for every screen label.
        ''' </summary>
        Public PicBox As Panel
        ''' <summary>
        ''' Supplies every plotted value: point coordinates, station and elevation extents, Manning
        ''' segments and the left and right bank stations.
        ''' </summary>
        Public xdata As cXSectionData
        ''' <summary>
        ''' Divisor for all screen margins and shifts in Initialize; a larger value gives smaller
        ''' margins, and with MarginScale 10 the left margin is 850 / 10 = 85 pixels.
        ''' </summary>
        Public MarginScale As Double

        'form margins-should be set when plotting is done
        Public mYBottomMargin As Single
        ''' <summary>
        ''' Distances from the panel or page edges to the plot area; the bottom margin is measured
        ''' up from the lower edge because y is built upward before flipping.
        ''' </summary>
        Public mYTopMargin As Single
        Public mXLeftMargin As Single
        Public mXRightMargin As Single

        'line segment endpoint coordinates
        Private mLeftAxisShift As Single
        Private mRightAxisShift As Single
        Private mTopBorderShift As Single

        'plot area width and height
        Private mWidth As Single
        ''' <summary>
        ''' Full size of the drawing surface; mHeight is also the value every upward y is subtracted
        ''' from to get a screen or page y.
        ''' </summary>
        Private mHeight As Single


        'plot point data
        Private mXP() As Single
        ''' <summary>
        ''' Only elements 0 and XOD (or YOD) are ever assigned: the left/bottom and right/top
        ''' plot-area edges, measured from the left and bottom edges. ReDim sizes them to the
        ''' division count.
        ''' </summary>
        Private mYP() As Single
        ''' <summary>
        ''' Rounded axis range from SetPlottingRange, which can be wider than the data extent; these
        ''' are the values that map onto the plot-area edges.
        ''' </summary>
        Private mXDatMin As Single
        Private mXDatMax As Single
        Private mYDatMax As Single
        Private mYDatMin As Single
        ''' <summary>
        ''' Set to NumDataPoints - 1; the profile loop draws segments that end at this point index.
        ''' </summary>
        Private mNumSegments As Integer

        'conversion factors
        Private mXTwipsPerUnit As Single
        ''' <summary>
        ''' Drawing units per data unit: the span between the edge positions divided by the rounded
        ''' data range.
        ''' </summary>
        Private mYTwipsPerUnit As Single

        'Manning N values data
        Private mMannNX() As Single
        Private mMannNY() As Single
        Private mMannNLabel() As String

        'vertical and horizontal shifts for the Manning N lines
        Private mMannNHBarShift As Single
        ''' <summary>
        ''' Offsets that place the Manning N bar above the plot top and set the gaps at the ends of
        ''' its vertical lines.
        ''' </summary>
        Private mMannNVTopShift As Single
        Private mMannNVBottomShift As Single

        'shift for the OB Text from the channel base
        Private mOBShift As Single

        'used to store the information relevant to printing
        Public evPrinter As PrintPageEventArgs
        ''' <summary>
        ''' Font for all printed text; recreated by InitializeForPrinting, which disposes the
        ''' previous one first.
        ''' </summary>
        Private printFont As Font

        ''' <summary>
        ''' Draws a fixed green ellipse to check drawing on PicBox. Refresh repaints the panel first
        ''' so the ellipse lands on a cleared surface, and the Graphics is disposed right after. The
        ''' panel does not keep this drawing, so its next repaint removes it.
        ''' </summary>
        Public Sub DrawOnPictureBox()
            'test...........to test if the printing on picture box works
            Dim MyPen As Pen
            MyPen = New Pen(Color.Green, 4)
            Dim g As Graphics

            PicBox.Refresh()
            g = PicBox.CreateGraphics()
            g.DrawEllipse(MyPen, 70, 10, 100, 150)
            g.Dispose()
        End Sub

        ''' <summary>
        ''' Sets the screen margins and shifts as fixed pixel amounts divided by MarginScale. With
        ''' MarginScale 10 these are bottom 65, top 100, left 85 and right 75, a bar shift of 50,
        ''' tick gaps of 5 and 10, and an OB shift of 5. This must run before the edge positions are
        ''' computed.
        ''' </summary>
        Public Sub Initialize()
            'form margins-should be set when plotting is done
            mYBottomMargin = 650# / MarginScale
            mYTopMargin = 1000# / MarginScale
            mXLeftMargin = 850# / MarginScale
            mXRightMargin = 750# / MarginScale

            'plot point data
            ReDim mXP(10)
            ReDim mYP(10)

            'vertical and horizontal shifts for the Manning N lines
            mMannNHBarShift = 500# / MarginScale
            mMannNVTopShift = 50 / MarginScale
            mMannNVBottomShift = 100 / MarginScale

            'shift for the OB Text from the channel base
            mOBShift = 50 / MarginScale
        End Sub

        ''' <summary>
        ''' Draws the whole chart on PicBox through a Graphics from CreateGraphics. The control does
        ''' not retain the result, so a repaint clears it and the method must run again after the
        ''' panel repaints or resizes.
        ''' </summary>
        Public Sub PlotCrossSectionOnPictureBox()
            'draw the plot for the cross-section on the picture box of the form passed through the xdata
            Dim xMax As Double
            Dim xMin As Double
            Dim yMax As Double
            Dim yMin As Double
            Dim XNumDecPlaces As Integer
            Dim YNumDecPlaces As Integer
            Dim YOD As Integer
            Dim XOD As Integer

            'set the forms graphic object for plotting
            Dim g As Graphics
            g = PicBox.CreateGraphics()

            'initialize the sizes based on the forms client area and margin ratios
            Initialize()

            'number of points to be plotted
            mNumSegments = xdata.NumDataPoints - 1

            'get the x plotting range for the plot area
            SetPlottingRange(xdata.Xmin, xdata.Xmax, xMin, xMax, XOD, XNumDecPlaces)
            ReDim mXP(XOD)

            mXDatMin = xMin
            mXDatMax = xMax

            ' The elevation axis uses the section's lowest and highest elevations, so the whole
            ' profile fits vertically.
            SetPlottingRange(xdata.MinimumElevation, xdata.MaximumElevation, yMin, yMax, YOD, YNumDecPlaces)
            ReDim mYP(YOD)
            mYDatMin = yMin
            mYDatMax = yMax

            'get the size of the plotting region
            mWidth = PicBox.Width
            mHeight = PicBox.Height

            'end points
            mXP(0) = mXLeftMargin
            mXP(XOD) = mWidth - mXRightMargin

            mYP(0) = mYBottomMargin
            mYP(YOD) = mHeight - mYTopMargin

            'the left axis is shifted to the left of the x axis
            mLeftAxisShift = 0
            'the top axis is shifted to the top of the y axis
            mTopBorderShift = 100 / MarginScale

            Dim LinePen As Pen
            LinePen = New Pen(Color.Black, 1)

            'draw the two axes lines
            g.DrawLine(LinePen, mXP(0), mHeight - mYP(0), mXP(XOD), mHeight - mYP(0))
            g.DrawLine(LinePen, mXP(0) + mLeftAxisShift, mHeight - mYP(0), mXP(0) + mLeftAxisShift, mHeight - mYP(YOD))

            'conversion factors
            mXTwipsPerUnit = (mXP(XOD) - mXP(0)) / (mXDatMax - mXDatMin)
            mYTwipsPerUnit = (mYP(YOD) - mYP(0)) / (mYDatMax - mYDatMin)

            'draw the cross-section data
            Dim iPoint As Integer
            Dim XCoord1 As Single
            Dim YCoord1 As Single
            Dim XCoord2 As Single
            Dim YCoord2 As Single


            'get a line color for XSection data line
            Dim pn2 As New Pen(Color.Red, 2)

            'draw the cross-section
            For iPoint = 1 To mNumSegments - 1

                'get the screen coordinates of the plot angle points
                'the use of mHeight computes to larger values until the SetDrawingRectangle method is called
                'with the value of mHeight that matches the drawing surface area of the piuturebox-
                'since y values grow upward (to the top of the screen) unlike x values, we subtract it from mHeight

                XCoord1 = (xdata.GetPointX(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YCoord1 = (xdata.GetPointY(iPoint) - mYDatMin) * mYTwipsPerUnit + mYP(0)

                XCoord2 = (xdata.GetPointX(iPoint + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YCoord2 = (xdata.GetPointY(iPoint + 1) - mYDatMin) * mYTwipsPerUnit + mYP(0)

                g.DrawLine(pn2, XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord2)

            Next iPoint

            'draw the Manning N values bar and line goes vertically to the bottom on each end from the bar
            XCoord1 = (xdata.GetMannPlotSegmentX1(1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            XCoord2 = (xdata.GetMannPlotSegmentX2(xdata.NumMannPlotSegments) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            g.DrawLine(LinePen, XCoord1, mHeight - (mYP(YOD) + mMannNHBarShift), XCoord2, mHeight - (mYP(YOD) + mMannNHBarShift))

            'draw the vertical bars
            For iPoint = 1 To xdata.NumMannPlotSegments
                XCoord1 = (xdata.GetMannPlotSegmentX1(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YCoord1 = (xdata.GetMannPlotSegmentY1(iPoint) - mYDatMin) * mYTwipsPerUnit + mYP(0) + mMannNVBottomShift
                XCoord2 = (xdata.GetMannPlotSegmentX1(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YCoord2 = mYP(YOD) + mMannNHBarShift + mMannNVTopShift

                g.DrawLine(LinePen, XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord2)
            Next iPoint

            ' The loop marks only segment starts, so the end of the last segment gets its own
            ' closing line, giving N + 1 lines for N segments.
            iPoint = xdata.NumMannPlotSegments
            XCoord1 = (xdata.GetMannPlotSegmentX2(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YCoord1 = (xdata.GetMannPlotSegmentY2(iPoint) - mYDatMin) * mYTwipsPerUnit + mYP(0) + mMannNVBottomShift
            XCoord2 = (xdata.GetMannPlotSegmentX2(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YCoord2 = mYP(YOD) + mMannNHBarShift + mMannNVTopShift

            g.DrawLine(LinePen, XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord2)

            'draw the Manning N values at the center of the bar
            Dim siz As SizeF
            siz = g.MeasureString("0.35", PicBox.Font)
            Dim sheight As Single
            Dim swidth As Single
            sheight = siz.Height
            Dim pointXY As Point
            pointXY = New Point(0, 0)
            ' Centers each N value on its segment at the midpoint of its pixel ends minus half the
            ' text width. DrawString's point is the text's top-left, so using the bar height as
            ' the top puts the text just under the bar. Example: ends at 285 and 445 with text 24
            ' wide give x = 365 - 12 = 353.
            For iPoint = 1 To xdata.NumMannPlotSegments

                XCoord1 = (xdata.GetMannPlotSegmentX1(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                XCoord2 = (xdata.GetMannPlotSegmentX2(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                XCoord1 = (XCoord1 + XCoord2) / 2

                siz = g.MeasureString(CStr(xdata.GetMannPlotSegmentMannN(iPoint)), PicBox.Font)
                swidth = siz.Width
                XCoord1 = XCoord1 - swidth / 2
                YCoord1 = mYP(YOD) + mMannNHBarShift
                YCoord1 = mHeight - YCoord1

                pointXY.X = XCoord1
                pointXY.Y = YCoord1
                g.DrawString(CStr(xdata.GetMannPlotSegmentMannN(iPoint)), PicBox.Font, Brushes.Black, pointXY)
            Next iPoint

            'draw the OB Text
            Dim OBLinepen As New Pen(Color.Blue, 1)
            siz = g.MeasureString("LOB", PicBox.Font)
            swidth = siz.Width

            'left
            XCoord1 = xdata.LOBStation
            XCoord1 = (XCoord1 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            XCoord1 = XCoord1 - swidth / 2

            siz = g.MeasureString("LOB", PicBox.Font)
            sheight = siz.Height
            YCoord1 = mYP(YOD) + mOBShift + sheight
            YCoord1 = mHeight - YCoord1

            pointXY.X = XCoord1
            pointXY.Y = YCoord1
            g.DrawString("LOB", PicBox.Font, Brushes.Blue, pointXY)

            ' The blue marker rises from the ground elevation at the bank station, taken from
            ' BottomElevFromStation and raised by mMannNVBottomShift, to the label's lower edge.
            XCoord1 = xdata.LOBStation
            XCoord1 = (XCoord1 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            XCoord2 = XCoord1
            YCoord1 = xdata.BottomElevFromStation(xdata.LOBStation)
            YCoord1 = (YCoord1 - mYDatMin) * mYTwipsPerUnit + mYP(0) + mMannNVBottomShift
            YCoord2 = mYP(YOD) + mOBShift

            g.DrawLine(OBLinepen, XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord2)

            siz = g.MeasureString("ROB", PicBox.Font)
            swidth = siz.Width

            'right
            XCoord1 = xdata.ROBStation
            XCoord1 = (XCoord1 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            XCoord1 = XCoord1 - swidth / 2

            siz = g.MeasureString("ROB", PicBox.Font)
            sheight = siz.Height
            YCoord1 = mYP(YOD) + mOBShift + sheight
            YCoord1 = mHeight - YCoord1

            pointXY.X = XCoord1
            pointXY.Y = YCoord1
            g.DrawString("ROB", PicBox.Font, Brushes.Blue, pointXY)

            XCoord1 = xdata.ROBStation
            XCoord1 = (XCoord1 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            XCoord2 = XCoord1
            YCoord1 = xdata.BottomElevFromStation(xdata.ROBStation)
            YCoord1 = (YCoord1 - mYDatMin) * mYTwipsPerUnit + mYP(0) + mMannNVBottomShift
            YCoord2 = mYP(YOD) + mOBShift

            g.DrawLine(OBLinepen, XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord2)

            'plot the x Axis numbers************************
            Dim xstep As Single
            Dim Xdatastep As Single
            Dim xDatNum As Single
            ' xstep is the pixel width of one division and Xdatastep its data width; the loop
            ' starts one step before the origin so its first pass lands on the left edge. XOD must
            ' be at least 1. Example: 640 pixels over 0 to 320 with XOD 4 gives 160-pixel, 80-ft
            ' steps and labels 0, 80, 160, 240, 320.
            xstep = (mXP(XOD) - mXP(0)) / XOD
            Xdatastep = (mXDatMax - mXDatMin) / XOD
            XCoord1 = mXP(0) - xstep
            Dim strnumber As String

            siz = g.MeasureString("0", PicBox.Font)
            sheight = siz.Height
            ' After flipping, label tops sit half a text height below the axis, and each label is
            ' centered on its gridline.
            YCoord1 = mYP(0) - 0.5 * sheight

            xDatNum = mXDatMin - Xdatastep
            For iPoint = 0 To XOD
                XCoord1 = XCoord1 + xstep
                xDatNum = xDatNum + Xdatastep
                ' Uses XNumDecPlaces decimals with a leading zero, a minus sign rather than
                ' parentheses for negatives, and digit grouping.
                strnumber = FormatNumber(xDatNum, XNumDecPlaces, TriState.True, TriState.False, TriState.True)
                siz = g.MeasureString(strnumber, PicBox.Font)
                swidth = siz.Width
                pointXY.X = CInt(XCoord1 - swidth / 2)
                pointXY.Y = CInt(mHeight - YCoord1)

                g.DrawString(strnumber, PicBox.Font, Brushes.Black, pointXY)
            Next iPoint

            'grid lines vertical*****************************
            Dim pengrid As New Pen(Color.Black, 1)


            ' PenGridVid refers to the same Pen object as pengrid, so setting the dash pattern
            ' here makes every line drawn with pengrid dashed: 4 on and 3 off, scaled by the pen
            ' width.
            Dim PenGridVid As Pen
            PenGridVid = pengrid
            PenGridVid.DashPattern = New Single() {4, 3}

            XCoord1 = mXP(0) - xstep
            siz = g.MeasureString("0", PicBox.Font)
            sheight = siz.Height
            ' Vertical gridlines start 25 / MarginScale above the label tops, just under the axis,
            ' and run to the plot top.
            YCoord1 = mYP(0) - 0.5 * sheight + 25 / MarginScale

            For iPoint = 0 To XOD

                XCoord1 = XCoord1 + xstep
                g.DrawLine(pengrid, XCoord1, mHeight - YCoord1, XCoord1, mHeight - mYP(YOD))
            Next iPoint

            'Y axis*****************************************
            Dim StrYNum As String
            StrYNum = ""

            Dim Ystep As Single
            Dim YDatastep As Single
            Dim YDatNum As Single
            ' Same stepping for elevations, one label per division from mYDatMin to mYDatMax.
            Ystep = (mYP(YOD) - mYP(0)) / YOD
            YDatastep = (mYDatMax - mYDatMin) / YOD
            YCoord1 = mYP(0) - Ystep
            XCoord1 = mXP(0) + mLeftAxisShift

            YDatNum = mYDatMin - YDatastep
            For iPoint = 0 To YOD
                YDatNum = YDatNum + YDatastep
                StrYNum = FormatNumber(YDatNum, YNumDecPlaces, TriState.True, TriState.False, TriState.True)
                YCoord1 = YCoord1 + Ystep
                siz = g.MeasureString(StrYNum, PicBox.Font)
                swidth = siz.Width
                siz = g.MeasureString("0", PicBox.Font)
                sheight = siz.Width
                ' Right-aligns each label against the left axis with a gap of one digit width;
                ' sheight briefly holds the width of "0" here.
                pointXY.X = CInt(XCoord1 - swidth - sheight)

                siz = g.MeasureString(StrYNum, PicBox.Font)
                sheight = siz.Height
                ' Centers the label vertically on its gridline by lifting it half its height
                ' before flipping.
                pointXY.Y = CInt(mHeight - (YCoord1 + sheight / 2))

                g.DrawString(StrYNum, PicBox.Font, Brushes.Black, pointXY)
            Next iPoint

            YCoord1 = mYP(0) - Ystep
            'drawing the numbers at the right end for accurate side-by-side comparison
            siz = g.MeasureString("0", PicBox.Font)
            swidth = siz.Width
            XCoord1 = mXP(XOD) + swidth
            Dim YAccElev As Single
            ' The right-hand labels show height above the section's lowest elevation, to two
            ' decimals. Example: a range of 95 to 105 with YOD 5 and a lowest elevation of 97.3
            ' gives a step of 2 and a start of -2.3, so the labels read -2.30, -0.30, 1.70, 3.70,
            ' 5.70, 7.70.
            YAccElev = mYDatMin - xdata.MinimumElevation - YDatastep
            For iPoint = 0 To YOD
                YAccElev = YAccElev + YDatastep
                StrYNum = FormatNumber(YAccElev, 2, TriState.True, TriState.False, TriState.True)
                YCoord1 = YCoord1 + Ystep
                siz = g.MeasureString(StrYNum, PicBox.Font)
                sheight = siz.Height
                pointXY.X = CInt(XCoord1)
                pointXY.Y = CInt(mHeight - (YCoord1 + sheight / 2))

                g.DrawString(StrYNum, PicBox.Font, Brushes.Black, pointXY)
            Next iPoint

            'Horizontal gridlines**************
            siz = g.MeasureString("0", PicBox.Font)
            swidth = siz.Width
            ' Horizontal gridlines overhang both plot edges by 0.8 of a digit width; the same
            ' XCoord1 and XCoord2 are reused for the lowest-elevation line.
            XCoord1 = mXP(0) - 0.8 * swidth
            XCoord2 = mXP(XOD) + 0.8 * swidth
            YCoord1 = mYP(0) - Ystep

            For iPoint = 0 To YOD
                YCoord1 = YCoord1 + Ystep
                g.DrawLine(pengrid, XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord1)
            Next iPoint

            'min elevation line***************************
            YCoord1 = (xdata.MinimumElevation - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(LinePen, XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord1)

            'd) axes titles
            'x axis
            StrYNum = "Station (ft)"
            siz = g.MeasureString(StrYNum, PicBox.Font)
            swidth = siz.Width
            ' The Station title is centered under the plot with its top 1.5 text heights above the
            ' panel bottom.
            XCoord1 = (mXP(XOD) + mXP(0)) / 2 - swidth / 2
            siz = g.MeasureString(StrYNum, PicBox.Font)
            sheight = siz.Height
            YCoord1 = 1.5 * sheight
            pointXY.X = CInt(XCoord1)
            pointXY.Y = CInt(mHeight - YCoord1)

            g.DrawString(StrYNum, PicBox.Font, Brushes.Blue, pointXY)

            'y axis

            StrYNum = "Elevation (ft)"

            siz = g.MeasureString("00", PicBox.Font)
            swidth = siz.Width
            siz = g.MeasureString(StrYNum, PicBox.Font)
            sheight = siz.Height
            ' The Elevation title sits one "00" width from the left edge, 1.5 text heights above
            ' the Manning bar's vertical lines, over the left scale.
            XCoord1 = swidth
            YCoord1 = mYP(YOD) + mMannNHBarShift + mMannNVTopShift + 1.5 * sheight

            pointXY.X = CInt(XCoord1)
            pointXY.Y = CInt(mHeight - YCoord1)
            g.DrawString(StrYNum, PicBox.Font, Brushes.Blue, pointXY)

            StrYNum = "Depth (ft)"
            siz = g.MeasureString(StrYNum, PicBox.Font)
            swidth = siz.Width
            siz = g.MeasureString("00", PicBox.Font)
            Dim swidth2 As Single
            swidth2 = siz.Width
            ' The Depth title is right-aligned one "00" width from the right edge, over the
            ' right-hand scale.
            XCoord1 = mWidth - swidth - swidth2

            siz = g.MeasureString(StrYNum, PicBox.Font)
            sheight = siz.Height
            YCoord1 = mYP(YOD) + mMannNHBarShift + mMannNVTopShift + 1.5 * sheight
            pointXY.X = CInt(XCoord1)
            pointXY.Y = CInt(mHeight - YCoord1)
            g.DrawString(StrYNum, PicBox.Font, Brushes.Blue, pointXY)

            ' Releases the pens and the Graphics created for this call.
            LinePen.Dispose()
            pn2.Dispose()
            OBLinepen.Dispose()
            pengrid.Dispose()

            g.Dispose()

        End Sub

        ''' <summary>
        ''' Draws the chart onto the page in evPrinter, which must hold the PrintPageEventArgs of
        ''' the current page. It uses printFont and the page-derived margins from
        ''' InitializeForPrinting. Unlike the panel version, it adds a centered title and minor
        ''' ticks at tenths of each division on all four plot edges.
        ''' </summary>
        Public Sub SendThePlotToPrinter()
            'draw the plot for the cross-section on the printer page
            Dim xMax As Double
            Dim xMin As Double
            Dim yMax As Double
            Dim yMin As Double
            Dim XNumDecPlaces As Integer
            Dim YNumDecPlaces As Integer
            Dim YOD As Integer
            Dim XOD As Integer

            'set the print info
            InitializeForPrinting()

            'draw the cross-section
            Dim iPoint As Integer
            Dim XCoord1 As Single
            Dim YCoord1 As Single
            Dim XCoord2 As Single
            Dim YCoord2 As Single

            'get a line color for XSection data line
            Dim pn2 As Pen

            Dim LinePen As Pen
            LinePen = New Pen(Color.Black, 1)

            'plot the y-axis data
            Dim StrYNum As String


            Dim Ystep As Single
            Dim YDatastep As Single
            Dim YDatNum As Single


            'plot the x axis numbers
            Dim xstep As Single
            Dim Xdatastep As Single
            Dim xDatNum As Single
            Dim strnumber As String

            'grid lines vertical

            Dim ShortTickvid As Double
            Dim Delta As Integer

            'grid lines horizontal 
            Dim HshortTick As Single
            Dim VshortTick As Single
            Dim PenGridVid As Pen

            'Y axis
            Dim titleX As String
            Dim SYSize As SizeF
            Dim Ytitlesheight As Single


            Dim TitleXsize As SizeF
            Dim Titlewidth As Single

            'OB text
            Dim OBCoord1 As Single
            Dim OBCoord2 As Single


            XCoord1 = 0
            YCoord1 = 0

            Dim AuxSize As SizeF

            'y axis
            Dim Xtitlewidth As Single
            Dim Ytitlewidth As Single
            Dim Xtitleheight As Single

            Dim XLineHeight As Single
            ' Typographic height of one text line, used to reserve room at the top and to place
            ' the title.
            AuxSize = evPrinter.Graphics.MeasureString("F", printFont, 10000, StringFormat.GenericTypographic)
            XLineHeight = AuxSize.Height

            'number of points to be plotted
            mNumSegments = xdata.NumDataPoints - 1

            'get the x plotting range for the plot area
            SetPlottingRange(xdata.Xmin, xdata.Xmax, xMin, xMax, XOD, XNumDecPlaces)
            ReDim mXP(XOD)

            mXDatMin = xMin
            mXDatMax = xMax

            SetPlottingRange(xdata.MinimumElevation, xdata.MaximumElevation, yMin, yMax, YOD, YNumDecPlaces)
            ReDim mYP(YOD)
            mYDatMin = yMin
            mYDatMax = yMax

            'get the size of the plotting region
            mWidth = evPrinter.PageBounds.Width
            mHeight = evPrinter.PageBounds.Height

            'end points
            mXP(0) = mXLeftMargin
            mXP(XOD) = mWidth - mXRightMargin

            mYP(0) = mYBottomMargin
            ' The plot top is lowered five line heights below the top margin to leave room for the
            ' title, the Manning bar and the labels above it.
            mYP(YOD) = mHeight - mYTopMargin - 5 * XLineHeight

            'the left axis is shifted to the left of the x axis
            mLeftAxisShift = 0
            'the top axis is shifted to the top of the y axis
            mTopBorderShift = mYBottomMargin / MarginScale


            'title for the cross section horizontally centered
            titleX = "VALLEY CROSS-SECTION"
            TitleXsize = evPrinter.Graphics.MeasureString(titleX, printFont, 10000, StringFormat.GenericTypographic)
            Titlewidth = TitleXsize.Width
            SYSize = evPrinter.Graphics.MeasureString(titleX, printFont, 10000, StringFormat.GenericTypographic)
            Ytitlesheight = SYSize.Height
            XCoord1 = (mXP(0) + mXP(XOD)) / 2 - Titlewidth / 2
            YCoord1 = mYP(YOD) + mMannNHBarShift + mMannNVTopShift + 3 * Ytitlesheight
            ' The title's top is placed one line height above the top margin in page coordinates,
            ' without flipping, and it is centered between the plot's left and right edges.
            YCoord1 = mYTopMargin - XLineHeight
            evPrinter.Graphics.DrawString(titleX, printFont, Brushes.Black, XCoord1, YCoord1, StringFormat.GenericTypographic)

            'draw the two axes lines
            Dim pntReference As Point
            Dim pointXY As Point
            pointXY = New Point(0, 0)

            pntReference = New Point(0, 0)

            ' The bottom axis runs from the left to the right plot edge, then the left axis rises
            ' to the plot top, both in thin black.
            pntReference.X = mXP(0)
            pntReference.Y = mHeight - mYP(0)
            'the second point is the top end of the y axis(to find the top corner)
            pointXY.X = mXP(XOD)
            pointXY.Y = mHeight - mYP(0)
            evPrinter.Graphics.DrawLine(New Pen(Color.Black, 0.5), pntReference, pointXY)

            pntReference.X = mXP(0) + mLeftAxisShift
            pntReference.Y = mHeight - mYP(0)
            'the second point is the left end of the x axis(to find the left bottom corner)
            pointXY.X = mXP(0) + mLeftAxisShift
            pointXY.Y = mHeight - mYP(YOD)
            evPrinter.Graphics.DrawLine(New Pen(Color.Black, 0.5), pntReference, pointXY)

            'conversion factors
            mXTwipsPerUnit = (mXP(XOD) - mXP(0)) / (mXDatMax - mXDatMin)
            mYTwipsPerUnit = (mYP(YOD) - mYP(0)) / (mYDatMax - mYDatMin)
            'conversion factors
            mXTwipsPerUnit = (mXP(XOD) - mXP(0)) / (mXDatMax - mXDatMin)
            mYTwipsPerUnit = (mYP(YOD) - mYP(0)) / (mYDatMax - mYDatMin)

            'line color for XSection
            Dim pn As Pen
            pn = New Pen(Color.Black, 4)

            'draw the cross-section
            For iPoint = 1 To mNumSegments - 1
                XCoord1 = (xdata.GetPointX(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YCoord1 = (xdata.GetPointY(iPoint) - mYDatMin) * mYTwipsPerUnit + mYP(0)
                XCoord2 = (xdata.GetPointX(iPoint + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YCoord2 = (xdata.GetPointY(iPoint + 1) - mYDatMin) * mYTwipsPerUnit + mYP(0)

                pn2 = New Pen(Color.Red, 2)
                evPrinter.Graphics.DrawLine(pn2, XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord2)
            Next iPoint

            'draw the Manning N values bar and line goes vertically to the bottom on each end from the bar
            XCoord1 = (xdata.GetMannPlotSegmentX1(1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            XCoord2 = (xdata.GetMannPlotSegmentX2(xdata.NumMannPlotSegments) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            evPrinter.Graphics.DrawLine(New Pen(Color.Black, 0.5), XCoord1, mHeight - (mYP(YOD) + mMannNHBarShift), XCoord2, mHeight - (mYP(YOD) + mMannNHBarShift))

            'draw the vertical bars
            For iPoint = 1 To xdata.NumMannPlotSegments
                XCoord1 = (xdata.GetMannPlotSegmentX1(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YCoord1 = (xdata.GetMannPlotSegmentY1(iPoint) - mYDatMin) * mYTwipsPerUnit + mYP(0) + mMannNVBottomShift
                XCoord2 = (xdata.GetMannPlotSegmentX1(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YCoord2 = mYP(YOD) + mMannNHBarShift + mMannNVTopShift
                evPrinter.Graphics.DrawLine(New Pen(Color.Black, 0.5), XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord2)
            Next iPoint

            iPoint = xdata.NumMannPlotSegments
            XCoord1 = (xdata.GetMannPlotSegmentX2(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YCoord1 = (xdata.GetMannPlotSegmentY2(iPoint) - mYDatMin) * mYTwipsPerUnit + mYP(0) + mMannNVBottomShift
            XCoord2 = (xdata.GetMannPlotSegmentX2(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YCoord2 = mYP(YOD) + mMannNHBarShift + mMannNVTopShift
            evPrinter.Graphics.DrawLine(New Pen(Color.Black, 0.5), XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord2)

            'plot the Manning N values under the bar at the center of the bar
            pointXY = New Point(0, 0)
            For iPoint = 1 To xdata.NumMannPlotSegments
                XCoord1 = (xdata.GetMannPlotSegmentX1(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                XCoord2 = (xdata.GetMannPlotSegmentX2(iPoint) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                XCoord1 = (XCoord1 + XCoord2) / 2

                AuxSize = evPrinter.Graphics.MeasureString(CStr(xdata.GetMannPlotSegmentMannN(iPoint)), printFont)
                Titlewidth = AuxSize.Width
                XCoord1 = XCoord1 - Titlewidth / 2
                YCoord1 = mYP(YOD) + mMannNHBarShift
                YCoord1 = mHeight - YCoord1

                pointXY.X = XCoord1
                pointXY.Y = YCoord1
                evPrinter.Graphics.DrawString(CStr(xdata.GetMannPlotSegmentMannN(iPoint)), printFont, Brushes.Black, pointXY)
            Next iPoint

            'draw the LOB Text
            Dim OBLinepen As Pen
            OBLinepen = New Pen(Color.Blue, 1)

            'left
            AuxSize = evPrinter.Graphics.MeasureString("LOB", printFont)
            Titlewidth = AuxSize.Width
            XCoord1 = xdata.LOBStation
            XCoord1 = (XCoord1 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            XCoord1 = XCoord1 - Titlewidth / 2

            AuxSize = evPrinter.Graphics.MeasureString("LOB", printFont)
            Ytitlesheight = AuxSize.Height
            YCoord1 = mYP(YOD) + mOBShift + Ytitlesheight
            YCoord1 = mHeight - YCoord1

            pointXY.X = XCoord1
            pointXY.Y = YCoord1
            evPrinter.Graphics.DrawString("LOB", printFont, Brushes.Blue, pointXY)

            XCoord1 = xdata.LOBStation
            XCoord1 = (XCoord1 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            XCoord2 = XCoord1
            YCoord1 = xdata.BottomElevFromStation(xdata.LOBStation)
            YCoord1 = (YCoord1 - mYDatMin) * mYTwipsPerUnit + mYP(0) + mMannNVBottomShift
            YCoord2 = mYP(YOD) + mOBShift
            evPrinter.Graphics.DrawLine(New Pen(Color.Blue, 0.5), XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord2)

            'right
            AuxSize = evPrinter.Graphics.MeasureString("ROB", printFont)
            Titlewidth = AuxSize.Width
            XCoord1 = xdata.ROBStation
            XCoord1 = (XCoord1 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            XCoord1 = XCoord1 - Titlewidth / 2

            AuxSize = evPrinter.Graphics.MeasureString("ROB", printFont)
            Ytitlesheight = AuxSize.Height
            YCoord1 = mYP(YOD) + mOBShift + Ytitlesheight
            YCoord1 = mHeight - YCoord1

            pointXY.X = XCoord1
            pointXY.Y = YCoord1
            evPrinter.Graphics.DrawString("ROB", printFont, Brushes.Blue, pointXY)

            XCoord1 = xdata.ROBStation
            XCoord1 = (XCoord1 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            XCoord2 = XCoord1
            YCoord1 = xdata.BottomElevFromStation(xdata.ROBStation)
            YCoord1 = (YCoord1 - mYDatMin) * mYTwipsPerUnit + mYP(0) + mMannNVBottomShift
            YCoord2 = mYP(YOD) + mOBShift
            evPrinter.Graphics.DrawLine(New Pen(Color.Blue, 0.5), XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord2)

            'plot the x Axis numbers************************
            xstep = (mXP(XOD) - mXP(0)) / XOD
            Xdatastep = (mXDatMax - mXDatMin) / XOD

            XCoord1 = mXP(0) - xstep
            AuxSize = evPrinter.Graphics.MeasureString("0", printFont)
            Xtitleheight = AuxSize.Height
            YCoord1 = mYP(0) - 0.5 * Xtitleheight
            ' Ytitlesheight keeps the x-label top position, which is used later to place the
            ' Station title below these labels.
            Ytitlesheight = YCoord1
            xDatNum = mXDatMin - Xdatastep
            For iPoint = 0 To XOD
                XCoord1 = XCoord1 + xstep
                xDatNum = xDatNum + Xdatastep
                strnumber = FormatNumber(xDatNum, XNumDecPlaces, TriState.True, TriState.False, TriState.True)
                AuxSize = evPrinter.Graphics.MeasureString(strnumber, printFont)
                Xtitlewidth = AuxSize.Width
                pointXY.X = XCoord1 - Xtitlewidth / 2
                pointXY.Y = mHeight - Ytitlesheight

                evPrinter.Graphics.DrawString(strnumber, printFont, Brushes.Black, pointXY)

            Next iPoint

            'X grid lines

            Dim penGrid As New Pen(Color.Black, 1)


            PenGridVid = penGrid

            PenGridVid.DashPattern = New Single() {4, 3}

            XCoord1 = mXP(0) - xstep
            AuxSize = evPrinter.Graphics.MeasureString("0", printFont)
            Xtitleheight = AuxSize.Height
            ' Vertical gridlines start a quarter text height below the axis: mYP(0) - 0.5h + 0.25h
            ' = mYP(0) - 0.25h.
            YCoord1 = mYP(0) - 0.5 * Xtitleheight + 0.25 * Xtitleheight
            ' Minor ticks sit one tenth of a division apart, nine per interval and none after the
            ' last gridline. Each tick straddles both the bottom axis and the plot top by 0.2 of a
            ' text height.
            ShortTickvid = xstep / 10
            Dim TickPen As New Pen(Color.Black, 0.5)

            For iPoint = 0 To XOD
                XCoord1 = XCoord1 + xstep

                evPrinter.Graphics.DrawLine(New Pen(Color.Black, 0.4), XCoord1, mHeight - YCoord1, XCoord1, mHeight - mYP(YOD))

                If iPoint < XOD Then
                    For Delta = 1 To 9
                        XCoord2 = XCoord1 + Delta * ShortTickvid
                        VshortTick = mYP(0) - 0.2 * Xtitleheight
                        HshortTick = mYP(0) + 0.2 * Xtitleheight
                        evPrinter.Graphics.DrawLine(TickPen, XCoord2, mHeight - VshortTick, XCoord2, mHeight - HshortTick)

                        VshortTick = mYP(YOD) - 0.2 * Xtitleheight
                        HshortTick = mYP(YOD) + 0.2 * Xtitleheight
                        evPrinter.Graphics.DrawLine(TickPen, XCoord2, mHeight - VshortTick, XCoord2, mHeight - HshortTick)

                    Next Delta
                End If
            Next iPoint
            TickPen.Dispose()

            'plot the y-axis data
            StrYNum = ""
            ' The left labels use the same stepping and right alignment as on screen.
            Ystep = (mYP(YOD) - mYP(0)) / YOD
            YDatastep = (mYDatMax - mYDatMin) / YOD

            YCoord1 = mYP(0) - Ystep
            XCoord1 = mXP(0) + mLeftAxisShift

            YDatNum = mYDatMin - YDatastep
            For iPoint = 0 To YOD
                YDatNum = YDatNum + YDatastep
                StrYNum = FormatNumber(YDatNum, YNumDecPlaces, TriState.True, TriState.False, TriState.True)
                YCoord1 = YCoord1 + Ystep
                AuxSize = evPrinter.Graphics.MeasureString(StrYNum, printFont)
                Ytitlewidth = AuxSize.Width
                AuxSize = evPrinter.Graphics.MeasureString("0", printFont)
                Xtitleheight = AuxSize.Width
                pointXY.X = XCoord1 - Ytitlewidth - Xtitleheight
                AuxSize = evPrinter.Graphics.MeasureString(StrYNum, printFont)
                Xtitleheight = AuxSize.Height
                pointXY.Y = mHeight - (YCoord1 + Xtitleheight / 2)
                evPrinter.Graphics.DrawString(StrYNum, printFont, Brushes.Black, pointXY)
            Next iPoint

            'drawing the numbers at the right end for accurate side-by-side comparison
            YCoord1 = mYP(0) - Ystep
            AuxSize = evPrinter.Graphics.MeasureString("0", printFont)
            Ytitlewidth = AuxSize.Width
            XCoord1 = mXP(XOD) + Ytitlewidth

            Dim YAccElev As Single
            ' The right scale shows height above the lowest elevation, as in the panel version.
            YAccElev = mYDatMin - xdata.MinimumElevation - YDatastep
            For iPoint = 0 To YOD
                YAccElev = YAccElev + YDatastep
                StrYNum = FormatNumber(YAccElev, 2, TriState.True, TriState.False, TriState.True)
                YCoord1 = YCoord1 + Ystep
                AuxSize = evPrinter.Graphics.MeasureString(StrYNum, printFont)
                Xtitleheight = AuxSize.Height
                pointXY.X = CInt(XCoord1)
                pointXY.Y = CInt(mHeight - (YCoord1 + Xtitleheight / 2))
                evPrinter.Graphics.DrawString(StrYNum, printFont, Brushes.Black, pointXY)
            Next iPoint


            'Horizontal gridlines**************
            AuxSize = evPrinter.Graphics.MeasureString("0", printFont)
            Ytitlewidth = AuxSize.Width
            XCoord1 = mXP(0) - 0.8 * Ytitlewidth
            XCoord2 = mXP(XOD) + 0.8 * Ytitlewidth

            YCoord1 = mYP(0) - Ystep
            ' Minor ticks on the left and right plot edges, a tenth of a division apart. Their
            ' half-length uses Xtitleheight, which at this point holds the height of the last
            ' right-hand label.
            ShortTickvid = Ystep / 10

            For iPoint = 0 To YOD
                YCoord1 = YCoord1 + Ystep
                evPrinter.Graphics.DrawLine(New Pen(Color.Black, 0.4), XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord1)
                If iPoint < YOD Then
                    For Delta = 1 To 9
                        YCoord2 = YCoord1 + Delta * ShortTickvid
                        OBCoord1 = mXP(0) - 0.2 * Xtitleheight
                        OBCoord2 = mXP(0) + 0.2 * Xtitleheight
                        evPrinter.Graphics.DrawLine(New Pen(Color.Black, 0.5), OBCoord1, mHeight - YCoord2, OBCoord2, mHeight - YCoord2)

                        OBCoord1 = mXP(XOD) - 0.2 * Xtitleheight
                        OBCoord2 = mXP(XOD) + 0.2 * Xtitleheight
                        evPrinter.Graphics.DrawLine(New Pen(Color.Black, 0.5), OBCoord1, mHeight - YCoord2, OBCoord2, mHeight - YCoord2)
                    Next Delta
                End If
            Next iPoint

            'min elevation line***************************
            YCoord1 = (xdata.MinimumElevation - mYDatMin) * mYTwipsPerUnit + mYP(0)
            evPrinter.Graphics.DrawLine(New Pen(Color.Black, 0.5), XCoord1, mHeight - YCoord1, XCoord2, mHeight - YCoord1)

            'names of axes******************************
            'x axis

            StrYNum = "Station (ft)"
            AuxSize = evPrinter.Graphics.MeasureString(StrYNum, printFont)
            Xtitlewidth = AuxSize.Width
            XCoord1 = (mXP(XOD) + mXP(0)) / 2 - Xtitlewidth / 2
            AuxSize = evPrinter.Graphics.MeasureString(StrYNum, printFont)
            Xtitleheight = AuxSize.Height
            ' The Station title sits 1.5 text heights below the x-label top kept in Ytitlesheight.
            YCoord1 = Ytitlesheight - 1.5 * Xtitleheight
            pointXY.X = XCoord1
            pointXY.Y = mHeight - YCoord1
            evPrinter.Graphics.DrawString(StrYNum, printFont, Brushes.Blue, pointXY)

            'y axis
            StrYNum = "Elevation (ft)"

            AuxSize = evPrinter.Graphics.MeasureString(StrYNum, printFont)
            Xtitlewidth = AuxSize.Width
            AuxSize = evPrinter.Graphics.MeasureString(StrYNum, printFont)
            Xtitleheight = AuxSize.Height
            ' The Elevation title is centered over the left axis and the Depth title over the
            ' right axis, both above the Manning bar.
            XCoord1 = mXP(0) - Xtitlewidth / 2
            YCoord1 = mYP(YOD) + mMannNHBarShift + mMannNVTopShift + 1.5 * Xtitleheight

            pointXY.X = XCoord1
            pointXY.Y = mHeight - YCoord1

            evPrinter.Graphics.DrawString(StrYNum, printFont, Brushes.Blue, pointXY)

            StrYNum = "Depth (ft)"
            AuxSize = evPrinter.Graphics.MeasureString(StrYNum, printFont)
            Xtitlewidth = AuxSize.Width
            AuxSize = evPrinter.Graphics.MeasureString("00", printFont)
            Ytitlewidth = AuxSize.Width
            XCoord1 = mXP(XOD) - Xtitlewidth / 2
            AuxSize = evPrinter.Graphics.MeasureString(StrYNum, printFont)
            Xtitleheight = AuxSize.Height
            YCoord1 = mYP(YOD) + mMannNHBarShift + mMannNVTopShift + 1.5 * Xtitleheight

            pointXY.X = XCoord1
            pointXY.Y = mHeight - YCoord1
            evPrinter.Graphics.DrawString(StrYNum, printFont, Brushes.Blue, pointXY)

        End Sub

        ''' <summary>
        ''' Builds a 9-point Times New Roman print font and sets the margins and shifts from it and
        ''' from the page, so spacing scales with the text instead of MarginScale. Example: with a
        ''' line height of 15, the Manning bar sits 45 above the plot top, the vertical-line gaps
        ''' are 3 and 4.5, and the bank labels sit 15 above the plot.
        ''' </summary>
        Public Sub InitializeForPrinting()

            ' Disposes the font from a previous page before replacing it, so repeated pages do not
            ' keep old fonts alive.
            If printFont IsNot Nothing Then printFont.Dispose()
            printFont = New Font("Times New Roman", 9)

            Dim XLineHeight As Single
            Dim ymdigitwidth As Single
            Dim AuxSize As SizeF

            AuxSize = evPrinter.Graphics.MeasureString("F", printFont, 10000, StringFormat.GenericTypographic)
            XLineHeight = AuxSize.Height


            AuxSize = evPrinter.Graphics.MeasureString("100.00", printFont)
            ymdigitwidth = AuxSize.Width

            'form margins-should be set when plotting is done
            mYBottomMargin = evPrinter.PageBounds.Bottom - evPrinter.MarginBounds.Bottom
            mYTopMargin = evPrinter.MarginBounds.Top
            mXLeftMargin = evPrinter.MarginBounds.Left
            ' The right margin gains 0.6 of the width of "100.00" to make room for the right-hand
            ' depth labels beyond the plot edge.
            mXRightMargin = evPrinter.PageBounds.Right - evPrinter.MarginBounds.Right + 0.6 * ymdigitwidth

            'plot point data
            ReDim mXP(10)
            ReDim mYP(10)

            'vertical and horizontal shifts for the Manning N lines
            mMannNHBarShift = 3 * XLineHeight
            mMannNVTopShift = 0.2 * XLineHeight
            mMannNVBottomShift = 0.3 * XLineHeight


            'shift for the OB Text from the channel base
            mOBShift = XLineHeight


        End Sub

    End Class
#End Region


End Module
