' Draws a cross-section plot of a river valley and a bridge opening with piers, water-surface
' lines and backwater flow labels. It can draw onto a Windows Forms panel or onto a landscape
' printed page. PlotTheData (screen) and pd_PrintPage (print) each build the same world extent
' from the valley section, the bridge section and the first backwater result. Each turns that
' extent into a depth range measured from the bridge section's lowest point, sizes the margins,
' and stores a linear world-to-device mapping in module fields. The drawing routines called
' afterwards read only those shared fields, so they give meaningful output only after one of the
' two entry points has set them. Vertical device values are computed upward from the bottom and
' flipped with mHeight minus the value when drawn.
Imports System.Drawing.Printing
Module modBridgeValleyBackwaterPlot

    ''' <summary>
    ''' Panel that receives the screen plot. Its Font is used for axis and annotation text on both
    ''' paths, so it must be assigned even before printing.
    ''' </summary>
    Public PicBox As System.Windows.Forms.Panel
    ''' <summary>
    ''' Created at the start of PlotTheData and disposed at its end. The Plot* routines draw through
    ''' it, so they only work while PlotTheData is running.
    ''' </summary>
    Private g As System.Drawing.Graphics
    ''' <summary>
    ''' Reassigned in pd_PrintPage, first to the bold title font and then to the 9 point body font
    ''' that sizes the print margins.
    ''' </summary>
    Private printFont As System.Drawing.Font

    ''' <summary>
    ''' Device-unit gaps added below and above the plot box, set as multiples of a text height. The
    ''' left and right values come from the widest-label sizing routines.
    ''' </summary>
    Private mYBottomMargin As Single
    Private mYTopMargin As Single
    Private mXLeftMargin As Single
    Private mXRightMargin As Single
    Private mLeftAxisShift As Single
    Private mRightAxisShift As Single
    Private mTopBorderShift As Single
    ''' <summary>
    ''' mWidth is set only from the panel. mHeight is the panel height or the page height, and every
    ''' drawn y is mHeight minus an upward device value.
    ''' </summary>
    Private mWidth As Single
    Private mHeight As Single
    ''' <summary>
    ''' Only elements 0 and 10 are used. They are the left/right edges (mXP) and bottom/top edges
    ''' (mYP) of the plot box in device units, with y measured up from the bottom of the drawing
    ''' surface.
    ''' </summary>
    Private mXP() As Single
    Private mYP() As Single
    ''' <summary>
    ''' These first hold the raw data extent and are then replaced by the plotting range. After
    ''' setup, mYDatMin and mYDatMax are depths relative to dLowValleyElev, not elevations.
    ''' </summary>
    Private mXDatMin As Single
    Private mXDatMax As Single
    Private mYDatMax As Single
    Private mYDatMin As Single
    ''' <summary>
    ''' Set by each cross-section routine to NumDataPoints - 1 before its segment loop.
    ''' </summary>
    Private mNumSegments As Integer
    ''' <summary>
    ''' Device units per world unit on each axis. For example, a 600-unit-wide box over stations 0
    ''' to 300 gives 2, so station 150 lands at mXP(0) + 300.
    ''' </summary>
    Private mXTwipsPerUnit As Single
    Private mYTwipsPerUnit As Single
    Private mMannNX() As Single
    Private mMannNY() As Single
    Private mMannNLabel() As String
    Private mMannNHBarShift As Single
    Private mMannNVTopShift As Single
    Private mMannNVBottomShift As Single
    Private mOBShift As Single
    ''' <summary>
    ''' Source of the valley section, bridge section, station adjustment and elevation offsets. It
    ''' must be assigned before either entry point runs.
    ''' </summary>
    Public mcBridgeRiverValley As cBridgeRiverValley
    ''' <summary>
    ''' Sum of ElevOffSet and DatumAdjustment. It is added to every valley elevation so the valley
    ''' shares the bridge section's vertical reference before conversion to depth.
    ''' </summary>
    Private mdValleyToRiverOffset As Double
    Public mbPlotWSLine As Boolean
    ''' <summary>
    ''' Point just right of the "Elevation at Bridge" title, set by the bridge routine. PlotWSLines
    ''' reads it for the summary line, so the bridge must be drawn first.
    ''' </summary>
    Private mfTitleStartX As Single
    Private mfTitleStartY As Single
    ''' <summary>
    ''' Backwater results. Only element 1 of each BW_ array is read by this module.
    ''' </summary>
    Public mcBackWaterComps As cBackWater
    Private mbPrint As Boolean

    ''' <summary>
    ''' Working values shared by both entry points: plotting ranges, grid-line counts and label
    ''' digit counts returned by SetPlottingRange; dLowValleyElev, which is depth zero; and
    ''' dDmin/dDMax, the depth extent handed to SetPlottingRange.
    ''' </summary>
    Dim myaxisxleft As Single
    Dim dXPlotMin As Double
    Dim dXPlotMax As Double
    Dim lNumXGridLines As Integer
    Dim lNumXLabelDigits As Integer
    Dim dLowValleyElev As Double
    Dim dYPlotMin As Double
    Dim dYPlotMax As Double
    Dim lNumYGridLines As Integer
    Dim lNumYLabelDigits As Integer
    Dim dDmin As Double
    Dim dDMax As Double
    ''' <summary>
    ''' Builds a landscape PrintDocument for the printer named by SelectedPrinter, with pd_PrintPage
    ''' doing all the drawing. It then either shows it in a modal preview dialog or prints it
    ''' directly. Any exception is reported in a message box and not rethrown.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Dim ppv As PrintPreviewDialog
        Try
            Dim pd As New PrintDocument
            pd.PrinterSettings.PrinterName = SelectedPrinter
            ' The handler runs once per page. It never sets HasMorePages, so the document is a
            ' single page.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pd.DefaultPageSettings.Landscape = True
            If DoPreview = True Then
                ppv = New PrintPreviewDialog
                ppv.Document = pd
                ppv.ShowDialog()
                ppv.Dispose()
            Else
                pd.Print()
            End If
            pd.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Draws a printed page: a bold title, the site ID, and a one-line result summary at the top,
    ''' then the same plot as the screen path. The plot box is fitted between the page margins and
    ''' below the header text. It repeats the extent and mapping setup of PlotTheData but takes its
    ''' sizes from the page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim topmargin As Single = ev.MarginBounds.Top
        Dim leftMargin As Single = ev.MarginBounds.Left
        ' dh is the running vertical text cursor. It starts halfway down the top margin and moves
        ' down after each header line.
        Dim dh As Single = topmargin / 2
        Dim Gpen As System.Drawing.Pen
        Dim Rpen As System.Drawing.Pen
        Dim TextX0Pos As Single = 0
        Dim lineHeight As Single
        Dim lineWidth As Single
        Dim mystring As String

        Gpen = New Pen(Color.Black, 1)
        Rpen = New Pen(Color.Black, 2)
        TextX0Pos = 0 'This is in WORLD coords
        lineHeight = 0
        lineWidth = 0
        printFont = New Font("Times New Roman", 10, FontStyle.Bold)
        mystring = "BACKWATER: BRIDGE & VALLEY"
        lineHeight = ev.Graphics.MeasureString(mystring, printFont).Height
        ' The title width plus two zero widths sets where the site ID starts on the same line.
        lineWidth = ev.Graphics.MeasureString(mystring & "00", printFont).Width
        TextX0Pos = leftMargin
        ev.Graphics.DrawString(mystring, printFont, Brushes.Black, TextX0Pos, dh)

        printFont = New Font("Times New Roman", 9)
        mystring = SiteIDString()
        TextX0Pos = leftMargin + lineWidth
        ' Shifts the smaller site-ID text down so its bottom edge matches the bold title's bottom
        ' edge. For example, a title height of 16 and a site-ID height of 14 move dh down by 2.
        dh = dh + lineHeight - ev.Graphics.MeasureString(mystring, printFont).Height
        ev.Graphics.DrawString(mystring, printFont, Brushes.Black, TextX0Pos, dh)
        ' Each following header line is placed 1.1 bold-title heights below the previous one.
        dh = dh + 1.1 * lineHeight
        mystring = "RP(years)= " & mcBackWaterComps.BW_RP(1)
        mystring = mystring & ", Q(cfs)= " & FormatNumber(mcBackWaterComps.BW_Q(1), 0)
        mystring = mystring & ", h*(ft)= " & FormatNumber(mcBackWaterComps.BW_Hbw(1), 2)
        mystring = mystring & ", Freeboard(ft)= " & FormatNumber(mcBackWaterComps.BW_FreeBoard(1), 2)
        mystring = mystring & ", Valley Stage(ft)= " & FormatNumber(mcBackWaterComps.BW_ValleyStage(1), 2)
        mystring = mystring & ", Bridge Stage(ft)= " & FormatNumber(mcBackWaterComps.BW_BridgeStage(1), 2)
        TextX0Pos = leftMargin
        ev.Graphics.DrawString(mystring, printFont, Brushes.Black, TextX0Pos, dh)
        dh = dh + 1.1 * lineHeight
        ReDim mXP(10)
        ReDim mYP(10)

        ' Horizontal extent starts from the valley section. It widens to include the bridge
        ' section's ends after they pass through AdjustedX, so both sections share valley
        ' stationing.
        mdValleyToRiverOffset = mcBridgeRiverValley.ElevOffSet + mcBridgeRiverValley.DatumAdjustment
        mXDatMin = mcBridgeRiverValley.VXSection.Xmin
        mXDatMax = mcBridgeRiverValley.VXSection.Xmax
        mYDatMin = mcBridgeRiverValley.VXSection.Ymin + mdValleyToRiverOffset
        mYDatMax = mcBridgeRiverValley.VXSection.Ymax + mdValleyToRiverOffset

        Dim dAdjusted As Double
        dAdjusted = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmin)
        If dAdjusted < mXDatMin Then mXDatMin = dAdjusted

        dAdjusted = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmax)
        If dAdjusted > mXDatMax Then mXDatMax = dAdjusted

        ' SetPlottingRange returns the plotting range, grid-line count and label digit count. The
        ' returned range replaces the data extent, so grid lines start at its ends.
        SetPlottingRange(mXDatMin, mXDatMax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax

        ' Bridge elevations are compared without the offset because the bridge section is the
        ' vertical reference that valley elevations are shifted onto.
        If mcBridgeRiverValley.BXSection.Ymin < mYDatMin Then mYDatMin = mcBridgeRiverValley.BXSection.Ymin
        If mcBridgeRiverValley.BXSection.Ymax > mYDatMax Then mYDatMax = mcBridgeRiverValley.BXSection.Ymax

        ' When a water surface rises above the ground data, the top is raised to 1 ft above it so
        ' the line stays inside the box.
        If mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1) > mYDatMax Then
            mYDatMax = mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1) + 1.0#
        End If

        If mcBackWaterComps.BW_ValleyStage(1) + mdValleyToRiverOffset > mYDatMax Then
            mYDatMax = mcBackWaterComps.BW_ValleyStage(1) + mdValleyToRiverOffset + 1.0#
        End If


        ' Converts the elevation range to depth below the bridge low point. For example, a valley
        ' low of 100 after offset, a bridge low of 101 and a top of 110 give dDmin = -1 and dDMax
        ' = 9. A bridge low at or below the overall low gives dDmin = 0.
        If mcBridgeRiverValley.BXSection.Ymin > mYDatMin Then
            dDmin = mYDatMin - mcBridgeRiverValley.BXSection.Ymin
        Else
            dDmin = 0
        End If
        dDMax = mYDatMax - mcBridgeRiverValley.BXSection.Ymin
        dLowValleyElev = mcBridgeRiverValley.BXSection.Ymin
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax

        ' The page height is used to flip y, so device values measured upward from the page bottom
        ' map to normal top-down page coordinates.
        mHeight = ev.PageBounds.Height

        ' Margins must be measured after the y range and grid count are known and before mXP(0)
        ' and mXP(10) are set from them.
        FindPrintMarginsFromValleyData(ev) ' must get margins first

        ' Re-measured with the 9 point body font, so the vertical gaps scale with that font rather
        ' than the bold title.
        lineHeight = ev.Graphics.MeasureString("Q", printFont).Height
        mYBottomMargin = 2.6 * lineHeight
        mYTopMargin = 2 * lineHeight

        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        ' After flipping, the box bottom sits mYBottomMargin above MarginBounds.Bottom. The top
        ' sits mYTopMargin below the last header line at dh.
        mYP(0) = (ev.PageBounds.Height - ev.MarginBounds.Bottom) + mYBottomMargin
        mYP(10) = ev.PageBounds.Height - dh - mYTopMargin


        ' Pixels-per-unit scales. A range of zero width on either axis would divide by zero here.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        ' Draw order matters: the piers overlay the bridge ground line, and the annotations are
        ' drawn last so they sit on top.
        PrintValleyXSec(mcBridgeRiverValley.VXSection, ev)
        PrintBridgeXSec(mcBridgeRiverValley.BXSection, ev)
        PrintThePiers(mcBridgeRiverValley.BXSection, Piers, True, ev)
        If mbPlotWSLine = True Then
            PrintWSLines(ev)
        End If
        PrintValley_b_Data(ev)
    End Sub
    ''' <summary>
    ''' Marks the valley b-left and b-right stations on the printed page. Each gets a vertical line
    ''' from the ground up to the plot top, a ring at the ground point and a label. Qa, Qb and Qc
    ''' are written near the top of the three spans those stations split the plot into.
    ''' </summary>
    Public Sub PrintValley_b_Data(ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim mystring As String
        Dim ofs As Single
        Dim outlinepen As System.Drawing.Pen
        Dim EP As System.Drawing.Pen
        EP = New Pen(Color.Black, 2)

        ' The ring radius is 1% of the shorter plot-box side. For example, a box 500 high and 800
        ' wide gives ofs = 5 and a 10-unit circle.
        If mYP(10) - mYP(0) < mXP(10) - mXP(0) Then
            ofs = (mYP(10) - mYP(0)) / 100.0#
        Else
            ofs = (mXP(10) - mXP(0)) / 100.0#
        End If

        Dim x, y, Newx, Newy As Single
        x = mcBackWaterComps.BW_ValleyBLeftStation(1)
        ' Ground elevation comes from the valley section at the b-left station, so the valley
        ' offset is added before converting to depth.
        y = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBackWaterComps.BW_ValleyBLeftStation(1))

        Newx = mcBackWaterComps.BW_ValleyBLeftStation(1)
        Newy = mYDatMax

        Dim rLeft, rtop As Single
        Dim devx, devy As Single
        Dim x0, y0, x1, y1 As Single
        rLeft = (x - mXDatMin) * mXTwipsPerUnit + mXP(0)
        rtop = ((y + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)

        x0 = (Newx - mXDatMin) * mXTwipsPerUnit + mXP(0)
        ' mYDatMax is the top of the depth range, so the marker line ends at the plot box's top
        ' edge.
        y0 = ((Newy) - mYDatMin) * mYTwipsPerUnit + mYP(0)
        ev.Graphics.DrawLine(EP, rLeft, mHeight - rtop, x0, mHeight - y0)
        'circle around b-left
        outlinepen = New Pen(Color.Black, 1)
        ' The bounding square starts ofs left of and ofs above the ground point, so the 2*ofs
        ' circle is centred on it.
        devx = rLeft - ofs
        devy = rtop + ofs
        x1 = 2 * ofs
        y1 = 2 * ofs
        ev.Graphics.DrawArc(outlinepen, devx, mHeight - devy, x1, y1, 0, 360)

        ' label b-left
        mystring = ""
        mystring = "b-Left"
        ' The label is right-aligned to the marker line, with its top one text height below the
        ' box top.
        rLeft = rLeft - ev.Graphics.MeasureString(mystring, PicBox.Font).Width
        rtop = mHeight - (y0 - ev.Graphics.MeasureString(mystring, PicBox.Font).Height)
        ev.Graphics.DrawString(mystring, PicBox.Font, Brushes.Black, rLeft, rtop)

        'do b-right
        x = mcBackWaterComps.BW_ValleyBRightStation(1)
        y = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBackWaterComps.BW_ValleyBRightStation(1))

        Newx = mcBackWaterComps.BW_ValleyBRightStation(1)
        Newy = mYDatMax

        rLeft = (x - mXDatMin) * mXTwipsPerUnit + mXP(0)
        rtop = ((y + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)

        x0 = (Newx - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y0 = ((Newy) - mYDatMin) * mYTwipsPerUnit + mYP(0)
        ev.Graphics.DrawLine(EP, rLeft, mHeight - rtop, x0, mHeight - y0)
        'circle around b-right
        devx = rLeft - ofs
        devy = rtop + ofs
        x1 = 2 * ofs
        y1 = 2 * ofs
        ev.Graphics.DrawArc(outlinepen, devx, mHeight - devy, x1, y1, 0, 360)

        ' label b-right
        mystring = "b-Right"
        ' The b-Right label starts at its marker line, so the two labels sit on opposite sides of
        ' their lines.
        rLeft = rLeft
        rtop = mHeight - (y0 - ev.Graphics.MeasureString(mystring, PicBox.Font).Height)
        ev.Graphics.DrawString(mystring, PicBox.Font, Brushes.Black, rLeft, rtop)

        'do Qa
        x = (mXDatMin + mcBackWaterComps.BW_ValleyBLeftStation(1)) / 2.0#
        y = mYDatMax
        rLeft = (x - mXDatMin) * mXTwipsPerUnit + mXP(0)
        rtop = (y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        mystring = "Qa=" & FormatNumber(mcBackWaterComps.BW_Qa(1), 0)
        rLeft = rLeft - ev.Graphics.MeasureString(mystring, PicBox.Font).Width / 2.0#
        ' Places the flow label so its top is two text heights below the top edge of the plot box.
        rtop = mHeight - (rtop - 2.0# * ev.Graphics.MeasureString(mystring, PicBox.Font).Height)
        ev.Graphics.DrawString(mystring, PicBox.Font, Brushes.Black, rLeft, rtop)

        'do Qb
        x = (mcBackWaterComps.BW_ValleyBRightStation(1) + mcBackWaterComps.BW_ValleyBLeftStation(1)) / 2.0#
        y = mYDatMax
        rLeft = (x - mXDatMin) * mXTwipsPerUnit + mXP(0)
        rtop = (y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        mystring = "Qb=" & FormatNumber(mcBackWaterComps.BW_Qb(1), 0)
        rLeft = rLeft - ev.Graphics.MeasureString(mystring, PicBox.Font).Width / 2.0#
        rtop = mHeight - (rtop - 2.0# * ev.Graphics.MeasureString(mystring, PicBox.Font).Height)
        ev.Graphics.DrawString(mystring, PicBox.Font, Brushes.Black, rLeft, rtop)

        'do Qc
        x = (mcBackWaterComps.BW_ValleyBRightStation(1) + mXDatMax) / 2.0#
        y = mYDatMax
        rLeft = (x - mXDatMin) * mXTwipsPerUnit + mXP(0)
        rtop = (y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        mystring = "Qc=" & FormatNumber(mcBackWaterComps.BW_Qc(1), 0)
        rLeft = rLeft - ev.Graphics.MeasureString(mystring, PicBox.Font).Width / 2.0#
        rtop = mHeight - (rtop - 2.0# * ev.Graphics.MeasureString(mystring, PicBox.Font).Height)
        ev.Graphics.DrawString(mystring, PicBox.Font, Brushes.Black, rLeft, rtop)

    End Sub
    ''' <summary>
    ''' Draws three horizontal water surfaces on the printed page, each followed by a label at its
    ''' first segment: valley stage (thin blue), bridge stage plus h* (red), and bridge stage (thick
    ''' blue). Each surface has its segments built by the matching section's GetWSPlotLines.
    ''' </summary>
    Public Sub PrintWSLines(ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim LineNum As Integer
        Dim Gpen As System.Drawing.Pen
        Dim Rpen As System.Drawing.Pen
        Dim Cpen As System.Drawing.Pen
        Gpen = New Pen(Color.Red, 2)
        Cpen = New Pen(Color.Blue, 1.5)
        Rpen = New Pen(Color.Blue, 2)
        Dim TextX0Pos, TextY0Pos As Single
        Dim mystring As String = ""
        Dim WsLine As New cWSLine

        WsLine.WSElev = mcBackWaterComps.BW_ValleyStage(1)
        ' Fills WsLine with segments for WSElev. Indexes 1 and 3 of GetLinePoint are used as
        ' stations, and 2 and 4 as elevations.
        mcBridgeRiverValley.VXSection.GetWSPlotLines(WsLine)
        Dim x0dev, y0dev, x1dev, y1dev As Single
        For LineNum = 1 To WsLine.NumberOfLines
            x0dev = (WsLine.GetLinePoint(LineNum, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ' Valley-stage elevations get the valley offset, like the valley ground line, so the
            ' surface sits at the right depth against it.
            y0dev = ((WsLine.GetLinePoint(LineNum, 2) + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x1dev = (WsLine.GetLinePoint(LineNum, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1dev = ((WsLine.GetLinePoint(LineNum, 4) + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(Cpen, x0dev, mHeight - y0dev, x1dev, mHeight - y1dev)
        Next LineNum
        ' Labels only when at least one segment exists. The text starts at the first segment's
        ' left point, with its top on the line.
        If WsLine.NumberOfLines > 0 Then
            LineNum = 1
            mystring = "Valley Stage at Bridge"
            x0dev = (WsLine.GetLinePoint(LineNum, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y0dev = ((WsLine.GetLinePoint(LineNum, 2) + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            TextX0Pos = x0dev
            TextY0Pos = mHeight - y0dev
            ev.Graphics.DrawString(mystring, PicBox.Font, Brushes.Black, TextX0Pos, TextY0Pos)
        End If
        WsLine = New cWSLine
        ' Bridge stage plus h* is already on the bridge reference, so no offset is added. Its
        ' stations pass through AdjustedX like the bridge section and piers.
        WsLine.WSElev = mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1)
        mcBridgeRiverValley.BXSection.GetWSPlotLines(WsLine)
        For LineNum = 1 To WsLine.NumberOfLines
            x0dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y0dev = (WsLine.GetLinePoint(LineNum, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x1dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1dev = (WsLine.GetLinePoint(LineNum, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(Gpen, x0dev, mHeight - y0dev, x1dev, mHeight - y1dev)
        Next LineNum

        If WsLine.NumberOfLines > 0 Then
            LineNum = 1
            mystring = "Bridge Stage + h*"
            x0dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y0dev = (WsLine.GetLinePoint(LineNum, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            TextX0Pos = x0dev
            ' Placed at the first segment's right end and lifted one text height so it sits above
            ' the red line.
            TextY0Pos = mHeight - y0dev - ev.Graphics.MeasureString(mystring, PicBox.Font).Height
            ev.Graphics.DrawString(mystring, PicBox.Font, Brushes.Black, TextX0Pos, TextY0Pos)
        End If

        WsLine = New cWSLine
        WsLine.WSElev = mcBackWaterComps.BW_BridgeStage(1)
        mcBridgeRiverValley.BXSection.GetWSPlotLines(WsLine)
        For LineNum = 1 To WsLine.NumberOfLines
            x0dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y0dev = (WsLine.GetLinePoint(LineNum, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x1dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1dev = (WsLine.GetLinePoint(LineNum, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(Rpen, x0dev, mHeight - y0dev, x1dev, mHeight - y1dev)
        Next LineNum
        If WsLine.NumberOfLines > 0 Then
            LineNum = 1
            mystring = "Bridge Stage"
            x0dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y0dev = (WsLine.GetLinePoint(LineNum, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            TextX0Pos = x0dev
            TextY0Pos = mHeight - y0dev
            ev.Graphics.DrawString(mystring, PicBox.Font, Brushes.Black, TextX0Pos, TextY0Pos)
        End If

    End Sub
    ''' <summary>
    ''' Draws each active pier as a hatched, outlined rectangle on the printed page. It spans the
    ''' pier's width about its station and runs from the ground up to the pier top. bPlotPiers does
    ''' not change what is drawn here.
    ''' </summary>
    Public Sub PrintThePiers(ByVal xdata As cBridgeXSection, ByVal cPiers As cPiers, ByVal bPlotPiers As Boolean, ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim eleftbankstn As Double
        Dim erightbankstn As Double
        Dim wetrefElev As Double
        Dim dTopElev As Double
        Dim pW As Double
        Dim iPnum As Integer ' pier number
        Dim LineNumber As Integer

        Dim OBpen As System.Drawing.Pen
        OBpen = New Pen(Color.Black, 1)
        ' Sorting gives SortedIndex, which maps drawing order 1..NumActivePiers to pier numbers
        ' from left to right.
        cPiers.SortAscending()

        Dim pierBrush As System.Drawing.Drawing2D.HatchBrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, System.Drawing.Color.Black, System.Drawing.Color.White)
        For LineNumber = 1 To cPiers.NumActivePiers
            iPnum = cPiers.SortedIndex(LineNumber)

            pW = cPiers.PierWidth(iPnum)
            ' Half the pier width is applied on each side of the pier station.
            pW = pW / 2.0#
            Dim rLeft, rtop, rrightDev As Single
            Dim PiertopDev As Single
            Dim pierrect As System.Drawing.Rectangle
            Dim pierlowY As Single

            wetrefElev = cPiers.PierStation(iPnum)
            eleftbankstn = xdata.ElevFromStation(wetrefElev - pW)
            erightbankstn = xdata.ElevFromStation(wetrefElev + pW)
            ' The lower of the two ground elevations at the pier faces becomes the base, so the
            ' hatch reaches the ground on a sloping bed. For example, 95.2 and 94.8 give a base of
            ' 94.8.
            If erightbankstn < eleftbankstn Then eleftbankstn = erightbankstn
            dTopElev = cPiers.PierTOP(iPnum)

            rLeft = (mcBridgeRiverValley.AdjustedX(wetrefElev - pW) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            pierlowY = (eleftbankstn - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            rrightDev = (mcBridgeRiverValley.AdjustedX(wetrefElev + pW) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            PiertopDev = (dTopElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            ' Rectangle has Integer fields, so the Single device values are converted and the
            ' edges snap to whole device units.
            pierrect = New Rectangle
            pierrect.X = rLeft
            ' The rectangle's Y is the flipped pier top, because drawing coordinates grow
            ' downward.
            pierrect.Y = mHeight - PiertopDev
            pierrect.Width = rrightDev - rLeft
            pierrect.Height = PiertopDev - pierlowY
            ev.Graphics.FillRectangle(pierBrush, pierrect)
            ev.Graphics.DrawRectangle(OBpen, pierrect)

        Next LineNumber

    End Sub
    ''' <summary>
    ''' Draws the bridge ground line on the printed page, with station labels and vertical grid
    ''' lines. It adds elevation labels on the left and depth labels on the right, horizontal grid
    ''' lines, and the axis titles. When deck data is valid it also draws the low deck line in
    ''' green.
    ''' </summary>
    Public Sub PrintBridgeXSec(ByVal xdata As cBridgeXSection, ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim GPen As System.Drawing.Pen
        Dim DBPen As System.Drawing.Pen
        Dim XSDeckPen As System.Drawing.Pen
        Dim x1Val, y1Val, x2Val, y2Val, dYTextLoc, dXTextLoc As Single
        Dim LineNum As Integer
        GPen = New Pen(Color.Black, 1)
        DBPen = New Pen(Color.BlueViolet, 2)
        XSDeckPen = New Pen(Color.LawnGreen, 2)
        mNumSegments = xdata.NumDataPoints - 1
        Dim LabelString As String
        Dim LowValleyLabel As String
        Dim xmajor, ymajor, xmin As Single
        Dim xlabelheight As Single
        Dim xvalue, yvalue As Single
        ' Joins point k to point k+1 for k from 1 to NumDataPoints - 2.
        For LineNum = 1 To mNumSegments - 1
            x1Val = (mcBridgeRiverValley.AdjustedX(xdata.GetPointX(LineNum)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ' Subtracting dLowValleyElev turns bridge elevations into depth, so the bridge's
            ' lowest point lies at depth 0.
            y1Val = (xdata.GetPointY(LineNum) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x2Val = (mcBridgeRiverValley.AdjustedX(xdata.GetPointX(LineNum + 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2Val = (xdata.GetPointY(LineNum + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(DBPen, x1Val, mHeight - y1Val, x2Val, mHeight - y2Val)

        Next LineNum


        ' In this routine ymajor holds the device spacing between vertical grid lines. For
        ' example, a 600-wide box with 6 grid lines gives 100, and a range of 0 to 300 gives a
        ' station step of 50. That yields 7 labels: 0, 50, ..., 300.
        ymajor = (mXP(10) - mXP(0)) / lNumXGridLines
        xvalue = (mXDatMax - mXDatMin) / lNumXGridLines
        x1Val = mXP(0) - ymajor
        xlabelheight = ev.Graphics.MeasureString("0", PicBox.Font).Height
        ' Station labels are centred on each grid line, with their tops half a text height below
        ' the box bottom.
        y1Val = mYP(0) - 0.5 * xlabelheight
        yvalue = mXDatMin - xvalue
        ' The counters start one step before the minimum and are advanced before use, so the loop
        ' labels both ends of the range.
        For LineNum = 0 To lNumXGridLines
            x1Val = x1Val + ymajor
            yvalue = yvalue + xvalue
            ' lNumXLabelDigits decimals, a leading zero, no parentheses for negatives, and digit
            ' grouping.
            LabelString = FormatNumber(yvalue, lNumXLabelDigits, TriState.True, TriState.False, TriState.True) ' for left labels
            dYTextLoc = x1Val - ev.Graphics.MeasureString(LabelString, PicBox.Font).Width / 2.0#
            dXTextLoc = mHeight - y1Val
            ev.Graphics.DrawString(LabelString, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'now do minor grids
        x1Val = mXP(0) - ymajor
        y1Val = mYP(0) - 0.5 * xlabelheight + 0.1 * xlabelheight
        For LineNum = 0 To lNumXGridLines
            x1Val = x1Val + ymajor
            ev.Graphics.DrawLine(GPen, x1Val, mHeight - y1Val, x1Val, mHeight - mYP(10))
        Next LineNum
        ev.Graphics.DrawLine(GPen, x1Val, mHeight - y1Val, x1Val, mHeight - mYP(10))

        'Y AXIS gridlines

        xmajor = (mYP(10) - mYP(0)) / lNumYGridLines
        xvalue = (mYDatMax - mYDatMin) / lNumYGridLines
        y1Val = mYP(0) - xmajor
        xmin = ev.Graphics.MeasureString("0", PicBox.Font).Width
        x1Val = mXP(0)
        yvalue = mYDatMin + dLowValleyElev - xvalue
        'H-ATD
        For LineNum = 0 To lNumYGridLines
            yvalue = yvalue + xvalue
            LowValleyLabel = FormatNumber(yvalue, 2, TriState.True, TriState.False, TriState.True) ' for left labels
            y1Val = y1Val + xmajor
            ' Left labels are right-aligned one "0" width left of the box and vertically centred
            ' on their grid line.
            dYTextLoc = x1Val - ev.Graphics.MeasureString(LowValleyLabel, PicBox.Font).Width - xmin
            ymajor = ev.Graphics.MeasureString(LowValleyLabel, PicBox.Font).Height
            dXTextLoc = mHeight - (y1Val + ymajor / 2.0#)
            ev.Graphics.DrawString(LowValleyLabel, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'y2 axis

        y1Val = mYP(0) - xmajor
        x1Val = mXP(10) + ev.Graphics.MeasureString("0", PicBox.Font).Width
        yvalue = mYDatMin - xvalue

        For LineNum = 0 To lNumYGridLines
            yvalue = yvalue + xvalue
            LabelString = FormatNumber(yvalue, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            y1Val = y1Val + xmajor
            dYTextLoc = x1Val
            dXTextLoc = mHeight - (y1Val + ev.Graphics.MeasureString(LabelString, PicBox.Font).Height / 2.0#)
            ev.Graphics.DrawString(LabelString, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'now do minor grids
        xmin = ev.Graphics.MeasureString("0", PicBox.Font).Width
        ' Horizontal grid lines reach 0.8 digit widths past both box edges, as ticks beside the
        ' left and right labels.
        x1Val = mXP(0) - 0.8 * xmin
        x2Val = mXP(10) + 0.8 * xmin
        y1Val = mYP(0) - xmajor
        For LineNum = 0 To lNumYGridLines
            y1Val = y1Val + xmajor
            ev.Graphics.DrawLine(GPen, x1Val, mHeight - y1Val, x2Val, mHeight - y1Val)
        Next LineNum

        'xy axis labels
        LabelString = "Elevation at Bridge (ft)"
        x1Val = ev.Graphics.MeasureString("00", PicBox.Font).Width
        ' Both axis titles sit two text heights above the box top. In print, the elevation title
        ' starts at the left page margin and the depth title ends at the right page margin.
        y1Val = mYP(10) + 2.0# * ev.Graphics.MeasureString(LabelString, PicBox.Font).Height
        dYTextLoc = ev.MarginBounds.Left
        dXTextLoc = mHeight - y1Val
        ev.Graphics.DrawString(LabelString, PicBox.Font, Brushes.Blue, dYTextLoc, dXTextLoc)
        ' Records the point just after the elevation title. The printed page shows the summary
        ' line in its header instead, so this value matters only on screen.
        mfTitleStartX = x1Val + ev.Graphics.MeasureString(LabelString, PicBox.Font, 10000, StringFormat.GenericTypographic).Width
        mfTitleStartY = mHeight - y1Val

        mfTitleStartX = x1Val + ev.Graphics.MeasureString(LabelString, PicBox.Font, 10000, StringFormat.GenericTypographic).Width
        mfTitleStartY = mHeight - y1Val


        LabelString = "Depth (ft)"
        x1Val = mWidth - ev.Graphics.MeasureString(LabelString, PicBox.Font).Width - ev.Graphics.MeasureString("00", PicBox.Font).Width
        xlabelheight = ev.Graphics.MeasureString(LabelString, PicBox.Font).Height
        y1Val = mYP(10) + 2.0# * xlabelheight
        dYTextLoc = ev.MarginBounds.Right - ev.Graphics.MeasureString(LabelString, PicBox.Font).Width
        dXTextLoc = mHeight - y1Val
        ev.Graphics.DrawString(LabelString, PicBox.Font, Brushes.Blue, dYTextLoc, dXTextLoc)

        Dim thisDeckData(1) As Double
        ' As used here, deck elements 0 and 2 are stations, mapped through AdjustedX, and elements
        ' 1 and 3 are elevations.
        If xdata.ValidDeckData = True Then
            xdata.LowerDeckData(thisDeckData)
            x1Val = (mcBridgeRiverValley.AdjustedX(thisDeckData(0)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1Val = (thisDeckData(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x2Val = (mcBridgeRiverValley.AdjustedX(thisDeckData(2)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2Val = (thisDeckData(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(XSDeckPen, x1Val, mHeight - y1Val, x2Val, mHeight - y2Val)
        End If

    End Sub
    ''' <summary>
    ''' Draws the valley ground line in red on the printed page, followed by the same station and
    ''' depth grid and labels as the bridge routine, and the centred "Valley Stationing" title below
    ''' the station labels.
    ''' </summary>
    Public Sub PrintValleyXSec(ByVal xdata As cXSectionData, ev As System.Drawing.Printing.PrintPageEventArgs)
        ' This routine draws the cross-sectional data of a valley cross-sectional line
        Dim GPen As System.Drawing.Pen
        Dim RPen As System.Drawing.Pen
        Dim GrnPen As System.Drawing.Pen
        Dim x1Val, y1Val, x2Val, y2Val, dYTextLoc, dXTextLoc As Single
        Dim LineNum As Integer
        GPen = New Pen(Color.Black, 1)
        RPen = New Pen(Color.Red, 2)
        GrnPen = New Pen(Color.LawnGreen, 2)
        mNumSegments = xdata.NumDataPoints - 1
        Dim LabelString As String
        Dim LowValleyLabel As String
        ' Joins point k to point k+1 for k from 1 to NumDataPoints - 2, adding the valley offset
        ' before the depth conversion.
        For LineNum = 1 To mNumSegments - 1
            x1Val = (xdata.GetPointX(LineNum) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1Val = ((xdata.GetPointY(LineNum) + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)

            x2Val = (xdata.GetPointX(LineNum + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2Val = ((xdata.GetPointY(LineNum + 1) + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(RPen, x1Val, mHeight - y1Val, x2Val, mHeight - y2Val)
        Next LineNum

        Dim xmajor, ymajor, xmin, ymin As Single
        Dim ylabelheight, xlabelheight As Single
        Dim xvalue, yvalue As Single

        xmajor = (mXP(10) - mXP(0)) / lNumXGridLines
        xvalue = (mXDatMax - mXDatMin) / lNumXGridLines
        x1Val = mXP(0) - xmajor
        xlabelheight = ev.Graphics.MeasureString("0", PicBox.Font).Height
        y1Val = mYP(0) - 0.5 * xlabelheight
        yvalue = mXDatMin - xvalue
        For LineNum = 0 To lNumXGridLines
            x1Val = x1Val + xmajor
            yvalue = yvalue + xvalue
            LabelString = FormatNumber(yvalue, lNumXLabelDigits, TriState.True, TriState.False, TriState.True) ' for left labels
            dYTextLoc = x1Val - ev.Graphics.MeasureString(LabelString, PicBox.Font).Width / 2.0#
            dXTextLoc = mHeight - y1Val
            ev.Graphics.DrawString(LabelString, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'now do minor grids
        x1Val = mXP(0) - xmajor
        y1Val = mYP(0) - 0.5 * xlabelheight + 0.1 * xlabelheight
        For LineNum = 0 To lNumXGridLines
            x1Val = x1Val + xmajor
            ev.Graphics.DrawLine(GPen, x1Val, mHeight - y1Val, x1Val, mHeight - mYP(10))
        Next LineNum
        ev.Graphics.DrawLine(GPen, x1Val, mHeight - y1Val, x1Val, mHeight - mYP(10))

        'Y AXIS gridlines
        ymajor = (mYP(10) - mYP(0)) / lNumYGridLines
        yvalue = (mYDatMax - mYDatMin) / lNumYGridLines
        y1Val = mYP(0) - ymajor
        xmin = ev.Graphics.MeasureString("0", PicBox.Font).Width
        x1Val = mXP(0)
        ' ymin is the running elevation label value here, not a minimum. It starts one step below
        ' mYDatMin + dLowValleyElev.
        ymin = mYDatMin + dLowValleyElev - yvalue
        'H-ATD
        For LineNum = 0 To lNumYGridLines
            ymin = ymin + yvalue
            LowValleyLabel = FormatNumber(ymin, 2, TriState.True, TriState.False, TriState.True) ' for left labels
            y1Val = y1Val + ymajor
            dYTextLoc = x1Val - ev.Graphics.MeasureString(LowValleyLabel, PicBox.Font).Width - xmin
            ylabelheight = ev.Graphics.MeasureString(LowValleyLabel, PicBox.Font).Height
            dXTextLoc = mHeight - (y1Val + ylabelheight / 2.0#)
            ev.Graphics.DrawString(LowValleyLabel, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'y2 axis
        y1Val = mYP(0) - ymajor
        x1Val = mXP(10) + ev.Graphics.MeasureString("0", PicBox.Font).Width
        ymin = mYDatMin - yvalue
        For LineNum = 0 To lNumYGridLines
            ymin = ymin + yvalue
            LabelString = FormatNumber(ymin, lNumYLabelDigits, TriState.True, TriState.False, TriState.True) ' for left labels
            y1Val = y1Val + ymajor
            dYTextLoc = x1Val
            dXTextLoc = mHeight - (y1Val + ev.Graphics.MeasureString(LabelString, PicBox.Font).Height / 2.0#)
            ev.Graphics.DrawString(LabelString, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'now do minor grids
        xmin = ev.Graphics.MeasureString("0", PicBox.Font).Width
        x1Val = mXP(0) - 0.8 * xmin
        x2Val = mXP(10) + 0.8 * xmin
        y1Val = mYP(0) - ymajor
        For LineNum = 0 To lNumYGridLines
            y1Val = y1Val + ymajor
            ev.Graphics.DrawLine(GPen, x1Val, mHeight - y1Val, x2Val, mHeight - y1Val)
        Next LineNum

        'xy axis labels
        xlabelheight = ev.Graphics.MeasureString("S", PicBox.Font).Width
        LabelString = "Valley Stationing (ft)"
        x1Val = (mXP(10) + mXP(0)) / 2.0# - ev.Graphics.MeasureString(LabelString, PicBox.Font).Width / 2.0#
        ' The title's top is 2.1 "S" widths below the box bottom, below the station labels.
        y1Val = mYP(0) - 2.1 * xlabelheight
        dYTextLoc = x1Val
        dXTextLoc = mHeight - y1Val
        ev.Graphics.DrawString(LabelString, PicBox.Font, Brushes.Blue, dYTextLoc, dXTextLoc)

    End Sub

    ''' <summary>
    ''' Sets the horizontal print margins from the label text. The loop leaves maxstring holding the
    ''' last (top) elevation label, which is padded with extra zeros and measured to give the left
    ''' margin. The last depth label is padded the same way for the right margin. It must run after
    ''' the y range is set and before the plot box edges are set. For example, a top label of
    ''' "109.00" is measured as "00109.000".
    ''' </summary>
    Public Sub FindPrintMarginsFromValleyData(ev As System.Drawing.Printing.PrintPageEventArgs) ' must be called first


        Dim maxstring As String = ""
        Dim l As Single = 0
        Dim ymajor, yvalue As Single
        Dim LineNumber As Integer

        'y axis gridlines

        ymajor = (mYDatMax - mYDatMin) / lNumYGridLines
        yvalue = mYDatMin + dLowValleyElev - ymajor
        For LineNumber = 0 To lNumYGridLines
            yvalue = yvalue + ymajor
            maxstring = FormatNumber(yvalue, 2, TriState.True, TriState.False, TriState.True)
        Next
        maxstring = "00" & maxstring & "0"
        l = ev.Graphics.MeasureString(maxstring, PicBox.Font).Width
        mXLeftMargin = l
        yvalue = mYDatMin - ymajor


        For LineNumber = 0 To lNumYGridLines
            yvalue = yvalue + ymajor
            maxstring = FormatNumber(yvalue, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next
        maxstring = "0" & maxstring & "00"
        l = ev.Graphics.MeasureString(maxstring, PicBox.Font).Width
        mXRightMargin = l


    End Sub

    ''' <summary>
    ''' Screen entry point. It draws the whole plot on PicBox through a Graphics created here, using
    ''' the same extent, depth conversion and margin steps as the print path but sized to the panel.
    ''' Afterwards every Plot* helper is called in order, and the Graphics is disposed at the end.
    ''' </summary>
    Public Sub PlotTheData()
        ' g must exist before the margin routine and the helpers run, because they all measure and
        ' draw through it.
        g = PicBox.CreateGraphics()
        Dim SolidA As System.Drawing.Pen
        Dim RPen, GrnPen, CRPen, WsPen, BPen As System.Drawing.Pen
        Dim dAdjusted As Double

        SolidA = New Pen(Color.Black, 1)
        RPen = New Pen(Color.Red, 2)
        GrnPen = New Pen(Color.LawnGreen, 2)
        CRPen = New Pen(Color.Red, 1)
        WsPen = New Pen(Color.Blue, 1)
        BPen = New Pen(Color.Black, 2)
        ReDim mXP(10)
        ReDim mYP(10)
        ' Same extent calculation as pd_PrintPage: valley extent with offset, widened by the
        ' adjusted bridge ends, bridge elevations and water surfaces, then converted to depth from
        ' the bridge low point.
        mdValleyToRiverOffset = mcBridgeRiverValley.ElevOffSet + mcBridgeRiverValley.DatumAdjustment
        mXDatMin = mcBridgeRiverValley.VXSection.Xmin
        mXDatMax = mcBridgeRiverValley.VXSection.Xmax
        mYDatMin = mcBridgeRiverValley.VXSection.Ymin + mdValleyToRiverOffset
        mYDatMax = mcBridgeRiverValley.VXSection.Ymax + mdValleyToRiverOffset

        dAdjusted = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmin)
        If dAdjusted < mXDatMin Then mXDatMin = dAdjusted
        dAdjusted = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmax)
        If dAdjusted > mXDatMax Then mXDatMax = dAdjusted

        SetPlottingRange(mXDatMin, mXDatMax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax

        If mcBridgeRiverValley.BXSection.Ymin < mYDatMin Then mYDatMin = mcBridgeRiverValley.BXSection.Ymin
        If mcBridgeRiverValley.BXSection.Ymax > mYDatMax Then mYDatMax = mcBridgeRiverValley.BXSection.Ymax

        If mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1) > mYDatMax Then
            mYDatMax = mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1) + 1.0#
        End If

        If mcBackWaterComps.BW_ValleyStage(1) + mdValleyToRiverOffset > mYDatMax Then
            mYDatMax = mcBackWaterComps.BW_ValleyStage(1) + mdValleyToRiverOffset + 1.0#
        End If


        If mcBridgeRiverValley.BXSection.Ymin > mYDatMin Then
            dDmin = mYDatMin - mcBridgeRiverValley.BXSection.Ymin
        Else
            dDmin = 0
        End If
        dDMax = mYDatMax - mcBridgeRiverValley.BXSection.Ymin
        dLowValleyElev = mcBridgeRiverValley.BXSection.Ymin
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax


        mWidth = PicBox.Width
        mHeight = PicBox.Height

        Dim fh As Single
        ' Needs g, PicBox.Font and the final y range and grid count. It must come before mXP is
        ' computed from the margins it sets.
        FindPlotMarginsFromValleyData() ' must be called first from data in world units
        fh = g.MeasureString("Q", PicBox.Font).Height
        ' The screen keeps 3.6 text heights below the box for station labels and the title, and 3
        ' above for axis titles and the summary line.
        mYBottomMargin = 3.6 * fh
        mYTopMargin = 3 * fh

        ' Box edges in panel coordinates, with y measured up from the panel bottom. For example, a
        ' 400-high panel with a 15-unit text height gives a bottom at 54 and a top at 355.
        mXP(0) = mXLeftMargin
        mXP(10) = mWidth - mXRightMargin
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin

        ' A panel narrower than the two label margins makes the box width, and so the scale,
        ' negative.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        ' Subsequent routines are able to use the Common Vars to find
        ' the world to device conversion.
        PlotValleyXSec(mcBridgeRiverValley.VXSection)
        PlotBridgeXSec(mcBridgeRiverValley.BXSection)
        PlotThePiers(mcBridgeRiverValley.BXSection, Piers, True)
        If mbPlotWSLine = True Then
            PlotWSLines()
        End If
        PlotValley_b_Data()


        ' After disposal the Plot* helpers cannot be called on their own; a repaint must go
        ' through PlotTheData again.
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Screen version of the b-left/b-right markers and the Qa, Qb, Qc flow labels. It uses the
    ''' mapping fields and g set by PlotTheData, and so must be called inside it.
    ''' </summary>
    Public Sub PlotValley_b_Data()
        Dim mystring As String
        Dim ofs As Single
        Dim outlinepen As System.Drawing.Pen
        Dim EP As System.Drawing.Pen
        EP = New Pen(Color.Black, 2)

        ' Ring radius is 1% of the shorter plot-box side in panel units.
        If mYP(10) - mYP(0) < mXP(10) - mXP(0) Then
            ofs = (mYP(10) - mYP(0)) / 100.0#
        Else
            ofs = (mXP(10) - mXP(0)) / 100.0#
        End If

        Dim x, y, Newx, Newy As Single
        x = mcBackWaterComps.BW_ValleyBLeftStation(1)
        y = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBackWaterComps.BW_ValleyBLeftStation(1))

        Newx = mcBackWaterComps.BW_ValleyBLeftStation(1)
        Newy = mYDatMax

        Dim rLeft, rtop As Single
        Dim devx, devy As Single
        Dim x0, y0, x1, y1 As Single
        rLeft = (x - mXDatMin) * mXTwipsPerUnit + mXP(0)
        ' The valley offset is added because the ground elevation comes from the valley section.
        rtop = ((y + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)

        x0 = (Newx - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y0 = ((Newy) - mYDatMin) * mYTwipsPerUnit + mYP(0)
        g.DrawLine(EP, rLeft, mHeight - rtop, x0, mHeight - y0)
        'circle around b-left
        outlinepen = New Pen(Color.Black, 1)
        devx = rLeft - ofs
        devy = rtop + ofs
        x1 = 2 * ofs
        y1 = 2 * ofs
        g.DrawArc(outlinepen, devx, mHeight - devy, x1, y1, 0, 360)

        ' label b-left
        mystring = ""
        mystring = "b-Left"
        rLeft = rLeft - g.MeasureString(mystring, PicBox.Font).Width
        ' The top of "b-Left" is one text height below the top of the box, and its right edge
        ' touches the marker line.
        rtop = mHeight - (y0 - g.MeasureString(mystring, PicBox.Font).Height)
        g.DrawString(mystring, PicBox.Font, Brushes.Black, rLeft, rtop)

        'do b-right
        x = mcBackWaterComps.BW_ValleyBRightStation(1)
        y = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBackWaterComps.BW_ValleyBRightStation(1))

        Newx = mcBackWaterComps.BW_ValleyBRightStation(1)
        Newy = mYDatMax

        rLeft = (x - mXDatMin) * mXTwipsPerUnit + mXP(0)
        rtop = ((y + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)

        x0 = (Newx - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y0 = ((Newy) - mYDatMin) * mYTwipsPerUnit + mYP(0)
        g.DrawLine(EP, rLeft, mHeight - rtop, x0, mHeight - y0)
        'circle around b-right
        devx = rLeft - ofs
        devy = rtop + ofs
        x1 = 2 * ofs
        y1 = 2 * ofs
        g.DrawArc(outlinepen, devx, mHeight - devy, x1, y1, 0, 360)

        ' label b-right
        mystring = "b-Right"
        rLeft = rLeft
        rtop = mHeight - (y0 - g.MeasureString(mystring, PicBox.Font).Height)
        g.DrawString(mystring, PicBox.Font, Brushes.Black, rLeft, rtop)

        'do Qa
        x = (mXDatMin + mcBackWaterComps.BW_ValleyBLeftStation(1)) / 2.0#
        y = mYDatMax
        rLeft = (x - mXDatMin) * mXTwipsPerUnit + mXP(0)
        rtop = (y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        mystring = "Qa=" & FormatNumber(mcBackWaterComps.BW_Qa(1), 0)
        rLeft = rLeft - g.MeasureString(mystring, PicBox.Font).Width / 2.0#
        rtop = mHeight - (rtop - 2.0# * g.MeasureString(mystring, PicBox.Font).Height)
        g.DrawString(mystring, PicBox.Font, Brushes.Black, rLeft, rtop)

        'do Qb
        x = (mcBackWaterComps.BW_ValleyBRightStation(1) + mcBackWaterComps.BW_ValleyBLeftStation(1)) / 2.0#
        y = mYDatMax
        rLeft = (x - mXDatMin) * mXTwipsPerUnit + mXP(0)
        rtop = (y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        mystring = "Qb=" & FormatNumber(mcBackWaterComps.BW_Qb(1), 0)
        rLeft = rLeft - g.MeasureString(mystring, PicBox.Font).Width / 2.0#
        rtop = mHeight - (rtop - 2.0# * g.MeasureString(mystring, PicBox.Font).Height)
        g.DrawString(mystring, PicBox.Font, Brushes.Black, rLeft, rtop)

        'do Qc
        x = (mcBackWaterComps.BW_ValleyBRightStation(1) + mXDatMax) / 2.0#
        y = mYDatMax
        rLeft = (x - mXDatMin) * mXTwipsPerUnit + mXP(0)
        rtop = (y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        mystring = "Qc=" & FormatNumber(mcBackWaterComps.BW_Qc(1), 0)
        rLeft = rLeft - g.MeasureString(mystring, PicBox.Font).Width / 2.0#
        rtop = mHeight - (rtop - 2.0# * g.MeasureString(mystring, PicBox.Font).Height)
        g.DrawString(mystring, PicBox.Font, Brushes.Black, rLeft, rtop)

    End Sub
    ''' <summary>
    ''' Screen version of the three water-surface lines and their labels. It also writes the result
    ''' summary line beside the elevation axis title, so mfTitleStartX and mfTitleStartY must
    ''' already have been set by PlotBridgeXSec.
    ''' </summary>
    Public Sub PlotWSLines()
        Dim LineNum As Integer
        Dim Gpen As System.Drawing.Pen
        Dim Rpen As System.Drawing.Pen
        Dim Cpen As System.Drawing.Pen
        Gpen = New Pen(Color.Red, 2)
        Cpen = New Pen(Color.Blue, 1.5)
        Rpen = New Pen(Color.Blue, 2)
        Dim TextX0Pos, TextY0Pos As Single
        Dim mystring As String = ""
        Dim WsLine As New cWSLine

        WsLine.WSElev = mcBackWaterComps.BW_ValleyStage(1)
        mcBridgeRiverValley.VXSection.GetWSPlotLines(WsLine)
        Dim x0dev, y0dev, x1dev, y1dev As Single
        For LineNum = 1 To WsLine.NumberOfLines
            x0dev = (WsLine.GetLinePoint(LineNum, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ' Valley-stage points get the valley offset, matching the valley ground line.
            y0dev = ((WsLine.GetLinePoint(LineNum, 2) + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x1dev = (WsLine.GetLinePoint(LineNum, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1dev = ((WsLine.GetLinePoint(LineNum, 4) + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(Cpen, x0dev, mHeight - y0dev, x1dev, mHeight - y1dev)
        Next LineNum
        If WsLine.NumberOfLines > 0 Then
            LineNum = 1
            mystring = "Valley Stage at Bridge"
            x0dev = (WsLine.GetLinePoint(LineNum, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y0dev = ((WsLine.GetLinePoint(LineNum, 2) + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            TextX0Pos = x0dev
            TextY0Pos = mHeight - y0dev
            g.DrawString(mystring, PicBox.Font, Brushes.Black, TextX0Pos, TextY0Pos)
        End If
        WsLine = New cWSLine
        WsLine.WSElev = mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1)
        mcBridgeRiverValley.BXSection.GetWSPlotLines(WsLine)
        For LineNum = 1 To WsLine.NumberOfLines
            ' Bridge stations pass through AdjustedX, and bridge elevations need no offset.
            x0dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y0dev = (WsLine.GetLinePoint(LineNum, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x1dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1dev = (WsLine.GetLinePoint(LineNum, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(Gpen, x0dev, mHeight - y0dev, x1dev, mHeight - y1dev)
        Next LineNum

        If WsLine.NumberOfLines > 0 Then
            LineNum = 1
            mystring = "Bridge Stage + h*"
            x0dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y0dev = (WsLine.GetLinePoint(LineNum, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            TextX0Pos = x0dev
            ' One text height above the line's right end, so this label does not overlap the
            ' bridge-stage label below it.
            TextY0Pos = mHeight - y0dev - g.MeasureString(mystring, PicBox.Font).Height
            g.DrawString(mystring, PicBox.Font, Brushes.Black, TextX0Pos, TextY0Pos)
        End If

        WsLine = New cWSLine
        WsLine.WSElev = mcBackWaterComps.BW_BridgeStage(1)
        mcBridgeRiverValley.BXSection.GetWSPlotLines(WsLine)
        For LineNum = 1 To WsLine.NumberOfLines
            x0dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y0dev = (WsLine.GetLinePoint(LineNum, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x1dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1dev = (WsLine.GetLinePoint(LineNum, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(Rpen, x0dev, mHeight - y0dev, x1dev, mHeight - y1dev)
        Next LineNum
        If WsLine.NumberOfLines > 0 Then
            LineNum = 1
            mystring = "Bridge Stage"
            x0dev = (mcBridgeRiverValley.AdjustedX(WsLine.GetLinePoint(LineNum, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y0dev = (WsLine.GetLinePoint(LineNum, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            TextX0Pos = x0dev
            TextY0Pos = mHeight - y0dev
            g.DrawString(mystring, PicBox.Font, Brushes.Black, TextX0Pos, TextY0Pos)
        End If

        mystring = "RP(years)= " & mcBackWaterComps.BW_RP(1)
        mystring = mystring & ", Q(cfs)= " & FormatNumber(mcBackWaterComps.BW_Q(1), 0)
        mystring = mystring & ", h*(ft)= " & FormatNumber(mcBackWaterComps.BW_Hbw(1), 2)
        mystring = mystring & ", Freeboard(ft)= " & FormatNumber(mcBackWaterComps.BW_FreeBoard(1), 2)
        mystring = mystring & ", Valley Stage(ft)= " & FormatNumber(mcBackWaterComps.BW_ValleyStage(1), 2)
        mystring = mystring & ", Bridge Stage(ft)= " & FormatNumber(mcBackWaterComps.BW_BridgeStage(1), 2)
        ' The summary starts half a digit width after the elevation title, on the same line above
        ' the plot box.
        TextX0Pos = mfTitleStartX + g.MeasureString("0", PicBox.Font).Width / 2
        TextY0Pos = mfTitleStartY
        g.DrawString(mystring, PicBox.Font, Brushes.Black, TextX0Pos, TextY0Pos)

    End Sub
    ''' <summary>
    ''' Screen version of the hatched pier rectangles. It sorts the piers, uses the lower ground
    ''' elevation at the two pier faces as the base, and snaps the rectangle to whole panel units.
    ''' bPlotPiers does not change what is drawn.
    ''' </summary>
    Public Sub PlotThePiers(ByVal xdata As cBridgeXSection, ByVal cPiers As cPiers, ByVal bPlotPiers As Boolean)
        Dim eleftbankstn As Double
        Dim erightbankstn As Double
        Dim wetrefElev As Double
        Dim dTopElev As Double
        Dim pW As Double
        Dim iPnum As Integer ' pier number
        Dim LineNumber As Integer

        Dim OBpen As System.Drawing.Pen
        OBpen = New Pen(Color.Black, 1)
        cPiers.SortAscending()

        Dim pierBrush As System.Drawing.Drawing2D.HatchBrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, System.Drawing.Color.Black, System.Drawing.Color.White)
        For LineNumber = 1 To cPiers.NumActivePiers
            iPnum = cPiers.SortedIndex(LineNumber)

            pW = cPiers.PierWidth(iPnum)
            pW = pW / 2.0#
            Dim rLeft, rtop, rrightDev As Single
            Dim PiertopDev As Single
            Dim pierrect As System.Drawing.Rectangle
            Dim pierlowY As Single

            wetrefElev = cPiers.PierStation(iPnum)
            eleftbankstn = xdata.ElevFromStation(wetrefElev - pW)
            erightbankstn = xdata.ElevFromStation(wetrefElev + pW)
            ' The lower face elevation wins, so a pier on a sloping bed is hatched down to its
            ' lowest contact point.
            If erightbankstn < eleftbankstn Then eleftbankstn = erightbankstn
            dTopElev = cPiers.PierTOP(iPnum)

            rLeft = (mcBridgeRiverValley.AdjustedX(wetrefElev - pW) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            pierlowY = (eleftbankstn - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            rrightDev = (mcBridgeRiverValley.AdjustedX(wetrefElev + pW) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            PiertopDev = (dTopElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            pierrect = New Rectangle
            pierrect.X = rLeft
            pierrect.Y = mHeight - PiertopDev
            pierrect.Width = rrightDev - rLeft
            pierrect.Height = PiertopDev - pierlowY
            g.FillRectangle(pierBrush, pierrect)
            g.DrawRectangle(OBpen, pierrect)
        Next LineNumber

    End Sub
    ''' <summary>
    ''' Screen version of the bridge ground line, the station and depth grid, the labels on both
    ''' axes, the axis titles and the optional low deck line. It also records where the summary line
    ''' starts for PlotWSLines.
    ''' </summary>
    Public Sub PlotBridgeXSec(ByVal xdata As cBridgeXSection)
        Dim GPen As System.Drawing.Pen
        Dim DBPen As System.Drawing.Pen
        Dim XSDeckPen As System.Drawing.Pen
        Dim x1Val, y1Val, x2Val, y2Val, dYTextLoc, dXTextLoc As Single
        Dim LineNum As Integer
        GPen = New Pen(Color.Black, 1)
        DBPen = New Pen(Color.BlueViolet, 2)
        XSDeckPen = New Pen(Color.LawnGreen, 2)
        mNumSegments = xdata.NumDataPoints - 1
        Dim LabelString As String
        Dim LowValleyLabel As String
        Dim ymajor, xmin, ymin As Single
        Dim ylabelheight, xlabelheight As Single
        Dim xvalue, yvalue As Single
        For LineNum = 1 To mNumSegments - 1
            x1Val = (mcBridgeRiverValley.AdjustedX(xdata.GetPointX(LineNum)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ' Bridge elevations minus dLowValleyElev give depth, with the bridge low point at
            ' zero.
            y1Val = (xdata.GetPointY(LineNum) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x2Val = (mcBridgeRiverValley.AdjustedX(xdata.GetPointX(LineNum + 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2Val = (xdata.GetPointY(LineNum + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(DBPen, x1Val, mHeight - y1Val, x2Val, mHeight - y2Val)
        Next LineNum

        ymajor = (mXP(10) - mXP(0)) / lNumXGridLines
        xvalue = (mXDatMax - mXDatMin) / lNumXGridLines
        x1Val = mXP(0) - ymajor
        xlabelheight = g.MeasureString("0", PicBox.Font).Height
        y1Val = mYP(0) - 0.5 * xlabelheight
        ' Starts one step below the minimum, so the loop labels from mXDatMin through mXDatMax
        ' inclusive.
        yvalue = mXDatMin - xvalue
        For LineNum = 0 To lNumXGridLines
            x1Val = x1Val + ymajor
            yvalue = yvalue + xvalue
            LabelString = FormatNumber(yvalue, lNumXLabelDigits, TriState.True, TriState.False, TriState.True) ' for left labels
            dYTextLoc = x1Val - g.MeasureString(LabelString, PicBox.Font).Width / 2.0#
            dXTextLoc = mHeight - y1Val
            g.DrawString(LabelString, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum


        'now do minor grids
        x1Val = mXP(0) - ymajor
        y1Val = mYP(0) - 0.5 * xlabelheight + 0.1 * xlabelheight
        For LineNum = 0 To lNumXGridLines
            x1Val = x1Val + ymajor
            g.DrawLine(GPen, x1Val, mHeight - y1Val, x1Val, mHeight - mYP(10))
        Next LineNum
        g.DrawLine(GPen, x1Val, mHeight - y1Val, x1Val, mHeight - mYP(10))

        'Y AXIS gridlines
        ymajor = (mYP(10) - mYP(0)) / lNumYGridLines
        yvalue = (mYDatMax - mYDatMin) / lNumYGridLines
        y1Val = mYP(0) - ymajor
        xmin = g.MeasureString("0", PicBox.Font).Width
        x1Val = mXP(0)
        ' Left-axis labels are elevations: depth plus dLowValleyElev, with two decimals.
        ymin = mYDatMin + dLowValleyElev - yvalue
        'H-ATD
        For LineNum = 0 To lNumYGridLines
            ymin = ymin + yvalue
            LowValleyLabel = FormatNumber(ymin, 2, TriState.True, TriState.False, TriState.True) ' for left labels
            y1Val = y1Val + ymajor
            dYTextLoc = x1Val - g.MeasureString(LowValleyLabel, PicBox.Font).Width - xmin
            ylabelheight = g.MeasureString(LowValleyLabel, PicBox.Font).Height
            dXTextLoc = mHeight - (y1Val + ylabelheight / 2.0#)
            g.DrawString(LowValleyLabel, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'y2 axis
        y1Val = mYP(0) - ymajor
        x1Val = mXP(10) + g.MeasureString("0", PicBox.Font).Width
        ' Right-axis labels are depths with lNumYLabelDigits decimals.
        ymin = mYDatMin - yvalue
        For LineNum = 0 To lNumYGridLines
            ymin = ymin + yvalue
            LabelString = FormatNumber(ymin, lNumYLabelDigits, TriState.True, TriState.False, TriState.True) ' for left labels
            y1Val = y1Val + ymajor
            dYTextLoc = x1Val
            dXTextLoc = mHeight - (y1Val + g.MeasureString(LabelString, PicBox.Font).Height / 2.0#)
            g.DrawString(LabelString, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'now do minor grids
        xmin = g.MeasureString("0", PicBox.Font).Width
        x1Val = mXP(0) - 0.8 * xmin
        x2Val = mXP(10) + 0.8 * xmin
        y1Val = mYP(0) - ymajor
        For LineNum = 0 To lNumYGridLines
            y1Val = y1Val + ymajor
            g.DrawLine(GPen, x1Val, mHeight - y1Val, x2Val, mHeight - y1Val)
        Next LineNum

        'xy axis labels
        LabelString = "Elevation at Bridge (ft)"
        ' On screen the elevation title starts one "00" width from the panel's left edge, two text
        ' heights above the box top.
        x1Val = g.MeasureString("00", PicBox.Font).Width
        y1Val = mYP(10) + 2.0# * g.MeasureString(LabelString, PicBox.Font).Height
        dYTextLoc = x1Val
        dXTextLoc = mHeight - y1Val
        g.DrawString(LabelString, PicBox.Font, Brushes.Blue, dYTextLoc, dXTextLoc)
        ' The summary line in PlotWSLines starts from here. The width is measured with
        ' GenericTypographic so that no extra padding is included.
        mfTitleStartX = x1Val + g.MeasureString(LabelString, PicBox.Font, 10000, StringFormat.GenericTypographic).Width
        mfTitleStartY = mHeight - y1Val

        mfTitleStartX = x1Val + g.MeasureString(LabelString, PicBox.Font, 10000, StringFormat.GenericTypographic).Width
        mfTitleStartY = mHeight - y1Val


        LabelString = "Depth (ft)"
        ' The depth title is right-aligned one "00" width from the panel's right edge.
        x1Val = mWidth - g.MeasureString(LabelString, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        xlabelheight = g.MeasureString(LabelString, PicBox.Font).Height
        y1Val = mYP(10) + 2.0# * xlabelheight
        dYTextLoc = x1Val
        dXTextLoc = mHeight - y1Val
        g.DrawString(LabelString, PicBox.Font, Brushes.Blue, dYTextLoc, dXTextLoc)

        Dim thisDeckData(1) As Double
        If xdata.ValidDeckData = True Then
            xdata.LowerDeckData(thisDeckData)
            ' Deck stations go through AdjustedX like the rest of the bridge section, and deck
            ' elevations become depth.
            x1Val = (mcBridgeRiverValley.AdjustedX(thisDeckData(0)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1Val = (thisDeckData(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x2Val = (mcBridgeRiverValley.AdjustedX(thisDeckData(2)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2Val = (thisDeckData(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(XSDeckPen, x1Val, mHeight - y1Val, x2Val, mHeight - y2Val)
        End If

    End Sub
    ''' <summary>
    ''' Screen version of the valley ground line in red, with station labels, vertical and
    ''' horizontal grid lines, elevation and depth labels, the stationing title and the depth title.
    ''' </summary>
    Public Sub PlotValleyXSec(ByVal xdata As cXSectionData)
        ' This routine draws the cross-sectional data of a valley cross-sectional line
        Dim GPen As System.Drawing.Pen
        Dim RPen As System.Drawing.Pen
        Dim GrnPen As System.Drawing.Pen
        Dim x1Val, y1Val, x2Val, y2Val, dYTextLoc, dXTextLoc As Single
        Dim LineNum As Integer
        GPen = New Pen(Color.Black, 1)
        RPen = New Pen(Color.Red, 2)
        GrnPen = New Pen(Color.LawnGreen, 2)
        mNumSegments = xdata.NumDataPoints - 1
        Dim LabelString As String
        Dim LowValleyLabel As String
        For LineNum = 1 To mNumSegments - 1
            x1Val = (xdata.GetPointX(LineNum) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ' The valley offset puts valley elevations on the bridge reference before subtracting
            ' dLowValleyElev.
            y1Val = ((xdata.GetPointY(LineNum) + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)

            x2Val = (xdata.GetPointX(LineNum + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2Val = ((xdata.GetPointY(LineNum + 1) + mdValleyToRiverOffset - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(RPen, x1Val, mHeight - y1Val, x2Val, mHeight - y2Val)
        Next LineNum

        Dim xmajor, ymajor, xmin, ymin As Single
        Dim ylabelheight, xlabelheight As Single
        Dim xvalue, yvalue As Single

        xmajor = (mXP(10) - mXP(0)) / lNumXGridLines
        xvalue = (mXDatMax - mXDatMin) / lNumXGridLines
        x1Val = mXP(0) - xmajor
        xlabelheight = g.MeasureString("0", PicBox.Font).Height
        y1Val = mYP(0) - 0.5 * xlabelheight
        yvalue = mXDatMin - xvalue
        For LineNum = 0 To lNumXGridLines
            x1Val = x1Val + xmajor
            yvalue = yvalue + xvalue
            LabelString = FormatNumber(yvalue, lNumXLabelDigits, TriState.True, TriState.False, TriState.True) ' for left labels
            dYTextLoc = x1Val - g.MeasureString(LabelString, PicBox.Font).Width / 2.0#
            dXTextLoc = mHeight - y1Val
            g.DrawString(LabelString, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'now do minor grids
        x1Val = mXP(0) - xmajor
        y1Val = mYP(0) - 0.5 * xlabelheight + 0.1 * xlabelheight
        For LineNum = 0 To lNumXGridLines
            x1Val = x1Val + xmajor
            g.DrawLine(GPen, x1Val, mHeight - y1Val, x1Val, mHeight - mYP(10))
        Next LineNum
        g.DrawLine(GPen, x1Val, mHeight - y1Val, x1Val, mHeight - mYP(10))

        'Y AXIS gridlines
        ymajor = (mYP(10) - mYP(0)) / lNumYGridLines
        yvalue = (mYDatMax - mYDatMin) / lNumYGridLines
        y1Val = mYP(0) - ymajor
        xmin = g.MeasureString("0", PicBox.Font).Width
        x1Val = mXP(0)
        ' ymin is the running elevation label value, advanced before each label so the first label
        ' equals the range minimum.
        ymin = mYDatMin + dLowValleyElev - yvalue
        'H-ATD
        For LineNum = 0 To lNumYGridLines
            ymin = ymin + yvalue
            LowValleyLabel = FormatNumber(ymin, 2, TriState.True, TriState.False, TriState.True) ' for left labels
            y1Val = y1Val + ymajor
            dYTextLoc = x1Val - g.MeasureString(LowValleyLabel, PicBox.Font).Width - xmin
            ylabelheight = g.MeasureString(LowValleyLabel, PicBox.Font).Height
            dXTextLoc = mHeight - (y1Val + ylabelheight / 2.0#)
            g.DrawString(LowValleyLabel, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'y2 axis
        y1Val = mYP(0) - ymajor
        x1Val = mXP(10) + g.MeasureString("0", PicBox.Font).Width
        ymin = mYDatMin - yvalue
        For LineNum = 0 To lNumYGridLines
            ymin = ymin + yvalue
            LabelString = FormatNumber(ymin, lNumYLabelDigits, TriState.True, TriState.False, TriState.True) ' for left labels
            y1Val = y1Val + ymajor
            dYTextLoc = x1Val
            dXTextLoc = mHeight - (y1Val + g.MeasureString(LabelString, PicBox.Font).Height / 2.0#)
            g.DrawString(LabelString, PicBox.Font, Brushes.Black, dYTextLoc, dXTextLoc)
        Next LineNum

        'now do minor grids
        xmin = g.MeasureString("0", PicBox.Font).Width
        x1Val = mXP(0) - 0.8 * xmin
        x2Val = mXP(10) + 0.8 * xmin
        y1Val = mYP(0) - ymajor
        For LineNum = 0 To lNumYGridLines
            y1Val = y1Val + ymajor
            g.DrawLine(GPen, x1Val, mHeight - y1Val, x2Val, mHeight - y1Val)
        Next LineNum

        'xy axis labels
        xlabelheight = g.MeasureString("S", PicBox.Font).Width
        LabelString = "Valley Stationing (ft)"
        x1Val = (mXP(10) + mXP(0)) / 2.0# - g.MeasureString(LabelString, PicBox.Font).Width / 2.0#
        ' The title's top is two "S" widths above the panel's bottom edge, independent of the box
        ' position.
        y1Val = 2.0 * xlabelheight
        dYTextLoc = x1Val
        dXTextLoc = mHeight - y1Val
        g.DrawString(LabelString, PicBox.Font, Brushes.Blue, dYTextLoc, dXTextLoc)
        ' label depth, right justified
        LabelString = "Depth (ft)"
        ' The same depth title is drawn at the same spot by the bridge routine, so the two overlap
        ' exactly.
        x1Val = mWidth - g.MeasureString(LabelString, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        ymajor = g.MeasureString(LabelString, PicBox.Font).Height
        y1Val = mYP(10) + 2.0# * ymajor
        dYTextLoc = x1Val
        dXTextLoc = mHeight - y1Val
        g.DrawString(LabelString, PicBox.Font, Brushes.Blue, dYTextLoc, dXTextLoc)

    End Sub

    ''' <summary>
    ''' Uses g, so it can only run inside PlotTheData after g is created, once the y range, grid
    ''' count and label digits are set.
    ''' </summary>
    Public Sub FindPlotMarginsFromValleyData() ' must be called first from data in world units
        ' Iterates through the axis labels and sizes the margins from the
        ' last label on each axis so that the labels written to the grid
        ' are plotted.
        Dim maxstring As String = ""
        Dim l As Single = 0
        Dim ymajor, yvalue As Single
        Dim LineNumber As Integer

        'y axis gridlines
        ymajor = (mYDatMax - mYDatMin) / lNumYGridLines
        yvalue = mYDatMin + dLowValleyElev - ymajor

        For LineNumber = 0 To lNumYGridLines
            yvalue = yvalue + ymajor
            maxstring = FormatNumber(yvalue, 2, TriState.True, TriState.False, TriState.True)
        Next
        ' Padding of two zeros in front and one behind leaves room for the gap between the labels
        ' and the box.
        maxstring = "00" & maxstring & "0"
        l = g.MeasureString(maxstring, PicBox.Font).Width
        mXLeftMargin = l
        yvalue = mYDatMin - ymajor
        For LineNumber = 0 To lNumYGridLines
            yvalue = yvalue + ymajor
            maxstring = FormatNumber(yvalue, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next
        ' The right margin pads the last depth label with one zero in front and two behind. For
        ' example, a top depth label of "9" is measured as "0900".
        maxstring = "0" & maxstring & "00"
        l = g.MeasureString(maxstring, PicBox.Font).Width
        mXRightMargin = l
    End Sub



End Module
