''' <summary>
''' Fields are shared by the screen and print paths. Each path rewrites the range, margin and scale
''' fields before drawing, so neither can rely on values left by the other.
''' </summary>
Module modBridgeValleyRelationshipPlot
    Public PicBox As Panel 'The VB picture box to plot on
    Dim g As Graphics 'The vb graphics object (tied to the picture box)

    Dim printFont As Font

    Dim mYBottomMargin As Single 'Spaces along the Y (vertical) direction
    Dim mYTopMargin As Single 'Note that these values are based on twips
    Dim mXLeftMargin As Single 'Of course they must be converted when
    Dim mXRightMargin As Single 'defining parameters to DrawLine, etc.
    Dim mLeftAxisShift As Single
    Dim mRightAxisShift As Single
    Dim mTopBorderShift As Single
    Dim mWidth As Single 'Width of PicBox
    Dim mHeight As Single 'Height of PicBox

    'Coordinates of reference points
    Dim mXP() As Single 'X coordinates of any reference points
    Dim mYP() As Single 'Y coordinates of any reference points

    'Data minima and maxima
    Dim mXDatMin As Single  'Model coordinates
    Dim mXDatMax As Single
    Dim mYDatMax As Single
    Dim mYDatMin As Single

    Dim mNumSegments As Integer

    Dim mXTwipsPerUnit As Single 'Conversion factors various units to twips
    Dim mYTwipsPerUnit As Single

    'Mann N
    Dim mMannNX() As Single
    Dim mMannNY() As Single
    Dim mMannNLabel() As String
    Dim mMannNHBarShift As Single
    Dim mMannNVTopShift As Single
    Dim mMannNVBottomShift As Single

    'Local symbols
    Dim mOBShift As Single

    Dim mcBridgeRiverValley As cBridgeRiverValley
    Dim mdValleyToRiverOffset As Double
    Dim mbPlotWSLine As Boolean
    Dim mdWSValleyElev As Double
    Dim mdBackWater As Double
    Dim msDesignQ As String
    Dim msReturnPeriod As String
    Dim mfTitleStartX As Single
    Dim mfTitleStartY As Single
    Dim mbPrint As Boolean

    'bridge centerline
    Dim OTarget As Object
    Dim myaxisxleft As Single

    'Plotting the x axis and above and ground contour
    Dim dXPlotMin As Double
    Dim dXPlotMax As Double
    Dim lNumXGridLines As Integer  'Number of grid lines for x-axis
    Dim lNumXLabelDigits As Integer  'Number of digits of precision in labeling x-axis

    'Elevations
    Dim dLowValleyElev As Double

    'Depths
    Dim dYPlotMin As Double
    Dim dYPlotMax As Double
    Dim lNumYGridLines As Integer  'Number of grid lines for y-axis
    Dim lNumYLabelDigits As Integer  'Number of digits of precision in labeling y-axis

    'Low chord depth
    Dim dDmin As Double
    Dim dDMax As Double

    Dim mbOffsetTolExceed As Boolean
    Dim mdOffsetError As Double

    ''' <summary>
    ''' Builds the whole page on each PrintPage event, repeating the range and scale setup of
    ''' PlotTheData against the page size instead of the panel. The two must be changed together.
    ''' HasMorePages is never set, so the document is one page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim Ybtmpicbox, XAxisY, YAxisY, X1LegndBx, Y1LegndBx, X2LegndBx, Y2LegndBx, xt, yt As Single
        Dim stmp As String
        Dim OBPen = New Pen(Color.Black, 1)
        Dim VXSECPen = New Pen(Color.Red, 2)
        Dim BXSECPen = New Pen(Color.LawnGreen, 2)
        Dim BTMGRPen = New Pen(Color.Red, 1)
        Dim BTMGRPAT = New Pen(Color.Blue, 1)
        Dim Pounds = New Pen(Color.Black, 2)
        Dim ytitle, xleftmargin As Single
        Dim twoth_inch, yheader, xheader As Single
        Dim xdatshift As Double
        ytitle = ev.MarginBounds.Top()
        xleftmargin = ev.MarginBounds.Left()
        ' The title sits halfway down the top margin.
        twoth_inch = ytitle / 2
        xheader = 0 'sets the x location of the header
        XAxisY = 0
        YAxisY = 0
        'draws the title
        If printFont IsNot Nothing Then printFont.Dispose()
        printFont = New Font("Times New Roman", 10, FontStyle.Bold)
        stmp = ""
        stmp = "VALLEY - BRIDGE RELATIONSHIP "
        YAxisY = ev.Graphics.MeasureString(stmp, printFont).Height
        XAxisY = ev.Graphics.MeasureString(stmp & "", printFont).Width
        xheader = xleftmargin
        ev.Graphics.DrawString(stmp, printFont, Brushes.Black, xheader, twoth_inch)
        printFont.Dispose()
        printFont = New Font("Times New Roman", 9)
        stmp = SiteIDString()
        ' XAxisY holds the title's width here, so the site ID starts right after the title.
        xheader = xleftmargin + XAxisY
        ' Moves down by the difference in line heights so the bottom of the smaller site ID text
        ' lines up with the bottom of the bold title beside it.
        twoth_inch += YAxisY - ev.Graphics.MeasureString(stmp, printFont).Height
        ev.Graphics.DrawString(stmp, printFont, Brushes.Black, xheader, twoth_inch)

        ' After this, twoth_inch is just below the header lines; the top of the plot area is
        ' measured from it.
        twoth_inch += 1.1 * YAxisY

        xdatshift = 0.0#

        ' Only indices 0 and 10 are used; they hold the axis ends.
        ReDim mXP(10)
        ReDim mYP(10)

        ' Valley elevations are shifted by this sum into the bridge's elevation datum, while
        ' bridge elevations are used as given. Horizontally it is the other way round: bridge
        ' stations go through AdjustedX into valley stationing, and valley stations are used as
        ' given.
        mdValleyToRiverOffset = mcBridgeRiverValley.ElevOffSet + mcBridgeRiverValley.DatumAdjustment
        mbOffsetTolExceed = False
        ' Compares the lowest valley point after the shift with the lowest bridge point. Only a
        ' difference strictly above 1.0 ft sets the flag; exactly 1.0 does not.
        mdOffsetError = (Math.Abs((mcBridgeRiverValley.VXSection.Ymin() + mdValleyToRiverOffset) - mcBridgeRiverValley.BXSection.Ymin()))
        If mdOffsetError > 1.0 Then
            mbOffsetTolExceed = True
        End If

        mXDatMin = mcBridgeRiverValley.VXSection.Xmin()
        mXDatMax = mcBridgeRiverValley.VXSection.Xmax()
        mYDatMin = mcBridgeRiverValley.VXSection.Ymin() + mdValleyToRiverOffset
        mYDatMax = mcBridgeRiverValley.VXSection.Ymax() + mdValleyToRiverOffset

        xdatshift = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmin())
        ' The X range is the union of both sections, with the bridge ends taken after AdjustedX.
        If xdatshift < mXDatMin Then
            mXDatMin = xdatshift
        End If
        xdatshift = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmax())
        If xdatshift > mXDatMax Then
            mXDatMax = xdatshift
        End If
        ' The rounded plot limits replace the data limits, so ticks fall on the grid
        ' SetPlottingRange picks. The grid-line count and label digits it returns drive every tick
        ' loop below.
        SetPlottingRange(mXDatMin, mXDatMax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax
        If mcBridgeRiverValley.BXSection.Ymin < mYDatMin Then
            mYDatMin = mcBridgeRiverValley.BXSection.Ymin
        End If

        If mcBridgeRiverValley.BXSection.Ymax > mYDatMax Then
            mYDatMax = mcBridgeRiverValley.BXSection.Ymax
        End If

        ' Depths are measured from the bridge's lowest point. The depth axis starts below zero
        ' only when the shifted valley goes lower than the bridge. For a valley low of 98 ft and a
        ' bridge low of 100 ft, dDmin is -2; otherwise it is 0.
        If mcBridgeRiverValley.BXSection.Ymin > mYDatMin Then
            dDmin = mYDatMin - mcBridgeRiverValley.BXSection.Ymin
        Else
            dDmin = 0.0#
        End If

        ' The top depth is the highest elevation of either section above the bridge low. With a
        ' top of 110 ft and a bridge low of 100 ft, dDMax is 10.
        dDMax = mYDatMax - mcBridgeRiverValley.BXSection.Ymin

        ' Despite its name, this holds the bridge section's lowest elevation, which is the zero of
        ' the depth axis. Every plotted elevation subtracts it, and the left-axis labels add it
        ' back so they read as elevation.
        dLowValleyElev = mcBridgeRiverValley.BXSection.Ymin
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        ' From here on mYDatMin and mYDatMax are depths in feet, not elevations.
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax


        mHeight = ev.PageBounds.Height
        '************************************************************
        'Define the bottom ytop xleft and xright margins
        FindPrintMarginsFromValleyData(ev)

        'Find mYBottomMargin
        Dim YsBoxHd As Single
        ' Margins are set in text lines of printFont so they scale with the font.
        YsBoxHd = ev.Graphics.MeasureString("Q", printFont).Height
        mYBottomMargin = 2.6 * YsBoxHd 'Leaves 1.6 lines at bottom

        'Find mYTopMargin
        mYTopMargin = 2.5 * YsBoxHd
        '**********************************************************

        'XP(0) and XP(10) are left and right bounds of bottom axis
        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin

        'YP(0) and YP(10) are bottom and top of left axis
        mYP(0) = ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin
        ' The axis top sits mYTopMargin below the header lines.
        mYP(10) = ev.PageBounds.Height - twoth_inch - mYTopMargin

        'Define conversion factors
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
        ' The valley is drawn first so the bridge section and deck line land on top of it.
        PrintValleyXSec(mcBridgeRiverValley.VXSection(), ev)
        PrintBridgeXSec(mcBridgeRiverValley.BXSection(), ev)
        OBPen.Dispose()
        VXSECPen.Dispose()
        BXSECPen.Dispose()
        BTMGRPen.Dispose()
        BTMGRPAT.Dispose()
        Pounds.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the bridge section, repeats the grid and axis labels drawn by PrintValleyXSec, and
    ''' writes the elevation title with the offset difference after it. It also adds the lower deck
    ''' line. Needs the scale factors and printFont set by pd_PrintPage.
    ''' </summary>
    Public Sub PrintBridgeXSec(ByVal xdata As cBridgeXSection, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        'Plots cross-section ground and ice contours in PicBox. Designed
        'to use given parameters modXMin, etc.
        Dim i, j As Integer
        Dim ix1, ix2, jy1, jy2 As Single
        Dim XAAxisOffSet, YAAxisOffSet As Single
        Dim XBAxisOffSet, YBAxisOffSet As Single
        Dim XtickInc, Ytickinc, XtickDiff, Ytickdiff, tickdat, lasttick, endtick As Single
        Dim Xlabel, ylabel As String
        Dim xlblstart, ylblstart, arrowleft, arrowright, ArrowbaseY, cirpen As Single
        Dim OBPen = New Pen(Color.Black, 1)
        Dim BBXSECPen = New Pen(Color.BlueViolet, 2)
        Dim BWSPen = New Pen(Color.LawnGreen, 2)
        Dim datashift As Double
        Dim plintwdth, PonePthick, PtwoPthick, maxpath As Single
        Dim borderpen, datum1, datum2, datum3, datum4 As Single
        Dim BEND() As Double
        Dim pertickx_y, untdatx_y, untickx_y, pertickY_y, untdatY_y, unitickY_y, xdat_y, ydat_y As Single
        Dim twoth_inch, yheader, xheader As Single

        ' Segments join points 1 through NumDataPoints - 1; with fewer than three points nothing
        ' is drawn.
        mNumSegments = xdata.NumDataPoints - 1

        For j = 1 To mNumSegments - 1
            'Scale the x,y data to current data size
            datashift = mcBridgeRiverValley.AdjustedX(xdata.GetPointX(j))
            ix1 = (datashift - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ' Subtracting the bridge low and the depth minimum gives height above the axis bottom
            ' in feet. For elevation 105, bridge low 100 and depth minimum -2, that is 7 ft.
            jy1 = (xdata.GetPointY(j) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ''Scale the x,y data to current data size
            datashift = mcBridgeRiverValley.AdjustedX(xdata.GetPointX(j + 1))
            ix2 = (datashift - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jy2 = (xdata.GetPointY(j + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            ev.Graphics.DrawLine(BBXSECPen, ix1, mHeight - jy1, ix2, mHeight - jy2)
        Next j

        'X-axis Numeric grid with length for each bridge cross section

        'Make sure grid lines will fit and plot grid lines and label them

        'Find total line spacing between X gridlines
        XtickInc = (mXP(10) - mXP(0)) / lNumXGridLines
        XtickDiff = (mXDatMax - mXDatMin) / lNumXGridLines
        ' Starts one step before the axis so the first pass of the loop lands on mXP(0). The loop
        ' gives lNumXGridLines + 1 ticks, the last at mXP(10).
        xdat_y = mXP(0) - XtickInc
        'find y position of the pictureboxes x-axis
        ydat_y = mYP(0) - 0.5 * ev.Graphics.MeasureString("0", printFont).Height

        'Deal with x-axis labels and tick marks
        tickdat = mXDatMin - XtickDiff
        For j = 0 To lNumXGridLines

            xdat_y += XtickInc
            tickdat += XtickDiff
            ' Digit grouping is on and parentheses are off, so negative stations show a minus
            ' sign.
            Xlabel = FormatNumber(tickdat, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            xlblstart = xdat_y - (ev.Graphics.MeasureString(Xlabel, printFont).Width / 2)
            ylblstart = mHeight - ydat_y
            ev.Graphics.DrawString(Xlabel, printFont, Brushes.Black, xlblstart, ylblstart)
        Next j
        xdat_y = mXP(0) - XtickInc
        ' Vertical gridlines start 0.4 of a text line below the axis, giving short tick stubs, and
        ' run to the axis top.
        ydat_y = mYP(0) - 0.5 * ev.Graphics.MeasureString("0", printFont).Height + 0.1 * ev.Graphics.MeasureString("0", printFont).Height
        For j = 0 To lNumXGridLines
            xdat_y += XtickInc
            ev.Graphics.DrawLine(OBPen, xdat_y, mHeight - ydat_y, xdat_y, mHeight - mYP(10))
        Next j

        ev.Graphics.DrawLine(OBPen, xdat_y, mHeight - ydat_y, xdat_y, mHeight - mYP(10))

        'y-axis Numeric grid with length for each bridge cross section

        'Make sure grid lines will fit and plot grid lines and label them
        '****************************************************************

        'To the far left is the cross-sections elevation on the far left
        'adding a number to the estaed for ydat_x is arbitray.

        YtickInc = (mYP(10) - mYP(0)) / lNumYGridLines
        Ytickdiff = (mYDatMax - mYDatMin) / lNumYGridLines
        ydat_y = mYP(0) - YtickInc
        xdat_y = ev.Graphics.MeasureString("0", printFont).Width
        xheader = mXP(0)
        ' Left-axis labels add dLowValleyElev back, so they read as elevation with two decimals.
        ' Right-axis labels at the same heights are raw depths with lNumYLabelDigits.
        untdatY_y = mYDatMin + dLowValleyElev - Ytickdiff
        For j = 0 To lNumYGridLines
            untdatY_y += Ytickdiff
            ylabel = FormatNumber(untdatY_y, 2, TriState.True, TriState.False, TriState.True)
            ydat_y += YtickInc
            ' The right edge of each label sits one digit width left of the axis.
            xlblstart = xheader - (ev.Graphics.MeasureString(ylabel, printFont).Width) - xdat_y
            ylblstart = mHeight - (ydat_y + ev.Graphics.MeasureString(ylabel, printFont).Height / 2)
            'the ydat_y + wpic.SBoxHd / 2.0# took me a while to figure out
            'It explains why the Beginning of the axis starts at 0 and not below it
            'The ydat_y was where I placed the line. In the table it was not centered
            'Because the height was based on where the top of the characters were
            'And did not include half of the character height below the line.
            ev.Graphics.DrawString(ylabel, printFont, Brushes.Black, xlblstart, ylblstart)

        Next j

        ydat_y = mYP(0) - YtickInc
        xheader = mXP(10) + ev.Graphics.MeasureString("0", printFont).Width
        untdatY_y = mYDatMin - Ytickdiff
        For j = 0 To lNumYGridLines
            untdatY_y += Ytickdiff
            ylabel = FormatNumber(untdatY_y, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            ydat_y += YtickInc
            xlblstart = xheader
            ylblstart = mHeight - (ydat_y + ev.Graphics.MeasureString(ylabel, printFont).Height / 2)
            'the ydat_y + wpic.SBoxHd / 2.0# took me a while to figure out
            'It explains why the Beginning of the axis starts at 0 and not below it
            'The ydat_y was where I placed the line. In the table it was not centered
            'Because the height was based on where the top of the characters were
            'And did not include half of the character height below the line.
            ev.Graphics.DrawString(ylabel, printFont, Brushes.Black, xlblstart, ylblstart)
        Next j

        plintwdth = ev.Graphics.MeasureString("0", printFont).Width

        ' Horizontal gridlines overhang both axes by 0.8 of a digit width.
        datum1 = mXP(0) - 0.8 * plintwdth
        datum2 = mXP(10) + 0.8 * plintwdth

        ydat_y = mYP(0) - YtickInc
        For j = 0 To lNumYGridLines
            ydat_y += YtickInc
            ev.Graphics.DrawLine(OBPen, datum1, mHeight - ydat_y, datum2, mHeight - ydat_y)
        Next j

        ylabel = "Elevation at the Bridge (ft)"
        xlblstart = ev.MarginBounds.Left
        ylblstart = mYP(10) + 2 * ev.Graphics.MeasureString(ylabel, printFont).Height
        ev.Graphics.DrawString(ylabel, printFont, Brushes.Blue, xlblstart, mHeight - ylblstart)

        ' Marks the end of the elevation title; the offset difference is written straight after it
        ' on the same line.
        mfTitleStartX = xlblstart + (ev.Graphics.MeasureString(ylabel, printFont)).Width
        mfTitleStartY = mHeight - ylblstart


        ' With the water-surface line on, the offset difference is not shown.
        If mbPlotWSLine = False Then
            ylabel = "  Offset Difference (ft) = " & FormatNumber(mdOffsetError, 3)
            ev.Graphics.DrawString(ylabel, printFont, Brushes.Black, mfTitleStartX, mfTitleStartY)
        End If


        ylabel = "Depth (ft)"
        xlblstart = ev.MarginBounds.Right - ev.Graphics.MeasureString(ylabel, printFont).Width
        ylblstart = ev.Graphics.MeasureString(ylabel, printFont).Height
        ylblstart = mYP(10) + 2 * ylblstart

        ev.Graphics.DrawString(ylabel, printFont, Brushes.Blue, xlblstart, mHeight - ylblstart)

        ReDim BEND(1)
        ' BEND(0), BEND(1) and BEND(2), BEND(3) are read as station and elevation of the two ends
        ' of the lower deck line, so LowerDeckData must supply four entries. The stations go
        ' through AdjustedX like the other bridge points. Nothing is drawn without valid deck
        ' data.
        If xdata.ValidDeckData() Then
            xdata.LowerDeckData(BEND)

            ix1 = (mcBridgeRiverValley.AdjustedX(BEND(0)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jy1 = (BEND(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            'Scale the x,y data to current data size
            ix2 = (mcBridgeRiverValley.AdjustedX(BEND(2)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jy2 = (BEND(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            ev.Graphics.DrawLine(BWSPen, ix1, mHeight - jy1, ix2, mHeight - jy2)

        End If

    End Sub

    ''' <summary>
    ''' Draws the valley section, the full grid with both axis labels, and the station and depth
    ''' titles on the printed page. The bridge routine draws the same grid, so the two must stay
    ''' identical or text will print doubled and offset.
    ''' </summary>
    Public Sub PrintValleyXSec(ByVal xdata As cXSectionData, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim i As Integer
        Dim ix1, ix2, jy1, jy2 As Single
        Dim X1BarChart, X2BarChart, Y1BarChart, Y2BarChart As Single
        Dim X1LegndBx, X2LegndBx, Y1LegndBx, Y2LegndBx As Single
        Dim xt, yt As Single
        Dim XAAxisX, YAAxisY As Single
        Dim XtickInc, Ytickinc As Single
        Dim sXAxisLbl, sYAxisLbl As String
        Dim XYLbl, ylabel As String
        Dim xdat, ydat, xAxisTic, yAxisTic As Single
        Dim OBPen = New Pen(Color.Black, 1)
        Dim VXSECPen = New Pen(Color.Red, 2)
        Dim BXSECPen = New Pen(Color.LawnGreen, 2)
        Dim datashift As Double
        Dim twoth_inch, yheader, xheader, XtickDiff, tickdat, lasttick, xdat_y, ydat_y, ylblstart, xlblstart, se_y As Single
        Dim YtickDiff, untdatx_y, untdaty_y As Single

        mNumSegments = xdata.NumDataPoints - 1

        'Plotting routine to allow comparison of water surface slopes
        'from two different cross-sections.


        For i = 1 To mNumSegments - 1

            'Scale the x,y data to current data size
            ix1 = (xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ' Valley elevations get mdValleyToRiverOffset so they share the bridge datum before
            ' conversion to depth.
            jy1 = (xdata.GetPointY(i) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            ''Scale the x,y data to current data size
            ix2 = (xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jy2 = (xdata.GetPointY(i + 1) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(VXSECPen, ix1, mHeight - jy1, ix2, mHeight - jy2)
        Next i

        'X-axis Numeric grid with length for each valley cross section
        '************************************************************

        'Make sure grid lines will fit and plot grid lines and label them

        'Find total line spacing between X gridlines
        XtickInc = (mXP(10) - mXP(0)) / lNumXGridLines
        XtickDiff = (mXDatMax - mXDatMin) / lNumXGridLines
        xdat_y = mXP(0) - XtickInc
        'find y position of the pictureboxes x-axis
        ydat_y = mYP(0) - 0.5 * ev.Graphics.MeasureString("0", printFont).Height

        'Deal with x-axis labels and tick marks
        tickdat = mXDatMin - XtickDiff
        For i = 0 To lNumXGridLines
            xdat_y += XtickInc
            tickdat += XtickDiff
            sXAxisLbl = FormatNumber(tickdat, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            xlblstart = xdat_y - ev.Graphics.MeasureString(sXAxisLbl, printFont).Width / 2

            ylblstart = mHeight - ydat_y
            ev.Graphics.DrawString(sXAxisLbl, printFont, Brushes.Black, xlblstart, ylblstart)

        Next i

        xdat_y = mXP(0) - XtickInc
        ydat_y = mYP(0) - 0.5 * ev.Graphics.MeasureString("0", printFont).Height + 0.1 * ev.Graphics.MeasureString("0", printFont).Height

        For i = 0 To lNumXGridLines
            xdat_y += XtickInc
            ev.Graphics.DrawLine(OBPen, xdat_y, mHeight - ydat_y, xdat_y, mHeight - mYP(10))
        Next i


        'draw the last gridline
        ev.Graphics.DrawLine(OBPen, xdat_y, mHeight - ydat_y, xdat_y, mHeight - mYP(10))


        'y-axis Numeric grid with length for each valley cross section
        '************************************************************

        'Make sure grid lines will fit and plot grid lines and label them

        'Find total line spacing between Y gridlines
        YtickInc = (mYP(10) - mYP(0)) / lNumYGridLines
        YtickDiff = (mYDatMax - mYDatMin) / lNumYGridLines

        'To the far left is the cross-sections elevation on the far left
        'adding a number to the estaed for ydat_x is arbitray.
        ydat_y = mYP(0) - YtickInc
        xdat_y = ev.Graphics.MeasureString("0", printFont).Width
        xheader = mXP(0)

        untdaty_y = mYDatMin + dLowValleyElev - YtickDiff
        For i = 0 To lNumYGridLines
            untdaty_y += YtickDiff
            ylabel = FormatNumber(untdaty_y, 2, TriState.True, TriState.False, TriState.True)
            ydat_y += YtickInc
            xlblstart = xheader - ev.Graphics.MeasureString(ylabel, printFont).Width - xdat_y
            ylblstart = mHeight - (ydat_y + ev.Graphics.MeasureString(ylabel, printFont).Height / 2)
            'the ydat_y + wpic.SBoxHd / 2.0# took me a while to figure out
            'It explains why the Beginning of the axis starts at 0 and not below it
            'The ydat_y was where I placed the line. In the table it was not centered
            'Because the height was based on where the top of the characters were
            'And did not include half of the character height below the line.
            ev.Graphics.DrawString(ylabel, printFont, Brushes.Black, xlblstart, ylblstart)

        Next i

        'To the far right is the cross-sections elevation on the far right
        ydat_y = mYP(0) - YtickInc
        xheader = mXP(10) + ev.Graphics.MeasureString("0", printFont).Width
        untdaty_y = mYDatMin - YtickDiff
        For i = 0 To lNumYGridLines
            untdaty_y += YtickDiff
            ylabel = FormatNumber(untdaty_y, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            ydat_y += YtickInc
            xlblstart = xheader
            ylblstart = mHeight - (ydat_y + ev.Graphics.MeasureString(ylabel, printFont).Height / 2)
            'the ydat_y + wpic.SBoxHd / 2.0# took me a while to figure out
            'It explains why the Beginning of the axis starts at 0 and not below it
            'The ydat_y was where I placed the line. In the table it was not centered
            'Because the height was based on where the top of the characters were
            'And did not include half of the character height below the line.
            ev.Graphics.DrawString(ylabel, printFont, Brushes.Black, xlblstart, ylblstart)

        Next i
        se_y = ev.Graphics.MeasureString("0", printFont).Width
        xdat_y = mXP(0) - 0.8 * se_y
        xheader = mXP(10) + 0.8 * se_y
        'Draw the horizontal gridlines
        ydat_y = mYP(0) - YtickInc
        For i = 0 To lNumYGridLines
            ydat_y += YtickInc
            ev.Graphics.DrawLine(OBPen, xdat_y, mHeight - ydat_y, xheader, mHeight - ydat_y)
        Next i


        twoth_inch = ev.Graphics.MeasureString("S", printFont).Width
        ylabel = "Valley Station (ft)"
        xlblstart = (mXP(10) + mXP(0)) / 2 - ev.Graphics.MeasureString(ylabel, printFont).Width / 2 'position on half way point
        ' The station title sits two letter widths below the axis bottom.
        ylblstart = mYP(0) - 2 * twoth_inch
        ev.Graphics.DrawString(ylabel, printFont, Brushes.Blue, xlblstart, mHeight - ylblstart)


        ylabel = "Depth (ft)"
        xlblstart = ev.MarginBounds.Right - ev.Graphics.MeasureString(ylabel, printFont).Width
        ylblstart = ev.Graphics.MeasureString(ylabel, printFont).Height
        ylblstart = mYP(10) + 2 * ylblstart


        ev.Graphics.DrawString(ylabel, printFont, Brushes.Blue, xlblstart, mHeight - ylblstart)

    End Sub

    ''' <summary>
    ''' Prints in landscape, or with DoPreview shows a preview that renders through pd_PrintPage.
    ''' Any exception is shown in a message box and not passed to the caller.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try

            Using pd As New System.Drawing.Printing.PrintDocument
                'set printer
                pd.PrinterSettings.PrinterName = SelectedPrinter

                AddHandler pd.PrintPage, AddressOf pd_PrintPage
                pd.DefaultPageSettings.Landscape = True

                If DoPreview Then
                    Using printDlg As PrintPreviewDialog = New PrintPreviewDialog
                        printDlg.Document = pd
                        printDlg.ShowDialog()
                    End Using
                Else
                    pd.Print()
                End If
            End Using

        Catch ex As System.Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the left and right plot margins from the widths of the axis labels in printFont. Needs
    ''' the depth range, grid count and dLowValleyElev already set.
    ''' </summary>
    Public Sub FindPrintMarginsFromValleyData(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        'Find Margins for entire plot (assumed same for all plots)

        Dim label As String
        Dim dblOffset, dblTicDist, firsttic, dXLoc, dYLoc, dblMargin, dWidth, dHeight, dLoc As Single
        Dim lasttick As Integer

        label = ""
        dblMargin = 0.0#

        dblTicDist = (mYDatMax - mYDatMin) / lNumYGridLines
        firsttic = mYDatMin + dLowValleyElev - dblTicDist
        For lasttick = 0 To lNumYGridLines
            firsttic = firsttic + dblTicDist 'Now its the first tick
            label = FormatNumber(firsttic, 2, TriState.True, TriState.False, TriState.True)
        Next lasttick
        ' Only the last, top tick's label survives the loop. The extra digits leave room for the
        ' one-digit gap between labels and axis; a top label of 110.00 is measured as 00110.000.
        label = "00" & label & "0"
        dblMargin = ev.Graphics.MeasureString(label, printFont).Width
        mXLeftMargin = dblMargin

        firsttic = mYDatMin - dblTicDist
        For lasttick = 0 To lNumYGridLines
            firsttic = firsttic + dblTicDist 'Now its the first tick
            label = FormatNumber(firsttic, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next lasttick
        ' The right margin uses the top depth label with lNumYLabelDigits, padded by three digits
        ' the same way.
        label = "0" & label & "00"
        dblMargin = ev.Graphics.MeasureString(label, printFont).Width
        mXRightMargin = dblMargin

    End Sub

    ''' <summary>
    ''' Entry point for the on-screen plot. BridgeRiverValley and PicBox must be set first.
    ''' </summary>
    Public Sub PlotTheData()
        'Activate the graphics object for this form
        If g IsNot Nothing Then g.Dispose()
        g = PicBox.CreateGraphics()
        Dim OBPen = New Pen(Color.Black, 1)
        Dim VXSECPen = New Pen(Color.Red, 2)
        Dim BXSECPen = New Pen(Color.LawnGreen, 2)
        Dim BTMGRPen = New Pen(Color.Red, 1)
        Dim BTMGRPAT = New Pen(Color.Blue, 1)
        Dim Pounds = New Pen(Color.Black, 2)

        'Set these variables, which will make plotting easier.
        'The rest of the variables are based on these

        Dim dblDatOffset As Double
        dblDatOffset = 0.0#

        ReDim mXP(10)
        ReDim mYP(10)

        mdValleyToRiverOffset = mcBridgeRiverValley.ElevOffSet + mcBridgeRiverValley.DatumAdjustment
        mbOffsetTolExceed = False
        mdOffsetError = (Math.Abs((mcBridgeRiverValley.VXSection.Ymin() + mdValleyToRiverOffset) - mcBridgeRiverValley.BXSection.Ymin()))
        If mdOffsetError > 1.0 Then
            mbOffsetTolExceed = True
        End If

        ' Same range setup as pd_PrintPage; keep the two in step.
        mXDatMin = CSng(mcBridgeRiverValley.VXSection.Xmin())
        mXDatMax = mcBridgeRiverValley.VXSection.Xmax()
        mYDatMin = mcBridgeRiverValley.VXSection.Ymin() + mdValleyToRiverOffset
        mYDatMax = mcBridgeRiverValley.VXSection.Ymax() + mdValleyToRiverOffset

        dblDatOffset = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmin())
        If dblDatOffset < mXDatMin Then
            mXDatMin = dblDatOffset
        End If
        dblDatOffset = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmax())
        If dblDatOffset > mXDatMax Then
            mXDatMax = dblDatOffset
        End If
        SetPlottingRange(mXDatMin, mXDatMax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)

        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax

        If mcBridgeRiverValley.BXSection.Ymin < mYDatMin Then
            mYDatMin = mcBridgeRiverValley.BXSection.Ymin
        End If

        If mcBridgeRiverValley.BXSection.Ymax > mYDatMax Then
            mYDatMax = mcBridgeRiverValley.BXSection.Ymax
        End If

        If mcBridgeRiverValley.BXSection.Ymin > mYDatMin Then
            dDmin = mYDatMin - mcBridgeRiverValley.BXSection.Ymin
        Else
            dDmin = 0.0#
        End If


        dDMax = mYDatMax - mcBridgeRiverValley.BXSection.Ymin

        dLowValleyElev = mcBridgeRiverValley.BXSection.Ymin
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)


        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax


        mWidth = PicBox.Width
        mHeight = PicBox.Height

        '************************************************************
        'Define the bottom ytop xleft and xright margins
        FindPlotMarginsFromValleyData()

        'Find mYBottomMargin
        Dim YsBoxHd As Single
        YsBoxHd = g.MeasureString("Q", PicBox.Font).Height
        ' Screen margins are wider than print: 3.6 lines below and 3 above, in the panel font.
        mYBottomMargin = 3.6 * YsBoxHd

        'Find mYTopMargin
        mYTopMargin = 3 * YsBoxHd
        '**********************************************************

        'XP(0) and XP(10) are left and right bounds of bottom axis
        mXP(0) = mXLeftMargin
        mXP(10) = mWidth - mXRightMargin

        'YP(0) and YP(10) are bottom and top of left axis
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin

        'Define conversion factors
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        PlotValleyXSec(mcBridgeRiverValley.VXSection())
        PlotBridgeXSec(mcBridgeRiverValley.BXSection())

        ' The warning box appears only once per arming of FirstPlotCall, so repeated repaints do
        ' not show it again. Set FirstPlotCall to True to allow it once more. It is skipped while
        ' the water-surface line is on.
        If mbPlotWSLine = False Then
            If mbOffsetTolExceed Then
                If FirstPlotCall Then
                    mbOffsetTolExceed = False
                    FirstPlotCall = False
                    OffsetErrorMessage()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Screen counterpart of PrintBridgeXSec, drawing with g and PicBox.Font. Needs the scale
    ''' factors from PlotTheData.
    ''' </summary>
    Public Sub PlotBridgeXSec(ByVal xdata As cBridgeXSection)
        'Plots cross-section ground and ice contours in PicBox. Designed
        'to use given parameters modXMin, etc.
        Dim i, j As Integer
        Dim ix1, ix2, jy1, jy2 As Single
        Dim XAAxisOffSet, YAAxisOffSet As Single
        Dim XBAxisOffSet, YBAxisOffSet As Single
        Dim XtickInc, Ytickinc, XtickDiff, Ytickdiff, tickdat, lasttick, endtick As Single
        Dim Xlabel, ylabel As String
        Dim xlblstart, ylblstart, arrowleft, arrowright, ArrowbaseY, cirpen As Single
        Dim OBPen = New Pen(Color.Black, 1)
        Dim BBXSECPen = New Pen(Color.BlueViolet, 2)
        Dim BWSPen = New Pen(Color.LawnGreen, 2)

        Dim dblDatShift As Double
        Dim fltTwthInch As Single

        Dim plintwdth, PonePthick, PtwoPthick, maxpath As Single
        Dim borderpen, datum1, datum2, datum3, datum4 As Single
        Dim BEND() As Double
        Dim pertickx_y, untdatx_y, untickx_y, pertickY_y, untdatY_y, unitickY_y, xdat_y, ydat_y As Single
        Dim twoth_inch, yheader, xheader As Single

        'Bridge
        mNumSegments = xdata.NumDataPoints() - 1
        For j = 1 To mNumSegments - 1
            'Scale the x,y data to current data size
            dblDatShift = mcBridgeRiverValley.AdjustedX(xdata.GetPointX(j))
            ix1 = (dblDatShift - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jy1 = (xdata.GetPointY(j) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ''Scale the x,y data to current data size
            dblDatShift = mcBridgeRiverValley.AdjustedX(xdata.GetPointX(j + 1))
            ix2 = (dblDatShift - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jy2 = (xdata.GetPointY(j + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            g.DrawLine(BBXSECPen, ix1, mHeight - jy1, ix2, mHeight - jy2)
        Next j

        'X axis numbers - with length
        'Find total line spacing between X gridlines
        XtickInc = (mXP(10) - mXP(0)) / lNumXGridLines
        XtickDiff = (mXDatMax - mXDatMin) / lNumXGridLines

        xdat_y = mXP(0) - XtickInc
        'find y position of the pictureboxes x-axis
        ydat_y = mYP(0) - 0.5 * g.MeasureString("0", PicBox.Font).Height

        'Deal with x-axis labels and tick marks
        tickdat = mXDatMin - XtickDiff
        For j = 0 To lNumXGridLines
            xdat_y += XtickInc
            tickdat += XtickDiff
            Xlabel = FormatNumber(tickdat, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            xlblstart = xdat_y - g.MeasureString(Xlabel, PicBox.Font).Width / 2
            ylblstart = mHeight - ydat_y
            g.DrawString(Xlabel, PicBox.Font, Brushes.Black, xlblstart, ylblstart)
        Next j

        xdat_y = mXP(0) - XtickInc
        ydat_y = mYP(0) - 0.5 * g.MeasureString("0", PicBox.Font).Height + 0.1 * g.MeasureString("0", PicBox.Font).Height

        For j = 0 To lNumXGridLines
            xdat_y += XtickInc
            g.DrawLine(OBPen, xdat_y, mHeight - ydat_y, xdat_y, mHeight - mYP(10))
        Next j

        'draw the last gridline
        g.DrawLine(OBPen, xdat_y, mHeight - ydat_y, xdat_y, mHeight - mYP(10))

        'y-axis Numeric grid with length for each bridge cross section

        'Make sure grid lines will fit and plot grid lines and label them
        '****************************************************************

        'Find total line spacing between Y gridlines
        YtickInc = (mYP(10) - mYP(0)) / lNumYGridLines
        Ytickdiff = (mYDatMax - mYDatMin) / lNumYGridLines

        'To the far left is the cross-sections elevation on the far left
        'adding a number to the estaed for ydat_x is arbitray.
        ydat_y = mYP(0) - YtickInc
        xdat_y = g.MeasureString("0", PicBox.Font).Width

        xheader = mXP(0)
        untdatY_y = mYDatMin + dLowValleyElev - Ytickdiff
        For j = 0 To lNumYGridLines
            untdatY_y += Ytickdiff
            ylabel = FormatNumber(untdatY_y, 2, TriState.True, TriState.False, TriState.True)
            ydat_y += YtickInc
            xlblstart = xheader - g.MeasureString(ylabel, PicBox.Font).Width - xdat_y
            ylblstart = mHeight - (ydat_y + g.MeasureString(ylabel, PicBox.Font).Height / 2)
            'the ydat_y + wpic.SBoxHd / 2.0# took me a while to figure out
            'It explains why the Beginning of the axis starts at 0 and not below it
            'The ydat_y was where I placed the line. In the table it was not centered
            'Because the height was based on where the top of the characters were
            'And did not include half of the character height below the line.
            g.DrawString(ylabel, PicBox.Font, Brushes.Black, xlblstart, ylblstart)

        Next j

        'To the far right is the cross-sections elevation on the far right
        ydat_y = mYP(0) - YtickInc
        xheader = mXP(10) + g.MeasureString("0", PicBox.Font).Width
        untdatY_y = mYDatMin - Ytickdiff
        For j = 0 To lNumYGridLines
            untdatY_y += Ytickdiff
            ylabel = FormatNumber(untdatY_y, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            ydat_y += YtickInc
            xlblstart = xheader
            ylblstart = mHeight - (ydat_y + g.MeasureString(ylabel, PicBox.Font).Height / 2)
            'the ydat_y + wpic.SBoxHd / 2.0# took me a while to figure out
            'It explains why the Beginning of the axis starts at 0 and not below it
            'The ydat_y was where I placed the line. In the table it was not centered
            'Because the height was based on where the top of the characters were
            'And did not include half of the character height below the line.
            g.DrawString(ylabel, PicBox.Font, Brushes.Black, xlblstart, ylblstart)

        Next j
        plintwdth = g.MeasureString("0", PicBox.Font).Width

        datum1 = mXP(0) - 0.8 * plintwdth
        datum2 = mXP(10) + 0.8 * plintwdth
        'Draw the horizontal gridlines
        ydat_y = mYP(0) - YtickInc
        For j = 0 To lNumYGridLines
            ydat_y += YtickInc
            g.DrawLine(OBPen, datum1, mHeight - ydat_y, datum2, mHeight - ydat_y)
        Next j

        'time for the labels
        ylabel = "Elevation at the Bridge (ft)"
        ' The left title starts two digit widths in from the panel edge.
        xlblstart = g.MeasureString("00", PicBox.Font).Width
        ylblstart = mYP(10) + 2 * g.MeasureString(ylabel, PicBox.Font).Height
        g.DrawString(ylabel, PicBox.Font, Brushes.Blue, xlblstart, mHeight - ylblstart)

        ' GenericTypographic measures without the default MeasureString padding, so the offset
        ' text follows the title with no extra gap.
        mfTitleStartX = xlblstart + (g.MeasureString(ylabel, PicBox.Font, 10000, StringFormat.GenericTypographic)).Width
        mfTitleStartY = mHeight - ylblstart

        If mbPlotWSLine = False Then
            ylabel = "  Offset Difference (ft) = " & FormatNumber(mdOffsetError, 3)
            g.DrawString(ylabel, PicBox.Font, Brushes.Black, mfTitleStartX, mfTitleStartY)
        End If

        'Height label on the right hand side
        ylabel = "Depth (ft)"
        ' Right-aligned, with two digit widths to spare at the panel edge.
        xlblstart = mWidth - g.MeasureString(ylabel, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        ylblstart = g.MeasureString(ylabel, PicBox.Font).Height
        ylblstart = mYP(10) + 2 * ylblstart

        g.DrawString(ylabel, PicBox.Font, Brushes.Blue, xlblstart, mHeight - ylblstart)

        ReDim BEND(1)
        If xdata.ValidDeckData() Then
            xdata.LowerDeckData(BEND)

            ix1 = (mcBridgeRiverValley.AdjustedX(BEND(0)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jy1 = (BEND(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            'Scale the x,y data to current data size
            ix2 = (mcBridgeRiverValley.AdjustedX(BEND(2)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jy2 = (BEND(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            g.DrawLine(BWSPen, ix1, mHeight - jy1, ix2, mHeight - jy2)

        End If

    End Sub

    ''' <summary>
    ''' Screen counterpart of PrintValleyXSec. It draws the same grid and labels as PlotBridgeXSec,
    ''' so both must change together.
    ''' </summary>
    Public Sub PlotValleyXSec(ByVal xdata As cXSectionData)


        Dim i As Integer
        Dim ix1, ix2, jy1, jy2 As Single
        Dim X1BarChart, X2BarChart, Y1BarChart, Y2BarChart As Single
        Dim X1LegndBx, X2LegndBx, Y1LegndBx, Y2LegndBx As Single
        Dim xt, yt As Single
        Dim XAAxisX, YAAxisY As Single
        Dim XtickInc, Ytickinc As Single
        Dim sXAxisLbl, sYAxisLbl As String
        Dim XYLbl, sEstrelaNo, ylabel As String
        Dim xdat, ydat, xAxisTic, yAxisTic As Single
        Dim lEstrelaNo As Long
        Dim OBPen = New Pen(Color.Black, 1)
        Dim VXSECPen = New Pen(Color.Red, 2)
        Dim BXSECPen = New Pen(Color.LawnGreen, 2)
        Dim dblDatShift As Double
        Dim twoth_inch, yheader, xheader, XtickDiff, tickdat, lasttick, xdat_y, ydat_y, ylblstart, xlblstart, se_y As Single
        Dim YtickDiff, untdatx_y, untdaty_y As Single

        mNumSegments = xdata.NumDataPoints - 1

        'Plotting routine to allow comparison of water surface slopes
        'from two different cross-sections.

        For i = 1 To mNumSegments - 1
            'Scale the x,y data to current data size
            ix1 = (xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jy1 = (xdata.GetPointY(i) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ''Scale the x,y data to current data size
            ix2 = (xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jy2 = (xdata.GetPointY(i + 1) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(VXSECPen, ix1, mHeight - jy1, ix2, mHeight - jy2)

        Next i

        'X-axis Numeric grid with length for each valley cross section
        '************************************************************

        'Make sure grid lines will fit and plot grid lines and label them

        'Find total line spacing between X gridlines
        XtickInc = (mXP(10) - mXP(0)) / lNumXGridLines
        XtickDiff = (mXDatMax - mXDatMin) / lNumXGridLines
        xdat_y = mXP(0) - XtickInc
        'find y position of the pictureboxes x-axis
        ydat_y = mYP(0) - 0.5 * g.MeasureString("0", PicBox.Font).Height

        'Deal with x-axis labels and tick marks
        tickdat = mXDatMin - XtickDiff
        For i = 0 To lNumXGridLines
            xdat_y += XtickInc
            tickdat += XtickDiff
            sXAxisLbl = FormatNumber(tickdat, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            xlblstart = xdat_y - g.MeasureString(sXAxisLbl, PicBox.Font).Width / 2

            ylblstart = mHeight - ydat_y
            g.DrawString(sXAxisLbl, PicBox.Font, Brushes.Black, xlblstart, ylblstart)

        Next i

        xdat_y = mXP(0) - XtickInc
        ydat_y = mYP(0) - 0.5 * g.MeasureString("0", PicBox.Font).Height + 0.1 * g.MeasureString("0", PicBox.Font).Height

        For i = 0 To lNumXGridLines
            xdat_y += XtickInc
            g.DrawLine(OBPen, xdat_y, mHeight - ydat_y, xdat_y, mHeight - mYP(10))
        Next i


        'draw the last gridline
        g.DrawLine(OBPen, xdat_y, mHeight - ydat_y, xdat_y, mHeight - mYP(10))


        'y-axis Numeric grid with length for each valley cross section
        '************************************************************

        'Make sure grid lines will fit and plot grid lines and label them

        'Find total line spacing between Y gridlines
        YtickInc = (mYP(10) - mYP(0)) / lNumYGridLines
        YtickDiff = (mYDatMax - mYDatMin) / lNumYGridLines

        'To the far left is the cross-sections elevation on the far left
        'adding a number to the estaed for ydat_x is arbitray.
        ydat_y = mYP(0) - YtickInc
        xdat_y = g.MeasureString("0", PicBox.Font).Width
        xheader = mXP(0)

        untdaty_y = mYDatMin + dLowValleyElev - YtickDiff
        For i = 0 To lNumYGridLines
            untdaty_y += YtickDiff
            ylabel = FormatNumber(untdaty_y, 2, TriState.True, TriState.False, TriState.True)
            ydat_y += YtickInc
            xlblstart = xheader - g.MeasureString(ylabel, PicBox.Font).Width - xdat_y
            ylblstart = mHeight - (ydat_y + g.MeasureString(ylabel, PicBox.Font).Height / 2)
            'the ydat_y + wpic.SBoxHd / 2.0# took me a while to figure out
            'It explains why the Beginning of the axis starts at 0 and not below it
            'The ydat_y was where I placed the line. In the table it was not centered
            'Because the height was based on where the top of the characters were
            'And did not include half of the character height below the line.
            g.DrawString(ylabel, PicBox.Font, Brushes.Black, xlblstart, ylblstart)

        Next i

        'To the far right is the cross-sections elevation on the far right
        ydat_y = mYP(0) - YtickInc
        xheader = mXP(10) + g.MeasureString("0", PicBox.Font).Width
        untdaty_y = mYDatMin - YtickDiff
        For i = 0 To lNumYGridLines
            untdaty_y += YtickDiff
            ylabel = FormatNumber(untdaty_y, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            ydat_y += YtickInc
            xlblstart = xheader
            ylblstart = mHeight - (ydat_y + g.MeasureString(ylabel, PicBox.Font).Height / 2)
            'the ydat_y + wpic.SBoxHd / 2.0# took me a while to figure out
            'It explains why the Beginning of the axis starts at 0 and not below it
            'The ydat_y was where I placed the line. In the table it was not centered
            'Because the height was based on where the top of the characters were
            'And did not include half of the character height below the line.
            g.DrawString(ylabel, PicBox.Font, Brushes.Black, xlblstart, ylblstart)

        Next i
        se_y = g.MeasureString("0", PicBox.Font).Width
        xdat_y = mXP(0) - 0.8 * se_y
        xheader = mXP(10) + 0.8 * se_y
        'Draw the horizontal gridlines
        ydat_y = mYP(0) - YtickInc
        For i = 0 To lNumYGridLines
            ydat_y += YtickInc
            g.DrawLine(OBPen, xdat_y, mHeight - ydat_y, xheader, mHeight - ydat_y)
        Next i

        twoth_inch = g.MeasureString("S", PicBox.Font).Width
        ylabel = "Valley Station (ft)"
        xlblstart = (mXP(10) + mXP(0)) / 2 - g.MeasureString(ylabel, PicBox.Font).Width / 2 'position on half way point
        ' Unlike the print version, the station title is placed from the panel bottom, not from
        ' the axis.
        ylblstart = 2 * twoth_inch
        g.DrawString(ylabel, PicBox.Font, Brushes.Blue, xlblstart, mHeight - ylblstart)


        ylabel = "Depth (ft)"
        xlblstart = mWidth - g.MeasureString(ylabel, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        ylblstart = g.MeasureString(ylabel, PicBox.Font).Height
        ylblstart = mYP(10) + 2 * ylblstart
        g.DrawString(ylabel, PicBox.Font, Brushes.Blue, xlblstart, mHeight - ylblstart)

    End Sub

    ''' <summary>
    ''' Screen version of FindPrintMarginsFromValleyData, measured with g and PicBox.Font. g must
    ''' already exist, which PlotTheData ensures by creating it first.
    ''' </summary>
    Public Sub FindPlotMarginsFromValleyData()
        'Find Margins for entire plot (assumed same for all plots)

        Dim label As String
        Dim dblOffset, dblTicDist, firsttic, dXLoc, dYLoc, dblMargin, dWidth, dHeight, dLoc As Single
        Dim lasttick As Integer

        label = ""
        dblMargin = 0.0#

        dblTicDist = (mYDatMax - mYDatMin) / lNumYGridLines
        firsttic = mYDatMin + dLowValleyElev - dblTicDist
        For lasttick = 0 To lNumYGridLines
            firsttic = firsttic + dblTicDist 'Now its the first tick
            label = FormatNumber(firsttic, 2, TriState.True, TriState.False, TriState.True)
        Next lasttick
        label = "00" & label & "0"
        dblMargin = g.MeasureString(label, PicBox.Font).Width
        mXLeftMargin = dblMargin


        firsttic = mYDatMin - dblTicDist
        For lasttick = 0 To lNumYGridLines
            firsttic = firsttic + dblTicDist 'Now its the first tick
            label = FormatNumber(firsttic, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next lasttick
        label = "0" & label & "00"
        dblMargin = g.MeasureString(label, PicBox.Font).Width
        mXRightMargin = dblMargin

    End Sub

    ''' <summary>
    ''' Shows a modal warning built from mdOffsetError, rounded to two decimals; it blocks until
    ''' dismissed.
    ''' </summary>
    Public Sub OffsetErrorMessage()
        Dim sMSG As String

        sMSG = "After translation of the valley cross-section to the bridge cross-section"
        sMSG = sMSG & " the elevation difference between the lowest valley elevation and"
        sMSG = sMSG & " the lowest bridge elevation (Offset Difference = " & FormatNumber(mdOffsetError, 2) & ")"
        sMSG = sMSG & " is more than 1 foot."
        sMSG = sMSG & vbCrLf & vbCrLf
        sMSG = sMSG & "It is suggested you review your valley cross-section"
        sMSG = sMSG & " to determine whether it is representative of a ""typical"" cross-section,"
        sMSG = sMSG & " and your bridge cross-section to determine whether it contains areas that"
        sMSG = sMSG & " do not contribute to effective flow area. It also suggested you review the"
        sMSG = sMSG & " channel slope."
        MsgBox(sMSG, , "WARNING")

    End Sub

    ''' <summary>
    ''' Source of both sections and the datum offsets; it must be set before plotting or printing.
    ''' </summary>
    Public Property BridgeRiverValley() As cBridgeRiverValley
        Get
            Return (mcBridgeRiverValley)
        End Get
        Set(ByVal value As cBridgeRiverValley)
            mcBridgeRiverValley = value
        End Set
    End Property

    ''' <summary>
    ''' When True, the offset difference text and the offset warning are suppressed.
    ''' </summary>
    Public Property PlotWSLine() As Boolean
        Get
            Return (mbPlotWSLine)
        End Get
        Set(ByVal value As Boolean)
            mbPlotWSLine = value
        End Set
    End Property

    Public Property WSValleyElev() As Double
        Get
            Return (mdWSValleyElev)
        End Get
        Set(ByVal value As Double)
            mdWSValleyElev = value
        End Set
    End Property

    Public Property DesignQ() As String
        Get
            Return (msDesignQ)
        End Get
        Set(ByVal value As String)
            msDesignQ = value
        End Set
    End Property

    Public Property ReturnPeriod() As String
        Get
            Return (msReturnPeriod)
        End Get
        Set(ByVal value As String)
            msReturnPeriod = value
        End Set
    End Property

    Public Property ToPrinter() As Boolean
        Get
            Return (mbPrint)
        End Get
        Set(ByVal value As Boolean)
            mbPrint = value
        End Set
    End Property
    ''' <summary>
    ''' Arms the one-time offset warning in PlotTheData, which clears it after showing.
    ''' </summary>
    Public FirstPlotCall As Boolean

End Module
