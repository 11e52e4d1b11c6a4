' Draws a valley cross-section together with one set of backwater results, either on screen into
' the panel PicBox or onto a landscape printed page. Two parallel paths do the same work.
' PlotTheData drives FindPlotMarginsFromValleyData, PlotValleyXSec, PlotWSLines and
' PlotValley_b_Data on a Graphics made from the panel, while SendToPrinter raises pd_PrintPage,
' which drives the Print counterparts on the page Graphics. Each driver fills the module-level
' ranges, margins, plot-area edges and scale factors that every helper reads, so helpers must run
' after their driver and in its order. Heights are measured upward from the bottom and flipped
' against mHeight when drawn.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms


Module modValleyBackwaterPlot
    'this module contains code for displaying and printing Valley Cross-Section Data
    'along with the associated backwater data.
    Public PicBox As Panel

    ''' <summary>
    ''' Screen Graphics created and disposed by PlotTheData; the Plot helpers draw through it, so
    ''' they only work while PlotTheData is running.
    ''' </summary>
    Dim g As Graphics
    ''' <summary>
    ''' Font for the printed page; pd_PrintPage recreates it on every page, and the Print helpers
    ''' measure and draw all their text with it.
    ''' </summary>
    Dim printFont As Font

    Dim mYBottomMargin As Single 'margin in pix. Need for data display at bottom of plot.
    Dim mYTopMargin As Single 'margin in pix. Need for title
    Dim mXLeftMargin As Single 'margin in pix. Need for axis label
    Dim mXRightMargin As Single 'margin in pix. Need for axis values

    Dim mLeftAxisShift As Single
    Dim mRightAxisShift As Single
    Dim mTopBorderShift As Single
    ''' <summary>
    ''' Panel width, used only on the screen path to place the right plot edge and the depth title.
    ''' </summary>
    Dim mWidth As Single
    ''' <summary>
    ''' Height of the panel or printed page; each drawn y is mHeight minus an upward distance from
    ''' the bottom of the surface.
    ''' </summary>
    Dim mHeight As Single
    ''' <summary>
    ''' Only elements 0 and 10 are used: the left and right edges of the plot area here, and the
    ''' bottom and top edges in mYP, all in Graphics units with y measured upward.
    ''' </summary>
    Dim mXP() As Single 'x coordinate array within panel window
    Dim mYP() As Single 'y coordinate array within panel window
    Dim mXDatMin As Single 'x-minimum data value to be plotted
    Dim mXDatMax As Single 'x-maimum data value to be plotted
    ''' <summary>
    ''' After the driver rescales the y range, this holds the top of the depth range above the
    ''' lowest ground, not an elevation; mYDatMin likewise holds the bottom of that range.
    ''' </summary>
    Dim mYDatMax As Single 'lateral extent of the plot
    Dim mYDatMin As Single 'lowest value to be plotted on the plot
    Dim mNumSegments As Integer 'the number of segments in the x-sectiion data
    ''' <summary>
    ''' Graphics units per data unit along x: the plot-area width divided by the x data span.
    ''' mYTwipsPerUnit is the same for y, using the depth span.
    ''' </summary>
    Dim mXTwipsPerUnit As Single
    Dim mYTwipsPerUnit As Single
    Dim mMannNX() As Single
    Dim mMannNY() As Single
    Dim mMannNLabel() As String
    Dim mMannNHBarShift As Single
    Dim mMannNVTopShift As Single
    Dim mMannNVBottomShift As Single
    Dim mOBShift As Single
    Dim vColor As Integer
    ''' <summary>
    ''' Supplies the valley section VXSection, whose ranges, points, ground elevations and
    ''' water-surface lines are plotted; it must be set before either driver runs.
    ''' </summary>
    Public mcBridgeRiverValley As cBridgeRiverValley
    Dim mdValleyToRiverOffset As Double
    ''' <summary>
    ''' When True, the drivers also draw the water-surface lines. On screen this also decides
    ''' whether the results summary line is written, because PlotWSLines draws it.
    ''' </summary>
    Public mbPlotWSLine As Boolean

    ''' <summary>
    ''' Point just right of the Elevation at Valley title, set at the end of PlotValleyXSec or
    ''' PrintValleyXSec; PlotWSLines starts the summary line from it.
    ''' </summary>
    Dim mfTitleStartX As Single
    Dim mfTitleStartY As Single
    ''' <summary>
    ''' Backwater results; every read in this module uses element 1 of its arrays, so only that one
    ''' case is shown.
    ''' </summary>
    Public mcBackWaterComps As cBackWater

    Dim dXPlotMin As Double
    Dim dXPlotMax As Double
    ''' <summary>
    ''' Grid line count and decimal digits for the station labels, filled by SetPlottingRange; the
    ''' matching Y pair serves the depth axis.
    ''' </summary>
    Dim lNumXGridLines As Int32
    Dim lNumXLabelDigits As Int32
    ''' <summary>
    ''' Lowest valley ground elevation. It is subtracted from elevations to get depth coordinates
    ''' and added back to make the left-hand elevation labels.
    ''' </summary>
    Dim dLowValleyElev As Double
    Dim dYPlotMin As Double
    Dim dYPlotMax As Double
    Dim lNumYGridLines As Int32
    Dim lNumYLabelDigits As Int32
    Dim dDmin As Double
    Dim dDMax As Double
    Dim mbPrint As Boolean '!
    Dim myaxisxleft As Single

    ''' <summary>
    ''' Prints the plot on the selected printer in landscape, or shows it in a print preview when
    ''' DoPreview is True. Any exception is shown in a message box instead of being raised.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean) '!
        Try
            Dim pd As New System.Drawing.Printing.PrintDocument
            pd.PrinterSettings.PrinterName = SelectedPrinter
            ' Each page is drawn by pd_PrintPage, which recomputes all ranges, margins and scales
            ' from that page's bounds.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pd.DefaultPageSettings.Landscape = True
            ' The preview dialog renders the document itself, so this branch disposes both objects
            ' and returns without calling Print.
            If DoPreview Then
                Dim ppvw As New PrintPreviewDialog
                ppvw.Document = pd
                ppvw.ShowDialog()
                ppvw.Dispose()
                pd.Dispose()
                Exit Sub
            End If
            pd.Print()
            pd.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Draws one printed page: a bold title with the site identification beside it, a line of
    ''' backwater results, then the plot. It computes ranges, margins and scales from the page
    ''' bounds and leaves printFont set to 9-point regular, which the Print helpers rely on. The
    ''' b-lines and flow labels are drawn last, on top of the section and grid.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As System.Object, _
    ByVal ev As System.Drawing.Printing.PrintPageEventArgs) '!!

        Dim YPoint As Single
        Dim XPoint As Single
        Dim XCenter As Single
        Dim StartY As Single
        Dim StartX As Single
        Dim ALine As Pen
        Dim APen As Pen
        Dim XAxisLenght As Single
        Dim ViewXAxis As Single
        Dim ViewYAxis As Single
        Dim pageBottom As Single
        Dim pageTop As Single 'margins
        Dim strLine As String
        Dim lineheight As Single
        Dim textwidth As Single
        Dim topmargin As Single
        Dim leftmargin As Single
        Dim rightmargin As Single
        pageTop = ev.MarginBounds.Top
        leftmargin = ev.MarginBounds.Left
        ' The header starts halfway down the top margin. topmargin then moves down line by line
        ' and finally limits the top of the plot area.
        topmargin = pageTop / 2
        YPoint = 0
        'use Pens to draw lines in various ways
        ALine = New Pen(Color.Black, 1)
        APen = New Pen(Color.Black, 2)
        lineheight = 0
        textwidth = 0
        ' printFont is module-level, so the font from the previous page is disposed before being
        ' replaced.
        If printFont IsNot Nothing Then printFont.Dispose()
        printFont = New Font("Times New Roman", 10, _
            FontStyle.Bold)

        Dim StrTitle1 As String
        StrTitle1 = "BACKWATER: VALLEY"
        lineheight = ev.Graphics.MeasureString(StrTitle1, printFont).Height
        ' The title width plus two zeros gives the x offset for the site identification, leaving a
        ' small gap after the title.
        textwidth = ev.Graphics.MeasureString(StrTitle1 & "00", printFont).Width

        YPoint = leftmargin
        ev.Graphics.DrawString(StrTitle1, _
           printFont, Brushes.Black, YPoint, topmargin)

        printFont.Dispose()
        printFont = New Font("Times New Roman", 9)

        StrTitle1 = modSiteIdentification.SiteIDString()
        YPoint = leftmargin + textwidth
        ' Shifting down by the height difference between the bold 10-point line and the 9-point
        ' line lines up the bottoms of the title and the site text.
        topmargin = topmargin + lineheight - ev.Graphics.MeasureString(StrTitle1, printFont).Height
        ev.Graphics.DrawString(StrTitle1, _
           printFont, Brushes.Black, YPoint, topmargin)

        topmargin = topmargin + lineheight * 1.1

        ' Summary of the first backwater case. Unlike the screen path, the printed page always
        ' shows it in the header, whatever mbPlotWSLine is.
        strLine = "RP(years)=" & mcBackWaterComps.BW_RP(1)
        strLine = strLine & ", Q(cfs)=" & FormatNumber(mcBackWaterComps.BW_Q(1), 0)
        strLine = strLine & ", h*(ft)=" & FormatNumber(mcBackWaterComps.BW_Hbw(1), 2)
        strLine = strLine & ", Valley Stage(ft)=" & FormatNumber(mcBackWaterComps.BW_ValleyStage(1), 2)
        strLine = strLine & ", Qa(cfs)=" & FormatNumber(mcBackWaterComps.BW_Qa(1), 0)
        strLine = strLine & ", Qb(cfs)=" & FormatNumber(mcBackWaterComps.BW_Qb(1), 0)
        strLine = strLine & ", Qc(cfs)=" & FormatNumber(mcBackWaterComps.BW_Qc(1), 0)
        strLine = strLine & ", M=" & FormatNumber(mcBackWaterComps.BW_M(1), 3)
        strLine = strLine & ", Kb=" & FormatNumber(mcBackWaterComps.BW_Kb(1), 3)
        XPoint = leftmargin
        ev.Graphics.DrawString(strLine, _
           printFont, Brushes.Black, XPoint, topmargin)

        topmargin = topmargin + lineheight * 1.1

        'determine the x and y printing minimum and maximum values based on:
        '1.  the valley cross-section data, 2) the lowest elevation of the channel
        '    at the valley and 3.) the values being plotted

        ReDim mXP(10)
        ReDim mYP(10)

        mdValleyToRiverOffset = 0 'river cross-section data has been adjusted for
                                  'distance from valley to river and the elevation difference between the ground
                                  'at the valley and the river. This offset data has already been factored into the cross-section data.
        'x-data min and max values
        SetPlottingRange(mcBridgeRiverValley.VXSection.Xmin(), mcBridgeRiverValley.VXSection.Xmax(), dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax
        'y-data min and max values
        mYDatMin = mcBridgeRiverValley.VXSection.Ymin()
        mYDatMax = mcBridgeRiverValley.VXSection.Ymax()
        ' When the stage is higher than all ground, this raises the top of the range to one unit
        ' above the valley stage, so the water line stays inside the plot.
        If mcBackWaterComps.BW_ValleyStage(1) > mYDatMax Then
            mYDatMax = mcBackWaterComps.BW_ValleyStage(1) + 1
        End If
        ' Saved before mYDatMin is overwritten, because the y axis is scaled as depth above this
        ' lowest ground elevation.
        dLowValleyElev = mYDatMin

        ' The y axis is scaled as depth. For ground from 975.4 to 998.0, the range 0 to 22.6 goes
        ' to SetPlottingRange, and its limits replace mYDatMin and mYDatMax. Elevations are later
        ' mapped by subtracting dLowValleyElev.
        dDmin = 0
        dDMax = mYDatMax - mYDatMin
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits) 'Auto scale the y-axis data
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax

        ' The page height is the flip base, so the mYP values are distances above the page bottom.
        mHeight = ev.PageBounds.Height
        ' Needs mYDatMin, mYDatMax, dLowValleyElev and lNumYGridLines from the steps above, and
        ' the 9-point printFont, because the margins come from label widths.
        FindPrintMarginsFromValleyData(ev)
        lineheight = ev.Graphics.MeasureString("Q", printFont).Height
        mYBottomMargin = 2.6 * lineheight
        mYTopMargin = 3 * lineheight
        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        ' Bottom of the plot area: the page's bottom margin plus 2.6 text lines for the station
        ' labels and the axis title.
        mYP(0) = (ev.PageBounds.Height - ev.MarginBounds.Bottom) + mYBottomMargin
        ' Top of the plot area, below the header lines accumulated in topmargin and three more
        ' text lines for the axis titles.
        mYP(10) = ev.PageBounds.Height - topmargin - mYTopMargin
        ' Example: a plot area from 100 to 1000 across stations 0 to 1800 gives 0.5 units per
        ' foot, so station 600 lands at 100 + 300 = 400.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)


        ' The section and grid are drawn first; PrintValleyXSec also sets mfTitleStartX and
        ' mfTitleStartY.
        PrintValleyXSec(mcBridgeRiverValley.VXSection, ev)

        If mbPlotWSLine Then
            PrintWSLines(ev)
        End If
        PrintValley_b_Data(ev)

    End Sub

    ''' <summary>
    ''' Marks the left and right valley b stations of the first backwater case. Each gets a vertical
    ''' line from the ground up to the top of the plot area, a small circle at the ground and a
    ''' label. It then writes Qa, Qb and Qc centered over the three zones the stations bound. Needs
    ''' the layout state and printFont set by pd_PrintPage.
    ''' </summary>
    Public Sub PrintValley_b_Data(ByVal ev As System.Drawing.Printing.PrintPageEventArgs) '!!

        'show the valley-stage, the valley b-dimensions,flows Qa, Qb, and Qc
        'along with the condition of the drawn valley-b's.
        Dim APen As Pen
        Dim ACircleSmall As Pen
        APen = New Pen(Color.Black, 2)

        Dim CircleDiameter As Single
        ' The circle size is one hundredth of the shorter side of the plot area, so it scales with
        ' the page.
        If (mYP(10) - mYP(0)) < (mXP(10) - mXP(0)) Then
            CircleDiameter = (mYP(10) - mYP(0)) / 100 'circle diameter as used by the plotting pen
        Else
            CircleDiameter = (mXP(10) - mXP(0)) / 100 'circle diameter as used by the plotting pen
        End If

        Dim TextX As Single
        Dim TextY As Single
        'find the valley b dimensions and print them 
        'find the valley b points (left and right)
        Dim strLine As String
        Dim XDat As Single
        Dim YDat As Single
        Dim XPoint As Single
        Dim YPoint As Single
        Dim x0 As Single
        Dim y0 As Single
        Dim CircleWidth As Single
        Dim CircleHeight As Single

        XDat = mcBackWaterComps.BW_ValleyBLeftStation(1)
        YDat = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBackWaterComps.BW_ValleyBLeftStation(1))
        x0 = mcBackWaterComps.BW_ValleyBLeftStation(1)
        ' mYDatMax is already in depth space, so unlike YDat it is not offset by dLowValleyElev;
        ' it maps to mYP(10), the top of the plot area.
        y0 = mYDatMax
        XPoint = (XDat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        ' Converts ground elevation to an upward distance. For elevation 985.4, dLowValleyElev
        ' 975.4, mYDatMin 0, 20 units per foot and mYP(0) 80, YPoint is 10 * 20 + 80 = 280.
        YPoint = (YDat - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

        x0 = (x0 - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y0 = (y0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
        ' Both ends share the same station, so this is a vertical line; the y values are flipped
        ' against mHeight here.
        ev.Graphics.DrawLine(APen, XPoint, mHeight - YPoint, x0, mHeight - y0)
        'draw a circle to identify the b-location point
        ACircleSmall = New Pen(Color.Black, 1)
        CircleWidth = 2 * CircleDiameter
        CircleHeight = 2 * CircleDiameter
        ' The bounding box is twice CircleDiameter wide and centered on the ground point, so
        ' CircleDiameter acts as the radius.
        ev.Graphics.DrawArc(ACircleSmall, XPoint - CircleDiameter, mHeight - (YPoint + CircleDiameter), CircleWidth, _
            CircleHeight, 0, 360)
        strLine = ""
        strLine = "b-Left"
        ' The left label ends at its line and sits one text line below the top of the plot area;
        ' the right label starts at its line.
        TextX = XPoint - ev.Graphics.MeasureString(strLine, printFont).Width
        TextY = mHeight - (y0 - ev.Graphics.MeasureString(strLine, printFont).Height)
        ev.Graphics.DrawString(strLine, _
                   printFont, Brushes.Black, TextX, TextY)


        XDat = mcBackWaterComps.BW_ValleyBRightStation(1)
        YDat = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBackWaterComps.BW_ValleyBRightStation(1))
        x0 = mcBackWaterComps.BW_ValleyBRightStation(1)
        y0 = mYDatMax
        XPoint = (XDat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        YPoint = (YDat - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

        x0 = (x0 - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y0 = (y0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
        ev.Graphics.DrawLine(APen, XPoint, mHeight - YPoint, x0, mHeight - y0)
        'draw a circle to identify the b-location point
        CircleWidth = 2 * CircleDiameter
        CircleHeight = 2 * CircleDiameter
        ev.Graphics.DrawArc(ACircleSmall, XPoint - CircleDiameter, mHeight - (YPoint + CircleDiameter), CircleWidth, _
            CircleHeight, 0, 360)
        strLine = ""
        strLine = "b-Right"
        TextX = XPoint
        TextY = mHeight - (y0 - ev.Graphics.MeasureString(strLine, printFont).Height)
        ev.Graphics.DrawString(strLine, _
                   printFont, Brushes.Black, TextX, TextY)
        'label the flows Qa, Qb, and Qc
        'Qa
        XDat = (mXDatMin + mcBackWaterComps.BW_ValleyBLeftStation(1)) / 2
        y0 = mYDatMax
        XPoint = (XDat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        YPoint = (y0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
        strLine = "Qa="
        strLine = strLine & FormatNumber(mcBackWaterComps.BW_Qa(1), 0)
        TextX = XPoint - ev.Graphics.MeasureString(strLine, printFont).Width / 2
        ' Places the text two lines below the top of the plot area, under the b labels.
        TextY = mHeight - (YPoint - 2 * ev.Graphics.MeasureString(strLine, printFont).Height)
        ev.Graphics.DrawString(strLine, _
                   printFont, Brushes.Black, TextX, TextY)

        'Qb
        XDat = (mcBackWaterComps.BW_ValleyBRightStation(1) + mcBackWaterComps.BW_ValleyBLeftStation(1)) / 2
        y0 = mYDatMax
        XPoint = (XDat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        YPoint = (y0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
        strLine = "Qb="
        strLine = strLine & FormatNumber(mcBackWaterComps.BW_Qb(1), 0)
        TextX = XPoint - ev.Graphics.MeasureString(strLine, printFont).Width / 2
        TextY = mHeight - (YPoint - 2 * ev.Graphics.MeasureString(strLine, printFont).Height)
        ev.Graphics.DrawString(strLine, _
                   printFont, Brushes.Black, TextX, TextY)
        'Qc
        XDat = (mcBackWaterComps.BW_ValleyBRightStation(1) + mXDatMax) / 2
        y0 = mYDatMax
        XPoint = (XDat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        YPoint = (y0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
        strLine = "Qc="
        strLine = strLine & FormatNumber(mcBackWaterComps.BW_Qc(1), 0)
        TextX = XPoint - ev.Graphics.MeasureString(strLine, printFont).Width / 2
        TextY = mHeight - (YPoint - 2 * ev.Graphics.MeasureString(strLine, printFont).Height)
        ev.Graphics.DrawString(strLine, _
                   printFont, Brushes.Black, TextX, TextY)
    End Sub

    ''' <summary>
    ''' Draws the water surface at the first case's valley stage as the blue segments the valley
    ''' section returns, then labels the first segment above its midpoint.
    ''' </summary>
    Public Sub PrintWSLines(ByVal ev As System.Drawing.Printing.PrintPageEventArgs) '!!

        'plot the lines that denote the flow in the river channel and the valley flood plain at the stage
        Dim APen As Pen
        APen = New Pen(Color.Black, 1.5)
        Dim ALine As Pen
        ALine = New Pen(Color.Blue, 2)

        Dim TextX As Single
        Dim TextY As Single
        Dim i As Integer

        Dim cwsline As cWSLine
        Dim strLine As String
        strLine = ""
        cwsline = New cWSLine
        ' The stage goes in as the water-surface elevation. GetWSPlotLines fills the object with
        ' segments, and GetLinePoint items 1 to 4 are read as start x, start y, end x and end y.
        cwsline.WSElev = mcBackWaterComps.BW_ValleyStage(1)
        mcBridgeRiverValley.VXSection.GetWSPlotLines(cwsline)
        Dim XPoint As Single
        Dim YPoint As Single
        Dim Xpoint2 As Single
        Dim YPoint2 As Single
        ' Segment ends use the same elevation-to-depth mapping as the ground line. With no
        ' segments, both this loop and the label are skipped.
        For i = 1 To cwsline.NumberOfLines
            XPoint = (cwsline.GetLinePoint(i, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YPoint = (cwsline.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            Xpoint2 = (cwsline.GetLinePoint(i, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YPoint2 = (cwsline.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(ALine, XPoint, mHeight - YPoint, Xpoint2, mHeight - YPoint2)
        Next i
        'label the line denoting the stage at the valley
        If cwsline.NumberOfLines > 0 Then
            i = 1
            strLine = "Stage at Valley"
            XPoint = ((cwsline.GetLinePoint(i, 1) + cwsline.GetLinePoint(i, 3)) / 2 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YPoint = (cwsline.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            TextX = XPoint - ev.Graphics.MeasureString(strLine, printFont).Width / 2
            ' Subtracting the text height puts the bottom of the label on the line.
            TextY = mHeight - YPoint - ev.Graphics.MeasureString(strLine, printFont).Height
            ev.Graphics.DrawString(strLine, _
               printFont, Brushes.Black, TextX, TextY)
        End If

    End Sub

    ''' <summary>
    ''' Draws the valley ground line and the x and y grid. It adds station labels, elevation labels
    ''' on the left, depth labels on the right and the three axis titles on the page. It then
    ''' records where a title line may start.
    ''' </summary>
    Public Sub PrintValleyXSec(ByVal xdata As cXSectionData, ByVal ev As System.Drawing.Printing.PrintPageEventArgs) '!!

        'xdata - the cross-sectional bathymetry data for the valley X-section

        'print the cross-sectional bathymetry data stored in the channelchannel x-section object xdata
        Dim APen As Pen
        Dim ALine As Pen
        APen = New Pen(Color.Black, 1)
        ALine = New Pen(Color.Black, 2)

        mNumSegments = xdata.NumDataPoints - 1
        Dim TextX As Single
        Dim TextY As Single
        Dim autosize As Single
        Dim zeroWidth As Single
        Dim i As Integer

        Dim strLine As String
        strLine = ""
        Dim xLabel As String
        Dim YLabel As String
        Dim XPoint As Single
        Dim YPoint As Single
        Dim Xpoint2 As Single
        Dim YPoint2 As Single
        Dim SectionPen As New Pen(Color.Red, 2)
        ' Points are read with 1-based indices; each pass joins point i to point i+1.
        For i = 1 To mNumSegments - 1
            XPoint = (xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YPoint = (xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            Xpoint2 = (xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YPoint2 = (xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(SectionPen, XPoint, mHeight - YPoint, Xpoint2, mHeight - YPoint2) 'draw the section
        Next i
        SectionPen.Dispose()

        Dim XIncrement As Single
        Dim XDatIncrement As Single
        Dim DX As Single
        ' Grid spacing in Graphics units and in feet; both run from the plot minimum, so
        ' lNumXGridLines + 1 labels and lines cover the range end to end.
        XIncrement = (mXP(10) - mXP(0)) / lNumXGridLines
        XDatIncrement = (mXDatMax - mXDatMin) / lNumXGridLines
        ' Starting one step before the left edge lets the first pass land exactly on mXP(0) and
        ' mXDatMin.
        XPoint = mXP(0) - XIncrement
        autosize = ev.Graphics.MeasureString("0", printFont).Height
        ' Labels hang below the axis: the top of each is half a text line under mYP(0).
        YPoint = mYP(0) - 0.5 * autosize
        DX = mXDatMin - XDatIncrement

        For i = 0 To lNumXGridLines
            XPoint = XPoint + XIncrement
            DX = DX + XDatIncrement

            ' Arguments are the label digits, leading zero kept, no parentheses for negatives and
            ' digit grouping on; with zero digits, 1200 prints as 1,200.
            xLabel = FormatNumber(DX, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)

            TextX = XPoint - ev.Graphics.MeasureString(xLabel, printFont).Width / 2
            TextY = mHeight - YPoint
            ev.Graphics.DrawString(xLabel, _
                     printFont, Brushes.Black, TextX, TextY)
        Next i
        XPoint = mXP(0) - XIncrement
        ' Vertical grid lines start 0.4 of a text line below the axis as tick marks and run up to
        ' the top edge.
        YPoint = mYP(0) - 0.5 * autosize + 0.1 * autosize
        For i = 0 To lNumXGridLines
            XPoint = XPoint + XIncrement
            ev.Graphics.DrawLine(APen, XPoint, mHeight - YPoint, XPoint, mHeight - mYP(10))
        Next
        ev.Graphics.DrawLine(APen, XPoint, mHeight - YPoint, XPoint, mHeight - mYP(10))

        Dim YIncrement As Single
        Dim YDatIncrement As Single
        Dim VDY As Single
        ' Same scheme for y: lNumYGridLines + 1 horizontal positions from mYP(0) to mYP(10).
        YIncrement = (mYP(10) - mYP(0)) / lNumYGridLines
        YDatIncrement = (mYDatMax - mYDatMin) / lNumYGridLines
        YPoint = mYP(0) - YIncrement
        zeroWidth = ev.Graphics.MeasureString("0", printFont).Width
        XPoint = mXP(0)
        ' Left labels are elevations with two decimals. For lowest ground 975.4, adding
        ' dLowValleyElev back turns depths 0, 5 and 10 into 975.40, 980.40 and 985.40.
        VDY = mYDatMin + dLowValleyElev - YDatIncrement
        For i = 0 To lNumYGridLines
            VDY = VDY + YDatIncrement
            YLabel = FormatNumber(VDY, 2, TriState.True, TriState.False, TriState.True)
            YPoint = YPoint + YIncrement
            ' Right-aligned one zero-width left of the axis and vertically centered on the grid
            ' line.
            TextX = XPoint - ev.Graphics.MeasureString(YLabel, printFont).Width - zeroWidth
            autosize = ev.Graphics.MeasureString(YLabel, printFont).Height
            TextY = mHeight - (YPoint + autosize / 2)
            ev.Graphics.DrawString(YLabel, _
            printFont, Brushes.Black, TextX, TextY)
        Next i
        YPoint = mYP(0) - YIncrement
        XPoint = mXP(10) + ev.Graphics.MeasureString("0", printFont).Width
        ' Right labels are depths above the lowest ground, using the label digits from
        ' SetPlottingRange and starting one zero-width right of the plot area.
        VDY = mYDatMin - YDatIncrement
        For i = 0 To lNumYGridLines
            VDY = VDY + YDatIncrement
            YLabel = FormatNumber(VDY, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            YPoint = YPoint + YIncrement
            TextX = XPoint
            TextY = mHeight - (YPoint + ev.Graphics.MeasureString(YLabel, printFont).Height / 2)
            ev.Graphics.DrawString(YLabel, _
            printFont, Brushes.Black, TextX, TextY)
        Next i
        zeroWidth = ev.Graphics.MeasureString("0", printFont).Width
        ' Horizontal grid lines overhang each side by 0.8 of a zero-width, reaching toward the
        ' labels.
        XPoint = mXP(0) - 0.8 * zeroWidth
        Xpoint2 = mXP(10) + 0.8 * zeroWidth
        YPoint = mYP(0) - YIncrement
        For i = 0 To lNumYGridLines
            YPoint = YPoint + YIncrement

            ev.Graphics.DrawLine(APen, XPoint, mHeight - YPoint, Xpoint2, mHeight - YPoint)
        Next
        autosize = ev.Graphics.MeasureString("S", printFont).Width
        'add X-axis Label
        xLabel = "Valley Stationing (ft)"
        XPoint = (mXP(10) + mXP(0)) / 2 - ev.Graphics.MeasureString(xLabel, printFont).Width / 2
        ' Measured up from the page bottom: one S-width inside the bottom margin.
        YPoint = ev.PageBounds.Height - ev.MarginBounds.Bottom + 1 * autosize
        TextX = XPoint
        TextY = mHeight - YPoint
        ev.Graphics.DrawString(xLabel, _
        printFont, Brushes.Blue, TextX, TextY)
        'add y-axis label
        YLabel = "Depth (ft)"
        ' The depth title is right-aligned to the page's right margin, two text lines above the
        ' plot area; the elevation title mirrors it at the left margin.
        XPoint = ev.MarginBounds.Right - ev.Graphics.MeasureString(YLabel, printFont).Width
        autosize = ev.Graphics.MeasureString(YLabel, printFont).Height
        YPoint = mYP(10) + 2 * autosize
        TextX = XPoint
        TextY = mHeight - YPoint
        ev.Graphics.DrawString(YLabel, _
        printFont, Brushes.Blue, TextX, TextY)
        'add Elevation label
        YLabel = "Elevation at Valley (ft)"
        XPoint = ev.MarginBounds.Left
        YPoint = mYP(10) + 2 * ev.Graphics.MeasureString(YLabel, printFont).Height
        TextX = XPoint
        TextY = mHeight - YPoint
        ev.Graphics.DrawString(YLabel, _
        printFont, Brushes.Blue, TextX, TextY)
        ' GenericTypographic measures without the usual padding, so the recorded start sits right
        ' at the end of the elevation title.
        mfTitleStartX = XPoint + ev.Graphics.MeasureString(YLabel, printFont, 10000, StringFormat.GenericTypographic).Width
        mfTitleStartY = mHeight - YPoint

    End Sub

    ''' <summary>
    ''' Sets the side margins of the printed plot area from label widths. The left margin comes from
    ''' the last elevation label with two zeros before it and one after. The right margin comes from
    ''' the last depth label with one zero before it and two after.
    ''' </summary>
    Public Sub FindPrintMarginsFromValleyData(ByVal ev As System.Drawing.Printing.PrintPageEventArgs) '!!
        'find the appropriate inner margins that should be allowed for due to the numeric characters
        Dim strLine As String
        Dim temp As Single
        strLine = ""
        temp = 0
        Dim i As Integer
        Dim YDIncrement As Single
        Dim YD As Single
        YDIncrement = (mYDatMax - mYDatMin) / lNumYGridLines
        YD = mYDatMin + dLowValleyElev - YDIncrement
        ' Only the final label, at the top of the range, survives the loop and is measured. For
        ' range 0 to 25 and lowest ground 975.4 it is 1,000.40, measured as 001,000.400.
        For i = 0 To lNumYGridLines
            YD = YD + YDIncrement
            strLine = FormatNumber(YD, 2, TriState.True, TriState.False, TriState.True)
        Next i
        strLine = "00" & strLine & "0"
        temp = ev.Graphics.MeasureString(strLine, printFont).Width
        mXLeftMargin = temp
        YD = mYDatMin - YDIncrement
        For i = 0 To lNumYGridLines
            YD = YD + YDIncrement
            strLine = FormatNumber(YD, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next i
        ' For a top depth label of 25 with zero digits, the measured text is 02500.
        temp = ev.Graphics.MeasureString("0" & strLine & "00", printFont).Width
        mXRightMargin = temp
    End Sub
#Region "PlotTheData"
    ''' <summary>
    ''' Screen driver that draws the whole plot into PicBox. It repeats the print path's range and
    ''' scale steps but uses the panel size, the panel font and a 3.6-line bottom margin. All the
    ''' helpers it calls share g.
    ''' </summary>
    Public Sub PlotTheData()
        ' g must exist before FindPlotMarginsFromValleyData, which measures labels with it, and is
        ' disposed at the end of this method.
        g = PicBox.CreateGraphics

        Dim ALine As Pen
        Dim ValleySectionPen As Pen
        Dim WSLine As Pen
        Dim BSectionPen As Pen
        Dim CutSectionPen As Pen
        Dim LeveePen As Pen
        Dim APen As Pen

        ALine = New Pen(Color.Black, 1)
        ValleySectionPen = New Pen(Color.Red, 2)
        WSLine = New Pen(Color.LawnGreen, 2)
        BSectionPen = New Pen(Color.Red, 1)
        CutSectionPen = New Pen(Color.Blue, 1)
        LeveePen = New Pen(Color.Black, 2)
        'Set up the axis then plot the valley data
        ReDim mXP(10)
        ReDim mYP(10)

        mdValleyToRiverOffset = 0 'river cross-section data has been adjusted for
        'distance from valley to river and the elevation difference between the ground
        'at the valley and the river. This offset data has already been factored into the cross-section data.

        'x-data min and max values
        SetPlottingRange(mcBridgeRiverValley.VXSection.Xmin(), mcBridgeRiverValley.VXSection.Xmax(), dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax
        'y-data min and max values
        mYDatMin = mcBridgeRiverValley.VXSection.Ymin()
        mYDatMax = mcBridgeRiverValley.VXSection.Ymax()
        If mcBackWaterComps.BW_ValleyStage(1) > mYDatMax Then
            mYDatMax = mcBackWaterComps.BW_ValleyStage(1) + 1
        End If
        dLowValleyElev = mYDatMin

        dDmin = 0
        dDMax = mYDatMax - mYDatMin
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits) 'Auto scale the y-axis data
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax

        ' The panel size becomes the flip base and the right limit; plot edges are measured from
        ' the panel edges, with no outer page margin.
        mWidth = PicBox.Width
        mHeight = PicBox.Height

        FindPlotMarginsFromValleyData()
        Dim height As Single
        height = g.MeasureString("Q", PicBox.Font).Height
        ' 3.6 text lines below the plot area for the station labels and the axis title, one line
        ' more than on paper.
        mYBottomMargin = 3.6 * height
        mYTopMargin = 3 * height
        mXP(0) = mXLeftMargin
        mXP(10) = mWidth - mXRightMargin
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin
        ' Same mapping as on paper: plot-area size divided by the data span gives units per foot
        ' on each axis.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        ' PlotValleyXSec must run before PlotWSLines, because it sets the title start that
        ' PlotWSLines uses.
        PlotValleyXSec(mcBridgeRiverValley.VXSection)

        If mbPlotWSLine Then
            PlotWSLines()
        End If
        PlotValley_b_Data()

        ' Once g is disposed here, the Plot helpers cannot be called on their own.
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Screen counterpart of PrintValley_b_Data; it draws the same b-lines, circles and flow labels
    ''' with g and the panel font.
    ''' </summary>
    Public Sub PlotValley_b_Data()
        'show the valley-stage, the valley b-dimensions,flows Qa, Qb, and Qc
        'along with the condition of the drawn valley-b's.
        Dim APen As Pen
        Dim ACircleSmall As Pen
        APen = New Pen(Color.Black, 2)

        Dim CircleDiameter As Single
        If (mYP(10) - mYP(0)) < (mXP(10) - mXP(0)) Then
            CircleDiameter = (mYP(10) - mYP(0)) / 100 'circle diameter as used by the plotting pen
        Else
            CircleDiameter = (mXP(10) - mXP(0)) / 100 'circle diameter as used by the plotting pen
        End If

        Dim TextX As Single
        Dim TextY As Single
        'find the valley b dimensions and print them 
        'find the valley b points (left and right)
        Dim strLine As String
        Dim XDat As Single
        Dim YDat As Single
        Dim XPoint As Single
        Dim YPoint As Single
        Dim x0 As Single
        Dim y0 As Single
        Dim CircleWidth As Single
        Dim CircleHeight As Single

        XDat = mcBackWaterComps.BW_ValleyBLeftStation(1)
        YDat = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBackWaterComps.BW_ValleyBLeftStation(1))
        x0 = mcBackWaterComps.BW_ValleyBLeftStation(1)
        y0 = mYDatMax
        XPoint = (XDat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        YPoint = (YDat - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

        x0 = (x0 - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y0 = (y0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
        g.DrawLine(APen, XPoint, mHeight - YPoint, x0, mHeight - y0)
        'draw a circle to identify the b-location point
        ACircleSmall = New Pen(Color.Black, 1)
        CircleWidth = 2 * CircleDiameter
        CircleHeight = 2 * CircleDiameter
        g.DrawArc(ACircleSmall, XPoint - CircleDiameter, mHeight - (YPoint + CircleDiameter), CircleWidth, _
            CircleHeight, 0, 360)
        strLine = ""
        strLine = "b-Left"
        TextX = XPoint - g.MeasureString(strLine, PicBox.Font).Width
        TextY = mHeight - (y0 - g.MeasureString(strLine, PicBox.Font).Height)
        g.DrawString(strLine, _
                   PicBox.Font, Brushes.Black, TextX, TextY)


        XDat = mcBackWaterComps.BW_ValleyBRightStation(1)
        YDat = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBackWaterComps.BW_ValleyBRightStation(1))
        x0 = mcBackWaterComps.BW_ValleyBRightStation(1)
        y0 = mYDatMax
        XPoint = (XDat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        YPoint = (YDat - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

        x0 = (x0 - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y0 = (y0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
        g.DrawLine(APen, XPoint, mHeight - YPoint, x0, mHeight - y0)
        'draw a circle to identify the b-location point
        CircleWidth = 2 * CircleDiameter
        CircleHeight = 2 * CircleDiameter
        g.DrawArc(ACircleSmall, XPoint - CircleDiameter, mHeight - (YPoint + CircleDiameter), CircleWidth, _
            CircleHeight, 0, 360)
        strLine = ""
        strLine = "b-Right"
        TextX = XPoint
        TextY = mHeight - (y0 - g.MeasureString(strLine, PicBox.Font).Height)
        g.DrawString(strLine, _
                   PicBox.Font, Brushes.Black, TextX, TextY)
        'label the flows Qa, Qb, and Qc
        'Qa
        XDat = (mXDatMin + mcBackWaterComps.BW_ValleyBLeftStation(1)) / 2
        y0 = mYDatMax
        XPoint = (XDat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        YPoint = (y0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
        strLine = "Qa="
        strLine = strLine & FormatNumber(mcBackWaterComps.BW_Qa(1), 0)
        TextX = XPoint - g.MeasureString(strLine, PicBox.Font).Width / 2
        TextY = mHeight - (YPoint - 2 * g.MeasureString(strLine, PicBox.Font).Height)
        g.DrawString(strLine, _
                   PicBox.Font, Brushes.Black, TextX, TextY)

        'Qb
        XDat = (mcBackWaterComps.BW_ValleyBRightStation(1) + mcBackWaterComps.BW_ValleyBLeftStation(1)) / 2
        y0 = mYDatMax
        XPoint = (XDat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        YPoint = (y0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
        strLine = "Qb="
        strLine = strLine & FormatNumber(mcBackWaterComps.BW_Qb(1), 0)
        TextX = XPoint - g.MeasureString(strLine, PicBox.Font).Width / 2
        TextY = mHeight - (YPoint - 2 * g.MeasureString(strLine, PicBox.Font).Height)
        g.DrawString(strLine, _
                   PicBox.Font, Brushes.Black, TextX, TextY)
        'Qc
        XDat = (mcBackWaterComps.BW_ValleyBRightStation(1) + mXDatMax) / 2
        y0 = mYDatMax
        XPoint = (XDat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        YPoint = (y0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
        strLine = "Qc="
        strLine = strLine & FormatNumber(mcBackWaterComps.BW_Qc(1), 0)
        TextX = XPoint - g.MeasureString(strLine, PicBox.Font).Width / 2
        TextY = mHeight - (YPoint - 2 * g.MeasureString(strLine, PicBox.Font).Height)
        g.DrawString(strLine, _
                   PicBox.Font, Brushes.Black, TextX, TextY)
    End Sub

    ''' <summary>
    ''' Screen counterpart of PrintWSLines. It also writes the backwater summary line, so on screen
    ''' that line appears only when mbPlotWSLine is True.
    ''' </summary>
    Public Sub PlotWSLines()

        'plot the lines that denote the flow in the river channel and the valley flood plain at the stage
        Dim APen As Pen
        APen = New Pen(Color.Red, 1.5)
        Dim ALine As Pen
        ALine = New Pen(Color.Blue, 2)

        Dim TextX As Single
        Dim TextY As Single
        Dim i As Integer

        Dim cwsline As cWSLine
        Dim strLine As String
        strLine = ""
        cwsline = New cWSLine
        cwsline.WSElev = mcBackWaterComps.BW_ValleyStage(1)
        mcBridgeRiverValley.VXSection.GetWSPlotLines(cwsline)
        Dim XPoint As Single
        Dim YPoint As Single
        Dim Xpoint2 As Single
        Dim YPoint2 As Single
        For i = 1 To cwsline.NumberOfLines
            XPoint = (cwsline.GetLinePoint(i, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YPoint = (cwsline.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            Xpoint2 = (cwsline.GetLinePoint(i, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YPoint2 = (cwsline.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(ALine, XPoint, mHeight - YPoint, Xpoint2, mHeight - YPoint2)
        Next i
        'label the line denoting the stage at the valley
        If cwsline.NumberOfLines > 0 Then
            i = 1
            strLine = "Stage at Valley"
            XPoint = ((cwsline.GetLinePoint(i, 1) + cwsline.GetLinePoint(i, 3)) / 2 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YPoint = (cwsline.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            TextX = XPoint - g.MeasureString(strLine, PicBox.Font).Width / 2
            TextY = mHeight - YPoint - g.MeasureString(strLine, PicBox.Font).Height
            g.DrawString(strLine, _
               PicBox.Font, Brushes.Black, TextX, TextY)
        End If

        'add labels to the title
        'RP(years)=10, Q(cfs)=160,000, h*(ft)=3.5, Valley Stage(ft)=990.87, Qa(cfs)=35,460, Qb(cfs)=122,450, Qc(cfs)=2,090, M=4.05, Kb=0.52
        strLine = "RP(years)=" & mcBackWaterComps.BW_RP(1)
        strLine = strLine & ", Q(cfs)=" & FormatNumber(mcBackWaterComps.BW_Q(1), 0)
        strLine = strLine & ", h*(ft)=" & FormatNumber(mcBackWaterComps.BW_Hbw(1), 2)
        strLine = strLine & ", Valley Stage(ft)=" & FormatNumber(mcBackWaterComps.BW_ValleyStage(1), 2)
        strLine = strLine & ", Qa(cfs)=" & FormatNumber(mcBackWaterComps.BW_Qa(1), 0)
        strLine = strLine & ", Qb(cfs)=" & FormatNumber(mcBackWaterComps.BW_Qb(1), 0)
        strLine = strLine & ", Qc(cfs)=" & FormatNumber(mcBackWaterComps.BW_Qc(1), 0)
        strLine = strLine & ", M=" & FormatNumber(mcBackWaterComps.BW_M(1), 3)
        strLine = strLine & ", Kb=" & FormatNumber(mcBackWaterComps.BW_Kb(1), 3)

        ' Placed half a zero-width right of the Elevation at Valley title, on the same line, using
        ' the position PlotValleyXSec recorded.
        TextX = mfTitleStartX + g.MeasureString("0", PicBox.Font).Width / 2
        TextY = mfTitleStartY

        g.DrawString(strLine, PicBox.Font, Brushes.Black, TextX, TextY)

    End Sub

    ''' <summary>
    ''' Screen counterpart of PrintValleyXSec; it places the axis titles from the panel edges rather
    ''' than from page margins.
    ''' </summary>
    Public Sub PlotValleyXSec(ByVal xdata As cXSectionData)

        'xdata - the cross-sectional bathymetry data for the valley X-section

        'print the cross-sectional bathymetry data stored in the channelchannel x-section object xdata
        Dim APen As Pen
        Dim ALine As Pen
        Dim WSLine As Pen
        APen = New Pen(Color.Black, 1)
        ALine = New Pen(Color.Red, 2)
        WSLine = New Pen(Color.LawnGreen, 2)

        mNumSegments = xdata.NumDataPoints - 1
        Dim TextX As Single
        Dim TextY As Single
        Dim autosize As Single
        Dim zeroWidth As Single
        Dim i As Integer

        Dim strLine As String
        strLine = ""
        Dim xLabel As String
        Dim YLabel As String
        Dim XPoint As Single
        Dim YPoint As Single
        Dim Xpoint2 As Single
        Dim YPoint2 As Single
        ' Each pass joins point i to point i+1 in red, using the same elevation-to-depth mapping
        ' as the print path.
        For i = 1 To mNumSegments - 1
            XPoint = (xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YPoint = (xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            Xpoint2 = (xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            YPoint2 = (xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(ALine, XPoint, mHeight - YPoint, Xpoint2, mHeight - YPoint2) 'draw the section
        Next i

        Dim XIncrement As Single
        Dim XDatIncrement As Single
        Dim DX As Single
        XIncrement = (mXP(10) - mXP(0)) / lNumXGridLines
        XDatIncrement = (mXDatMax - mXDatMin) / lNumXGridLines
        XPoint = mXP(0) - XIncrement
        autosize = g.MeasureString("0", PicBox.Font).Height
        YPoint = mYP(0) - 0.5 * autosize
        DX = mXDatMin - XDatIncrement

        For i = 0 To lNumXGridLines
            XPoint = XPoint + XIncrement
            DX = DX + XDatIncrement

            xLabel = FormatNumber(DX, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)

            TextX = XPoint - g.MeasureString(xLabel, PicBox.Font).Width / 2
            TextY = mHeight - YPoint
            g.DrawString(xLabel, _
                     PicBox.Font, Brushes.Black, TextX, TextY)
        Next i
        XPoint = mXP(0) - XIncrement
        YPoint = mYP(0) - 0.5 * autosize + 0.1 * autosize
        For i = 0 To lNumXGridLines
            XPoint = XPoint + XIncrement
            g.DrawLine(APen, XPoint, mHeight - YPoint, XPoint, mHeight - mYP(10))
        Next
        g.DrawLine(APen, XPoint, mHeight - YPoint, XPoint, mHeight - mYP(10))

        Dim YIncrement As Single
        Dim YDatIncrement As Single
        Dim VDY As Single
        YIncrement = (mYP(10) - mYP(0)) / lNumYGridLines
        YDatIncrement = (mYDatMax - mYDatMin) / lNumYGridLines
        YPoint = mYP(0) - YIncrement
        zeroWidth = g.MeasureString("0", PicBox.Font).Width
        XPoint = mXP(0)
        VDY = mYDatMin + dLowValleyElev - YDatIncrement
        For i = 0 To lNumYGridLines
            VDY = VDY + YDatIncrement
            YLabel = FormatNumber(VDY, 2, TriState.True, TriState.False, TriState.True)
            YPoint = YPoint + YIncrement
            TextX = XPoint - g.MeasureString(YLabel, PicBox.Font).Width - zeroWidth
            autosize = g.MeasureString(YLabel, PicBox.Font).Height
            TextY = mHeight - (YPoint + autosize / 2)
            g.DrawString(YLabel, _
            PicBox.Font, Brushes.Black, TextX, TextY)
        Next i
        YPoint = mYP(0) - YIncrement
        XPoint = mXP(10) + g.MeasureString("0", PicBox.Font).Width
        VDY = mYDatMin - YDatIncrement
        For i = 0 To lNumYGridLines
            VDY = VDY + YDatIncrement
            YLabel = FormatNumber(VDY, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            YPoint = YPoint + YIncrement
            TextX = XPoint
            TextY = mHeight - (YPoint + g.MeasureString(YLabel, PicBox.Font).Height / 2)
            g.DrawString(YLabel, _
            PicBox.Font, Brushes.Black, TextX, TextY)
        Next i
        zeroWidth = g.MeasureString("0", PicBox.Font).Width
        XPoint = mXP(0) - 0.8 * zeroWidth
        Xpoint2 = mXP(10) + 0.8 * zeroWidth
        YPoint = mYP(0) - YIncrement
        For i = 0 To lNumYGridLines
            YPoint = YPoint + YIncrement

            g.DrawLine(APen, XPoint, mHeight - YPoint, Xpoint2, mHeight - YPoint)
        Next
        autosize = g.MeasureString("S", PicBox.Font).Width
        'add X-axis Label
        xLabel = "Valley Stationing (ft)"
        XPoint = (mXP(10) + mXP(0)) / 2 - g.MeasureString(xLabel, PicBox.Font).Width / 2
        ' Places the title two S-widths above the panel bottom.
        YPoint = 2 * autosize
        TextX = XPoint
        TextY = mHeight - YPoint
        g.DrawString(xLabel, _
        PicBox.Font, Brushes.Blue, TextX, TextY)
        'add y-axis label
        YLabel = "Depth (ft)"
        ' Kept two zero-widths in from the panel's right edge and two text lines above the plot
        ' area.
        XPoint = mWidth - g.MeasureString(YLabel, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        autosize = g.MeasureString(YLabel, PicBox.Font).Height
        YPoint = mYP(10) + 2 * autosize
        TextX = XPoint
        TextY = mHeight - YPoint
        g.DrawString(YLabel, _
        PicBox.Font, Brushes.Blue, TextX, TextY)
        'add Elevation label
        YLabel = "Elevation at Valley (ft)"
        ' The elevation title starts two zero-widths from the left edge; its end becomes the start
        ' of the summary line.
        XPoint = g.MeasureString("00", PicBox.Font).Width
        YPoint = mYP(10) + 2 * g.MeasureString(YLabel, PicBox.Font).Height
        TextX = XPoint
        TextY = mHeight - YPoint
        g.DrawString(YLabel, _
        PicBox.Font, Brushes.Blue, TextX, TextY)
        mfTitleStartX = XPoint + g.MeasureString(YLabel, PicBox.Font, 10000, StringFormat.GenericTypographic).Width
        mfTitleStartY = mHeight - YPoint

    End Sub

    ''' <summary>
    ''' Screen counterpart of FindPrintMarginsFromValleyData, measuring with g and the panel font.
    ''' It must run after g is created and the y range is set.
    ''' </summary>
    Public Sub FindPlotMarginsFromValleyData()
        'find the appropriate inner margins that should be allowed for due to the numeric characters
        Dim YLabel As String
        Dim temp As Single
        YLabel = ""
        temp = 0
        Dim i As Integer
        Dim YDIncrement As Single
        Dim YD As Single
        YDIncrement = (mYDatMax - mYDatMin) / lNumYGridLines
        YD = mYDatMin + dLowValleyElev - YDIncrement
        ' Only the top label survives this loop; padded with two zeros before and one after, its
        ' width becomes the left margin.
        For i = 0 To lNumYGridLines
            YD = YD + YDIncrement
            YLabel = FormatNumber(YD, 2, TriState.True, TriState.False, TriState.True)
        Next i
        YLabel = "00" & YLabel & "0"
        temp = g.MeasureString(YLabel, PicBox.Font).Width
        mXLeftMargin = temp
        YD = mYDatMin - YDIncrement
        For i = 0 To lNumYGridLines
            YD = YD + YDIncrement
            YLabel = FormatNumber(YD, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next i
        temp = g.MeasureString("0" & YLabel & "00", PicBox.Font).Width
        mXRightMargin = temp
    End Sub
#End Region
End Module
