' Draws the bridge cross-section backwater plot, either on the screen panel PicBox (PlotTheData)
' or on a landscape printed page (SendToPrinter, which drives pd_PrintPage). Both paths size the
' axes from the section extents, the computed stage plus h*, and the pier tops. They then fill
' module-level scale fields (mXP, mYP, mXTwipsPerUnit, mYTwipsPerUnit, mXDatMin, mYDatMin,
' dLowValleyElev, mHeight) and call helper routines that all read those fields. Elevations are
' plotted as depth above the lowest section point, measured upward from mYP(0) and flipped with
' mHeight - y because drawing coordinates grow downward. The helpers must run only after their
' driver has set this scale, and the screen helpers also need g, which exists only while
' PlotTheData runs.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module modBridgeBackwaterPlot
    ''' <summary>
    ''' Target panel for screen plots; its size sets the screen plot extent, and its Font is used
    ''' for all screen text and for measuring margins.
    ''' </summary>
    Public PicBox As Panel
    ''' <summary>
    ''' Graphics for the screen plot, created at the start of PlotTheData and disposed at its end,
    ''' so PlotBridgeXSec, PlotThePiers, PlotWSLines and Plot_b_Data can only draw while PlotTheData
    ''' is running.
    ''' </summary>
    Private g As Graphics


    Private mYBottomMargin As Single
    Private mYTopMargin As Single
    Private mXLeftMargin As Single
    Private mXRightMargin As Single
    Private mLeftAxisShift As Single
    Private mRightAxisShift As Single
    Private mTopBorderShift As Single
    Private mWidth As Single
    Private mHeight As Single
    ''' <summary>
    ''' Only indexes 0 and 10 are used: mXP(0)/mXP(10) are the left/right plot edges, and
    ''' mYP(0)/mYP(10) are the bottom/top plot edges, measured upward from the bottom before the
    ''' mHeight flip.
    ''' </summary>
    Private mXP() As Single
    Private mYP() As Single
    ''' <summary>
    ''' Data range of the axes after SetPlottingRange; on the Y axis this is a depth range starting
    ''' at zero, not an elevation range.
    ''' </summary>
    Private mXDatMin As Single
    Private mXDatMax As Single
    Private mYDatMax As Single
    Private mYDatMin As Single
    Private mNumSegments As Integer
    ''' <summary>
    ''' Drawing units per data unit on each axis, so a data value v maps to (v - min) * scale +
    ''' mXP(0) or mYP(0).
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
    Private vColor As Integer
    Public mcBridgeRiverValley As cBridgeRiverValley
    Private mdValleyToRiverOffset As Double
    Public mbPlotWSLine As Boolean
    ''' <summary>
    ''' Position just right of the "Elevation at Bridge (ft)" title, recorded by the cross-section
    ''' routines so that PlotWSLines can place the results summary beside it.
    ''' </summary>
    Private mfTitleStartX As Single
    Private mfTitleStartY As Single
    Public mcBackWaterComps As cBackWater
    Private dXPlotMin As Double
    Private dXPlotMax As Double
    Private lNumXGridLines As Integer
    Private lNumXLabelDigits As Integer
    ''' <summary>
    ''' Lowest elevation of the bridge section; subtracting it turns elevations into depths on the
    ''' plotted Y axis.
    ''' </summary>
    Private dLowValleyElev As Double
    Private dYPlotMin As Double
    Private dYPlotMax As Double
    Private lNumYGridLines As Integer
    Private lNumYLabelDigits As Integer
    Private dDmin As Double
    Private dDMax As Double
    Private mbPrint As Boolean
    Private myaxisxleft As Single

    ''' <summary>
    ''' Builds a landscape PrintDocument on the printer chosen in modPrinters, with pd_PrintPage
    ''' drawing the page, and either previews it in a dialog or prints it straight away. Any
    ''' exception is reported in a message box rather than passed to the caller.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try
            Dim pd As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument
            pd.PrinterSettings.PrinterName = modPrinters.SelectedPrinter
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pd.DefaultPageSettings.Landscape = True
            ' The preview dialog raises PrintPage itself, so pd.Print is called only on the
            ' non-preview path, and the page is drawn once per route.
            If DoPreview = True Then
                Dim DialPreview As PrintPreviewDialog = New PrintPreviewDialog
                DialPreview.Document = pd
                DialPreview.ShowDialog()
                DialPreview.Dispose()
            Else
                pd.Print()
            End If
            pd.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Draws a single printed page: a title block, the results summary line, and then the plot. It
    ''' derives the axis ranges and margins from the page bounds and stores them in the shared scale
    ''' fields before calling the Print* helpers, because all of them read those fields. mHeight is
    ''' set to the page height so the same upward-y math used on screen can be flipped onto the
    ''' page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim mTopMargin As Single
        Dim mLeftMargin As Single
        mTopMargin = ev.MarginBounds.Top
        mLeftMargin = ev.MarginBounds.Left

        Dim Pen1, PenT As System.Drawing.Pen
        Dim drawfont As Font
        Dim C, dXMinorTickInterval As Single
        Dim mstr As String
        Dim mMaxXLabelWidth As Single
        Dim mMaxXLabelHeight As Single
        Dim lCount As Integer

        Dim mTitleStartY As Single
        Dim mTitleStartX As Single

        ' The title starts halfway down the top margin so it sits above the printable area.
        mTitleStartY = mTopMargin / 2
        mTitleStartX = 0

        ' Make some pens.
        Pen1 = New Pen(Color.Black, 1)
        PenT = New Pen(Color.Black, 2)
        mMaxXLabelWidth = 0
        mMaxXLabelHeight = 0
        drawfont = New Font("Times New Roman", 10, FontStyle.Bold)
        Dim label As String
        label = "BACKWATER: BRIDGE"
        mMaxXLabelHeight = ev.Graphics.MeasureString(label, drawfont).Height()
        ' The width of the bold title plus two zeros becomes the horizontal offset at which the
        ' site ID is placed, leaving a small gap after the title.
        mMaxXLabelWidth = ev.Graphics.MeasureString(label & "00", drawfont).Width()
        mTitleStartX = mLeftMargin
        ev.Graphics.DrawString(label, drawfont, System.Drawing.Brushes.Black, mTitleStartX, mTitleStartY)

        drawfont = New Font("Times New Roman", 9)
        label = SiteIDString()
        mTitleStartX = mLeftMargin + mMaxXLabelWidth
        ' Lowers the smaller site-ID text by the difference in font heights so that its bottom
        ' lines up with the bottom of the bold title; for example, heights of 16 and 14 move it
        ' down 2 units.
        mTitleStartY = mTitleStartY + mMaxXLabelHeight - ev.Graphics.MeasureString(label, drawfont).Height()
        ev.Graphics.DrawString(label, drawfont, System.Drawing.Brushes.Black, mTitleStartX, mTitleStartY)

        mTitleStartY = mTitleStartY + 1.1 * mMaxXLabelHeight
        label = "RP(years)=" & mcBackWaterComps.BW_RP(1)
        label = label & ", Q(cfs)=" & FormatNumber(mcBackWaterComps.BW_Q(1), 0)
        label = label & ", h*(ft)=" & FormatNumber(mcBackWaterComps.BW_Hbw(1), 2)
        label = label & ", Freeboard(ft)=" & FormatNumber(mcBackWaterComps.BW_FreeBoard(1), 2)
        label = label & ", Bridge Stage(ft)=" & FormatNumber(mcBackWaterComps.BW_BridgeStage(1), 2)
        label = label & ", An2(ft^2)=" & FormatNumber(mcBackWaterComps.BW_An2(1), 1)
        label = label & ", Skewed An2(ft^2)=" & FormatNumber(mcBackWaterComps.BW_An2Skew(1), 1)
        label = label & ", Vn2(ft/s)=" & FormatNumber(mcBackWaterComps.BW_Vn2(1), 2)
        mTitleStartX = mLeftMargin
        ev.Graphics.DrawString(label, drawfont, System.Drawing.Brushes.Black, mTitleStartX, mTitleStartY)

        mTitleStartY = mTitleStartY + 1.1 * mMaxXLabelHeight

        ReDim mXP(10)
        ReDim mYP(10)

        mdValleyToRiverOffset = CDbl(mcBridgeRiverValley.ElevOffSet) + mcBridgeRiverValley.DatumAdjustment

        ' SetPlottingRange is relied on to fill in rounded plot limits, a grid line count and the
        ' number of label digits for the station axis.
        SetPlottingRange(mcBridgeRiverValley.BXSection.Xmin, mcBridgeRiverValley.BXSection.Xmax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = CSng(dXPlotMin)
        mXDatMax = CSng(dXPlotMax)
        mYDatMin = CSng(mcBridgeRiverValley.BXSection.Ymin)
        mYDatMax = CSng(mcBridgeRiverValley.BXSection.Ymax)

        ' Raises the top of the Y range to one foot above stage plus h* when that water surface
        ' would otherwise be clipped above the section's highest point.
        If mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1) > mYDatMax Then
            mYDatMax = CSng(mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1) + 1)
        End If

        'also don't forget piers
        Dim ip As Integer
        Dim isort As Integer
        Dim nact As Integer
        Dim Acell As Double

        ' Pier tops can also reach above the section, so the top is raised to 0.1 above any active
        ' pier top that would not fit.
        Piers.SortAscending()
        nact = Piers.NumActivePiers
        For ip = 1 To nact
            isort = Piers.SortedIndex(ip)
            Acell = Piers.PierTOP(isort)
            If Acell + 0.1 > mYDatMax Then
                mYDatMax = CSng(Acell + 0.1)
            End If
        Next ip

        ' The Y axis is ranged as depth from 0 to (top minus lowest elevation); dLowValleyElev
        ' keeps the offset so the left labels can still show elevations.
        dDmin = 0
        dDMax = mYDatMax - mYDatMin
        dLowValleyElev = mYDatMin
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mYDatMin = CSng(dYPlotMin)
        mYDatMax = CSng(dYPlotMax)

        'find minimum margins.  First measurement is ylabels back ones
        mstr = ""
        C = 0
        Dim dYMjrTickInt As Single
        ' Data units per Y grid step; for example, a 0–20 depth range with 4 grid lines gives 5.
        dYMjrTickInt = CSng((mYDatMax - mYDatMin) / lNumYGridLines)
        Dim dYVal As Single
        ' Starts one step below so that the first pass through the loop yields the bottom label.
        ' Because mstr is overwritten on each pass, only the top (last) elevation label is kept
        ' for measuring.
        dYVal = CSng(dLowValleyElev - mYDatMin - dYMjrTickInt)
        For lCount = 0 To lNumYGridLines
            dYVal = dYVal + dYMjrTickInt
            mstr = FormatNumber(dYVal, 2, TriState.True, TriState.False, TriState.True)
        Next
        ' Padding the top elevation label with extra zeros gives room for the tick gap, and its
        ' measured width becomes the left margin.
        mstr = "00" & mstr & "0"
        C = ev.Graphics.MeasureString(mstr, PicBox.Font).Width()

        'margin distance is one symbol plus character size
        'x left margin is lengths of labels
        mXLeftMargin = C

        'find max x label length for xmargin.
        dYVal = CSng(mYDatMin - dYMjrTickInt)
        For lCount = 0 To lNumYGridLines
            dYVal = dYVal + dYMjrTickInt
            mstr = FormatNumber(dYVal, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next
        mstr = "0" & mstr & "00"
        C = ev.Graphics.MeasureString(mstr, PicBox.Font).Width()
        mXRightMargin = C

        mHeight = ev.PageBounds.Height()
        'Find height of character string "Q"
        dXMinorTickInterval = ev.Graphics.MeasureString("Q", drawfont).Height

        mYBottomMargin = 2.6 * dXMinorTickInterval
        mYTopMargin = 3 * dXMinorTickInterval
        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        ' Measured upward from the page bottom; after the mHeight flip, the plot bottom sits
        ' mYBottomMargin above MarginBounds.Bottom, which leaves room for the station labels and
        ' axis title.
        mYP(0) = ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin
        ' After the flip, the plot top lands mYTopMargin below the current title position, so the
        ' plot never overlaps the summary text.
        mYP(10) = (ev.PageBounds.Height - mTitleStartY - mYTopMargin)
        ' Example: a plot 800 units wide covering stations 0–400 gives 2 units per foot; a
        ' 400-unit-tall area over depths 0–20 gives 20 per foot.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
        ' The cross-section is drawn first because it also records the axis-title position; piers,
        ' b markers and water lines are drawn over it.
        PrintBridgeXSec(mcBridgeRiverValley.BXSection, ev)
        'print the piers
        PrintThePiers(mcBridgeRiverValley.BXSection, Piers, True, ev)

        'print the "b" data
        Print_b_Data(ev)
        If mbPlotWSLine = True Then
            PrintWSLines(ev)
        End If

    End Sub
    ''' <summary>
    ''' Prints the ground profile, station and elevation/depth labels, grid lines, axis titles and,
    ''' if present, the lower deck line, using the scale set by pd_PrintPage. Each Y value is mapped
    ''' as (elev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0) and drawn at mHeight minus
    ''' that value. For example, elevation 105 with a low point of 100, mYDatMin 0, scale 20 and
    ''' mYP(0) 50 gives 150 above the bottom.
    ''' </summary>
    Public Sub PrintBridgeXSec(ByVal xdata As cBridgeXSection, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim drawfont As Font
        Dim Pen1, PenT, penl As System.Drawing.Pen
        Dim X0 As Single
        Dim y0 As Single
        Dim X1 As Single
        Dim y1 As Single
        Dim mstr As String
        drawfont = New System.Drawing.Font("Times New Roman", 9)
        Pen1 = New Pen(Color.Black, 1)
        PenT = New Pen(Color.Black, 2)
        penl = New Pen(Color.Black, 1)
        Dim xMajorTickInterval As Single

        mNumSegments = xdata.NumDataPoints - 1
        Dim i As Integer
        ' Joins point i to point i+1 for i from 1 up to NumDataPoints - 2, so the last point used
        ' is NumDataPoints - 1.
        For i = 1 To mNumSegments - 1
            X0 = CSng((xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y0 = CSng((xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X1 = CSng((xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y1 = CSng((xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            Using segPen As New System.Drawing.Pen(Color.Red, 2)
                ev.Graphics.DrawLine(segPen, X0, mHeight - y0, X1, mHeight - y1)
            End Using
        Next i

        'define plot begin and ending points
        xMajorTickInterval = CSng((mXP(10) - mXP(0)) / lNumXGridLines)
        Dim dXVal As Single
        Dim dDX As Single
        dDX = CSng((mXDatMax - mXDatMin) / (lNumXGridLines))
        Dim ax As Single
        ax = CSng(mXP(0) - xMajorTickInterval)
        Dim Zh As Single
        Zh = ev.Graphics.MeasureString("0", drawfont).Height()
        Dim yx As Single
        ' Station labels start half a character height below the plot bottom and are centred
        ' horizontally on their tick.
        yx = CSng(mYP(0) - 0.5 * Zh)
        dXVal = mXDatMin - dDX
        For i = 0 To lNumXGridLines
            ax = ax + xMajorTickInterval
            dXVal = dXVal + dDX
            mstr = FormatNumber(dXVal, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            X0 = ax - (ev.Graphics.MeasureString(mstr, drawfont).Width()) / 2
            y0 = CSng(mHeight - yx)
            ev.Graphics.DrawString(mstr, drawfont, System.Drawing.Brushes.Black, X0, y0)
        Next i


        ' Vertical grid lines run from 0.4 character heights below the axis up to the plot top;
        ' the line after the loop is drawn at the last tick position again.
        ax = CSng(mXP(0) - xMajorTickInterval)
        yx = CSng(mYP(0) - 0.5 * Zh + 0.1 * Zh)
        For i = 0 To lNumXGridLines
            ax = ax + xMajorTickInterval
            ev.Graphics.DrawLine(Pen1, ax, mHeight - yx, ax, mHeight - mYP(10))
        Next i
        ev.Graphics.DrawLine(Pen1, ax, mHeight - yx, ax, mHeight - mYP(10))

        Dim dYMajorTickInt As Single
        Dim dDY As Single
        Dim dYVal As Single
        dYMajorTickInt = CSng((mYP(10) - mYP(0)) / lNumYGridLines)
        dDY = CSng((mYDatMax - mYDatMin) / (lNumYGridLines))

        yx = CSng(mYP(0) - dYMajorTickInt)
        Dim Ac As Single
        Ac = ev.Graphics.MeasureString("0", drawfont).Width()
        ax = mXP(0)
        ' Left labels show elevation, that is, depth plus the lowest elevation. For example, a low
        ' point of 100 with 5-foot steps gives 100, 105, 110 and so on, always with 2 decimals.
        dYVal = CSng(dLowValleyElev - mYDatMin - dDY)
        For i = 0 To lNumYGridLines
            dYVal = dYVal + dDY
            mstr = FormatNumber(dYVal, 2, TriState.True, TriState.False, TriState.True)
            yx = yx + dYMajorTickInt
            ' Right-aligned so that each label ends one "0" width left of the plot edge, and
            ' vertically centred on its grid line by offsetting half the text height.
            X0 = ax - ev.Graphics.MeasureString(mstr, drawfont).Width() - Ac
            y0 = CSng(mHeight - (yx + ev.Graphics.MeasureString(mstr, drawfont).Height() / 2))
            ev.Graphics.DrawString(mstr, drawfont, System.Drawing.Brushes.Black, X0, y0)
        Next i

        ' Right labels show the raw depth values with the digit count from SetPlottingRange,
        ' starting one "0" width right of the plot.
        yx = CSng(mYP(0) - dYMajorTickInt)
        ax = CSng(mXP(10) + ev.Graphics.MeasureString("0", drawfont).Width())
        dYVal = CSng(mYDatMin - dDY)
        For i = 0 To lNumYGridLines
            dYVal = dYVal + dDY
            mstr = FormatNumber(dYVal, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            yx = yx + dYMajorTickInt
            X0 = ax
            y0 = CSng(mHeight - (yx + ev.Graphics.MeasureString(mstr, drawfont).Height() / 2))
            ev.Graphics.DrawString(mstr, drawfont, System.Drawing.Brushes.Black, X0, y0)
        Next i


        Ac = ev.Graphics.MeasureString("0", drawfont).Width()
        X0 = CSng(mXP(0) - 0.8 * Ac)
        X1 = CSng(mXP(10) + 0.8 * Ac)
        ' Horizontal grid lines extend 0.8 of a character beyond both plot edges so they reach
        ' toward the labels.
        yx = CSng(mYP(0) - dYMajorTickInt)
        For i = 0 To lNumYGridLines
            yx = yx + dYMajorTickInt
            ev.Graphics.DrawLine(Pen1, X0, mHeight - yx, X1, mHeight - yx)
        Next i

        mstr = "Elevation at Bridge (ft)"
        X0 = ev.MarginBounds.Left
        ' The axis title sits two text heights above the plot top at the left margin.
        y0 = CSng(mYP(10) + 2 * ev.Graphics.MeasureString(mstr, drawfont).Height())
        ev.Graphics.DrawString(mstr, drawfont, System.Drawing.Brushes.Blue, X0, mHeight - y0)
        ' The wide layout width stops wrapping during measurement, and the recorded end point
        ' marks where text after this title can begin.
        mfTitleStartX = X0 + ev.Graphics.MeasureString(mstr, drawfont, 10000, System.Drawing.StringFormat.GenericTypographic).Width()
        mfTitleStartY = mHeight - y0

        mstr = "Depth (ft)"
        X0 = ev.MarginBounds.Right - ev.Graphics.MeasureString(mstr, drawfont).Width()
        yx = ev.Graphics.MeasureString(mstr, drawfont).Height()
        y0 = CSng(mYP(10) + 2 * yx)
        ev.Graphics.DrawString(mstr, drawfont, System.Drawing.Brushes.Blue, X0, mHeight - y0)

        yx = ev.Graphics.MeasureString("S", drawfont).Width()
        mstr = "Bridge Stationing (ft)"
        X0 = CSng((mXP(10) + mXP(0)) / 2 - ev.Graphics.MeasureString(mstr, drawfont).Width() / 2)
        ' Puts the station axis title just above the bottom page margin, offset by the width of an
        ' "S"; it is centred under the plot.
        y0 = CSng(ev.PageBounds.Height() - ev.MarginBounds.Bottom + 1 * yx)
        ev.Graphics.DrawString(mstr, drawfont, System.Drawing.Brushes.Blue, X0, mHeight - y0)

        'show deck if defined
        Dim xd(1) As Double
        ' The deck line is drawn only when the section reports valid deck data; LowerDeckData is
        ' read as two end points (x, y, x, y) in xd(0..3).
        If xdata.ValidDeckData = True Then
            xdata.LowerDeckData(xd)
            X0 = CSng((xd(0) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y0 = CSng((xd(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            Dim xE2 As Single
            xE2 = CSng((xd(2) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            Dim yE2 As Single
            yE2 = CSng((xd(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ev.Graphics.DrawLine(New System.Drawing.Pen(Color.Green, 2), X0, mHeight - y0, xE2, mHeight - yE2)

        End If

    End Sub

    ''' <summary>
    ''' Prints each active pier as a hatched, outlined rectangle. The sides are at the pier's centre
    ''' station plus or minus half its width. The top is the pier top elevation, and the bottom is
    ''' the lower of the two ground elevations under the pier's edges, so the rectangle reaches the
    ''' ground on both sides. bPlotPiers is not consulted.
    ''' </summary>
    Public Sub PrintThePiers(ByVal xdata As cBridgeXSection, ByVal cPiers As cPiers, ByVal bPlotPiers As Boolean, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim Pcent As Double
        Dim Pel2 As Double
        Dim Pel1 As Double
        Dim Pwid As Double
        Dim penGT As System.Drawing.Pen
        Dim brush1 As Drawing2D.HatchBrush
        Dim Myrect As Rectangle
        Dim isort As Integer
        penGT = New Pen(Color.Black, 1)
        Dim xS2 As Single
        Dim yS As Single
        Dim xE2 As Single
        Dim yE As Single
        Dim Top As Double
        ' Piers are visited in the order given by SortedIndex after sorting; each drawn value is
        ' read through that sorted index.
        cPiers.SortAscending()
        brush1 = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Color.Black, Color.White)
        For ip As Integer = 1 To cPiers.NumActivePiers
            isort = CInt(cPiers.SortedIndex(ip))
            Pwid = CDbl(cPiers.PierWidth(isort))
            Pwid = Pwid / 2
            ' The default indexed member of cPiers is used here as the pier's centre station.
            Pcent = CDbl(cPiers((isort)))
            Pel1 = CDbl(xdata.ElevFromStation(Pcent - Pwid))
            Pel2 = CDbl(xdata.ElevFromStation(Pcent + Pwid))
            ' Taking the lower edge elevation makes the pier reach down to the ground on a sloping
            ' bank instead of stopping above it.
            If Pel2 < Pel1 Then
                Pel1 = Pel2
            End If
            ' The top elevation is read from the module-level Piers object, while the width and
            ' centre come from the cPiers argument.
            Top = CDbl(Piers.PierTOP(isort))
            xS2 = (Pcent - Pwid - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yE = (CDbl(Pel1 - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xE2 = (Pcent + Pwid - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yS = (CDbl(Top - dLowValleyElev) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            Myrect = New Rectangle()
            Myrect.X = CInt(xS2)
            ' yS is the higher (top) value measured from the bottom, so mHeight - yS is the
            ' rectangle's top in drawing coordinates, and yS - yE is a positive height whenever
            ' the top is above the ground.
            Myrect.Y = CInt(mHeight - yS)
            Myrect.Width = CInt(xE2 - xS2)
            Myrect.Height = CInt(yS - yE)
            ev.Graphics.FillRectangle(brush1, Myrect)
            ev.Graphics.DrawRectangle(penGT, Myrect)
        Next

    End Sub
    ''' <summary>
    ''' Draws the full screen plot on PicBox. It computes the same axis ranges as pd_PrintPage but
    ''' takes its margins from the panel size and font, then calls the Plot* helpers, which share g
    ''' and the scale fields. The order matters: PlotBridgeXSec sets the title position that
    ''' PlotWSLines uses for the results text, and g is disposed only after every helper has
    ''' finished.
    ''' </summary>
    Public Sub PlotTheData()

        g = PicBox.CreateGraphics
        Dim a As Double
        Dim iPier As Integer
        Dim isort As Integer
        Dim Pen1, PenT, PenGT, PenC As System.Drawing.Pen
        Dim Penl As System.Drawing.Pen
        PenC = New Pen(Color.Black, 1)
        PenT = New Pen(Color.Red, 2)
        PenGT = New Pen(Color.LawnGreen, 2)
        Penl = New Pen(Color.Red, 1)
        Pen1 = New Pen(Color.Blue, 1)
        Dim Pen2 As Pen
        Pen2 = New Pen(Color.Black, 2)

        ReDim mXP(10)
        ReDim mYP(10)

        mdValleyToRiverOffset = CDbl(mcBridgeRiverValley.ElevOffSet) + mcBridgeRiverValley.DatumAdjustment

        SetPlottingRange(mcBridgeRiverValley.BXSection.Xmin, mcBridgeRiverValley.BXSection.Xmax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = CSng(dXPlotMin)
        mXDatMax = CSng(dXPlotMax)
        mYDatMin = CSng(mcBridgeRiverValley.BXSection.Ymin)
        mYDatMax = CSng(mcBridgeRiverValley.BXSection.Ymax)

        ' As on the printed page, the Y range is extended to fit stage plus h* (plus one foot) and
        ' every active pier top (plus 0.1).
        If mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1) > mYDatMax Then
            mYDatMax = CSng(mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1) + 1)
        End If

        'also don't forget piers
        Piers.SortAscending()
        For iPier = 1 To Piers.NumActivePiers
            isort = Piers.SortedIndex(iPier)
            a = Piers.PierTOP(isort)
            If a + 0.1 > mYDatMax Then
                mYDatMax = CSng(a + 0.1)
            End If
        Next

        ' Converts the Y axis to a depth range 0..(top - lowest elevation) before rounding; this
        ' depth range drives both the scale and the right-hand labels.
        dDmin = 0
        dDMax = mYDatMax - mYDatMin
        dLowValleyElev = mYDatMin
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mYDatMin = CSng(dYPlotMin)
        mYDatMax = CSng(dYPlotMax)

        ' The panel's size becomes the drawing extent, and mHeight is the value used to flip
        ' upward plot coordinates onto the panel.
        mWidth = PicBox.Width()
        mHeight = PicBox.Height()

        'find minimum margins.  First measurement is ylabels back ones
        Dim mstr As String
        Dim lCount As Integer
        Dim A2 As Single
        mstr = ""
        A2 = 0
        Dim dYMjrTickInt As Single
        dYMjrTickInt = CSng((mYDatMax - mYDatMin) / lNumYGridLines)
        Dim dYVal As Single
        dYVal = CSng(dLowValleyElev - mYDatMin - dYMjrTickInt)
        For lCount = 0 To lNumYGridLines
            dYVal = dYVal + dYMjrTickInt
            mstr = FormatNumber(dYVal, 2)
        Next
        ' Only the top elevation label is left after the loop; padded with zeros, its width sets
        ' the left margin. The next block measures the depth labels in the same way to set the
        ' right margin.
        mstr = "00" & mstr & "0"
        A2 = g.MeasureString(mstr, PicBox.Font).Width


        'margin distance is one symbol plus character size
        'x left margin is lengths of labels
        mXLeftMargin = A2

        'find max x label length for xmargin.
        dYVal = CSng(mYDatMin - dYMjrTickInt)
        For lCount = 0 To lNumYGridLines
            dYVal = dYVal + dYMjrTickInt
            mstr = FormatNumber(dYVal, lNumYLabelDigits)
        Next
        mstr = "0" & mstr & "00"
        A2 = g.MeasureString(mstr, PicBox.Font).Width
        mXRightMargin = A2

        A2 = g.MeasureString("Q", PicBox.Font).Height
        ' The bottom margin is 3.6 line heights, enough for the station labels and the "Bridge
        ' Stationing (ft)" title below the plot; the top margin is 3 line heights for the axis
        ' titles and summary.
        mYBottomMargin = 3.6 * A2
        mYTopMargin = 3 * A2
        mXP(0) = mXLeftMargin
        mXP(10) = mWidth - mXRightMargin
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin
        ' Example: on a 600-wide panel with margins of 60 and 50 and stations 0–500, (540 - 60) /
        ' 500 gives 0.96 drawing units per foot.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        PlotBridgeXSec(mcBridgeRiverValley.BXSection)
        'plot the piers
        PlotThePiers(mcBridgeRiverValley.BXSection, Piers, True)
        ' Water-surface lines, with the results summary, are drawn only when mbPlotWSLine is set;
        ' the b markers are always drawn last, on top.
        If mbPlotWSLine = True Then
            PlotWSLines()
        End If
        Plot_b_Data()
        g.Dispose()

    End Sub
    ''' <summary>
    ''' Screen counterpart of PrintBridgeXSec: it draws the ground profile in red, station and
    ''' elevation/depth labels, grid lines, axis titles and the lower deck line in green, all with g
    ''' and PicBox.Font and the scale set by PlotTheData.
    ''' </summary>
    Public Sub PlotBridgeXSec(ByVal xdata As cBridgeXSection)
        Dim Pen1, PenT, penl As System.Drawing.Pen
        Dim X0 As Single
        Dim X1 As Single
        Dim y0 As Single
        Dim y1 As Single
        Dim xText As Single
        Dim yText As Single
        Pen1 = New Pen(Color.Black, 1)
        PenT = New Pen(Color.Red, 2)
        penl = New Pen(Color.LawnGreen, 2)
        Dim xS As String
        Dim yS As String
        Dim xMajorTickInterval As Single
        Dim i As Integer

        mNumSegments = xdata.NumDataPoints - 1
        For i = 1 To mNumSegments - 1
            X0 = CSng((xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y0 = CSng((xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X1 = CSng((xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y1 = CSng((xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(PenT, X0, mHeight - y0, X1, mHeight - y1)
        Next i

        'define plot begin and ending points
        xMajorTickInterval = CSng((mXP(10) - mXP(0)) / lNumXGridLines)
        Dim dDX As Single
        Dim dXVal As Single
        Dim xMjrt As String
        dDX = CSng((mXDatMax - mXDatMin) / (lNumXGridLines))
        X0 = CSng(mXP(0) - xMajorTickInterval)
        Dim Zh As Single
        Zh = g.MeasureString("0", PicBox.Font).Height
        ' Station labels hang half a character height below the plot bottom, and the vertical grid
        ' lines start 0.4 heights below it.
        y0 = CSng(mYP(0) - 0.5 * Zh)
        dXVal = mXDatMin - dDX
        For i = 0 To lNumXGridLines
            X0 = X0 + xMajorTickInterval
            dXVal = dXVal + dDX
            xS = FormatNumber(dXVal, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            xText = CSng(X0 - g.MeasureString(xS, PicBox.Font).Width() / 2)
            yText = CSng(mHeight - y0)
            xMjrt = xS
            g.DrawString(xMjrt, PicBox.Font, System.Drawing.Brushes.Black, xText, yText)
        Next i

        X0 = CSng(mXP(0) - xMajorTickInterval)
        y0 = CSng(mYP(0) - 0.5 * Zh + 0.1 * Zh)
        Dim j As Integer
        For j = 0 To lNumXGridLines
            X0 = X0 + xMajorTickInterval
            g.DrawLine(Pen1, X0, mHeight - y0, X0, mHeight - mYP(10))
        Next j
        g.DrawLine(Pen1, X0, mHeight - y0, X0, mHeight - mYP(10))

        Dim dDY As Single
        Dim dYVal As Single
        Dim dYMajorTickInt As Single
        dYMajorTickInt = CSng((mYP(10) - mYP(0)) / lNumYGridLines)
        dDY = CSng((mYDatMax - mYDatMin) / (lNumYGridLines))

        y0 = CSng(mYP(0) - dYMajorTickInt)
        Dim C As Single
        C = g.MeasureString("0", PicBox.Font).Width
        X0 = mXP(0)
        ' Elevation labels count up from the lowest elevation in dDY steps; the depth labels on
        ' the right start from mYDatMin.
        dYVal = CSng(dLowValleyElev - mYDatMin - dDY)
        For i = 0 To lNumYGridLines
            dYVal = dYVal + dDY
            xS = FormatNumber(dYVal, 2, TriState.True, TriState.False, TriState.True)
            y0 = y0 + dYMajorTickInt
            xText = CSng(X0 - g.MeasureString(xS, PicBox.Font).Width() - C)
            Dim Z As Single
            Z = g.MeasureString(xS, PicBox.Font).Height
            yText = CSng(mHeight - (y0 + Z / 2))
            g.DrawString(xS, PicBox.Font, System.Drawing.Brushes.Black, xText, yText)
        Next i


        y0 = CSng(mYP(0) - dYMajorTickInt)
        X0 = CSng(mXP(10) + g.MeasureString("0", PicBox.Font).Width())
        dYVal = CSng(mYDatMin - dDY)
        For i = 0 To lNumYGridLines
            dYVal = dYVal + dDY
            yS = FormatNumber(dYVal, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            y0 = y0 + dYMajorTickInt
            xText = X0
            yText = CSng(mHeight - (y0 + g.MeasureString(yS, PicBox.Font).Height() / 2))
            g.DrawString(yS, PicBox.Font, System.Drawing.Brushes.Black, xText, yText)
        Next i

        C = g.MeasureString("0", PicBox.Font).Width()
        X0 = CSng(mXP(0) - 0.8 * C)
        X1 = CSng(mXP(10) + 0.8 * C)
        y0 = CSng(mYP(0) - dYMajorTickInt)
        For i = 0 To lNumYGridLines
            y0 = y0 + dYMajorTickInt
            g.DrawLine(Pen1, X0, mHeight - y0, X1, mHeight - y0)
        Next i

        'draw title
        xS = "Elevation at Bridge (ft)"
        ' On screen, the elevation title is indented by two zero widths from the panel edge
        ' instead of a page margin.
        X0 = g.MeasureString("00", PicBox.Font).Width()
        y0 = CSng(mYP(10) + 2 * (g.MeasureString(xS, PicBox.Font).Height()))
        g.DrawString(xS, PicBox.Font, System.Drawing.Brushes.Blue, X0, mHeight - y0)
        ' Records where this title ends so that PlotWSLines can write the results summary on the
        ' same line just after it.
        mfTitleStartX = X0 + g.MeasureString(xS, PicBox.Font, 10000, System.Drawing.StringFormat.GenericTypographic()).Width()
        mfTitleStartY = mHeight - y0


        xS = "Depth (ft)"
        ' "Depth (ft)" is right-aligned two zero widths in from the panel's right edge, above the
        ' right-hand labels.
        X0 = mWidth - g.MeasureString(xS, PicBox.Font).Width() - g.MeasureString("00", PicBox.Font).Width()
        y0 = g.MeasureString(xS, PicBox.Font).Height()
        y0 = CSng(mYP(10) + 2 * (y0))
        g.DrawString(xS, PicBox.Font, System.Drawing.Brushes.Blue, X0, mHeight - y0)
        'extra title
        y0 = g.MeasureString("S", PicBox.Font).Width
        xS = "Bridge Stationing (ft)"
        X0 = CSng((mXP(10) + mXP(0)) / 2 - g.MeasureString(xS, PicBox.Font).Width() / 2)
        ' Places the station title at twice an "S" width above the panel bottom, inside the
        ' 3.6-line bottom margin.
        y0 = 2 * y0
        g.DrawString(xS, PicBox.Font, System.Drawing.Brushes.Blue, X0, mHeight - y0)

        'show deck if defined
        Dim xd(1) As Double
        ' Draws the deck only when ValidDeckData is true; xd holds the two end points as (x, y, x,
        ' y).
        If xdata.ValidDeckData = True Then
            xdata.LowerDeckData(xd)
            X0 = CSng((xd(0) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y0 = CSng((xd(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X1 = CSng((xd(2) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y1 = CSng((xd(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(penl, X0, mHeight - y0, X1, mHeight - y1)
        End If
    End Sub
    ''' <summary>
    ''' Screen counterpart of PrintThePiers: it draws each active pier as a hatched rectangle from
    ''' the lower ground elevation at its edges up to its top elevation. bPlotPiers is not
    ''' consulted.
    ''' </summary>
    Public Sub PlotThePiers(ByVal xdata As cBridgeXSection, ByVal cPiers As cPiers, ByVal bPlotPiers As Boolean)
        Dim Top As Double
        Dim Pcent As Double
        Dim Pel2 As Double
        Dim Pel1 As Double
        Dim Pwid As Double
        Dim xS2 As Single
        Dim yS As Single
        Dim xE2 As Single
        Dim yE As Single
        Dim Pen1 As System.Drawing.Pen
        Pen1 = New Pen(Color.Black, 1)
        cPiers.SortAscending()
        Dim brush1 As Drawing2D.HatchBrush
        brush1 = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.BackwardDiagonal, Color.Black, Color.White)
        Dim Myrect As Rectangle
        Dim isort As Integer
        For ip As Integer = 1 To cPiers.NumActivePiers
            isort = CInt(cPiers.SortedIndex(ip))
            Pwid = CDbl(cPiers.PierWidth(isort))
            Pwid = Pwid / 2
            Pcent = CDbl(cPiers((isort)))
            ' The edge stations are passed as Single here, whereas the print version passes
            ' Double.
            Pel1 = CDbl(xdata.ElevFromStation(CSng(Pcent - Pwid)))
            Pel2 = CDbl(xdata.ElevFromStation(CSng(Pcent + Pwid)))
            If Pel2 < Pel1 Then
                Pel1 = Pel2
            End If
            Top = CDbl(Piers.PierTOP(isort))
            xS2 = CSng((Pcent - Pwid - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ' yE is the pier bottom and yS the pier top, both measured upward; the rectangle's top
            ' is therefore at mHeight - yS and its height is yS - yE.
            yE = CSng((Pel1 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            xE2 = CSng((Pcent + Pwid - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yS = CSng((Top - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            Myrect = New Rectangle()
            Myrect.X = CInt(xS2)
            Myrect.Y = CInt(mHeight - yS)
            Myrect.Width = CInt(xE2 - xS2)
            Myrect.Height = CInt(yS - yE)
            g.FillRectangle(brush1, Myrect)
            g.DrawRectangle(Pen1, Myrect)
        Next

    End Sub
    ''' <summary>
    ''' Draws two water surfaces across the bridge section on screen: stage plus h* in red and stage
    ''' alone in blue, each labelled at the middle of its first segment. It then writes the results
    ''' summary after the elevation axis title. The summary position comes from mfTitleStartX/Y, so
    ''' PlotBridgeXSec must have run first.
    ''' </summary>
    Public Sub PlotWSLines()
        Dim iWSLine As Integer
        Dim X01 As Single
        Dim Y01 As Single
        Dim X02 As Single
        Dim Y02 As Single
        Dim Pentw As Pen
        Dim Pentc As Pen
        Pentw = New Pen(Color.Red, 1.5)
        Pentc = New Pen(Color.Blue, 1.5)

        Dim AWSLine As cWSLine
        Dim X0 As Single
        Dim y0 As Single
        Dim xT As Single
        Dim yT As Single
        Dim Tstr As String
        Tstr = ""
        AWSLine = New cWSLine
        ' GetWSPlotLines is given only the water elevation and fills AWSLine with line segments;
        ' GetLinePoint values 1–4 are read as x1, y1, x2, y2.
        AWSLine.WSElev = mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1)
        mcBridgeRiverValley.BXSection.GetWSPlotLines(AWSLine)
        For iWSLine = 1 To AWSLine.NumberOfLines
            X01 = CSng((AWSLine.GetLinePoint(iWSLine, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            Y01 = CSng((AWSLine.GetLinePoint(iWSLine, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X02 = CSng((AWSLine.GetLinePoint(iWSLine, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            Y02 = CSng((AWSLine.GetLinePoint(iWSLine, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(Pentw, X01, mHeight - Y01, X02, mHeight - Y02)
        Next iWSLine

        'draw a text WS at the middle of the first line

        If AWSLine.NumberOfLines > 0 Then
            ' The label is centred on the first segment's midpoint and raised by one text height
            ' so that it sits above the upper water line.
            iWSLine = 1
            Tstr = "Stage at Bridge + h*"
            xT = CSng(((AWSLine.GetLinePoint(iWSLine, 1) + AWSLine.GetLinePoint(iWSLine, 3)) / 2 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yT = CSng((AWSLine.GetLinePoint(iWSLine, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X0 = CSng(xT - g.MeasureString(Tstr, PicBox.Font).Width() / 2)
            y0 = CSng(mHeight - yT - g.MeasureString(Tstr, PicBox.Font).Height())
            g.DrawString(Tstr, PicBox.Font, System.Drawing.Brushes.Black, X0, y0)
        End If

        ' A fresh cWSLine is used for the second surface so that none of the first set of segments
        ' carries over.
        AWSLine = New cWSLine
        AWSLine.WSElev = mcBackWaterComps.BW_BridgeStage(1)
        mcBridgeRiverValley.BXSection.GetWSPlotLines(AWSLine)
        For iWSLine = 1 To AWSLine.NumberOfLines
            X01 = CSng((AWSLine.GetLinePoint(iWSLine, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            Y01 = CSng((AWSLine.GetLinePoint(iWSLine, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X02 = CSng((AWSLine.GetLinePoint(iWSLine, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            Y02 = CSng((AWSLine.GetLinePoint(iWSLine, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(Pentc, X01, mHeight - Y01, X02, mHeight - Y02)
        Next iWSLine

        'draw a text WS at the middle of the first line

        If AWSLine.NumberOfLines > 0 Then
            iWSLine = 1
            Tstr = "Stage at Bridge"
            xT = CSng(((AWSLine.GetLinePoint(iWSLine, 1) + AWSLine.GetLinePoint(iWSLine, 3)) / 2 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yT = CSng((AWSLine.GetLinePoint(iWSLine, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X0 = CSng(xT - g.MeasureString(Tstr, PicBox.Font).Width() / 2)
            ' The lower surface's label is drawn with its top on the line, so it hangs below, away
            ' from the upper label.
            y0 = CSng(mHeight - yT)
            g.DrawString(Tstr, PicBox.Font, System.Drawing.Brushes.Black, X0, y0)
        End If

        ' The results summary is built from entry 1 of each backwater result, with fixed decimal
        ' places per quantity.
        Tstr = "RP(years)=" & mcBackWaterComps.BW_RP(1)
        Tstr = Tstr & ", Q(cfs)=" & FormatNumber(mcBackWaterComps.BW_Q(1), 0)
        Tstr = Tstr & ", h*(ft)=" & FormatNumber(mcBackWaterComps.BW_Hbw(1), 2)
        Tstr = Tstr & ", Freeboard(ft)=" & FormatNumber(mcBackWaterComps.BW_FreeBoard(1), 2)
        Tstr = Tstr & ", Bridge Stage(ft)=" & FormatNumber(mcBackWaterComps.BW_BridgeStage(1), 2)
        Tstr = Tstr & ", An2(ft^2)=" & FormatNumber(mcBackWaterComps.BW_An2(1), 1)
        Tstr = Tstr & ", Skewed An2(ft^2)=" & FormatNumber(mcBackWaterComps.BW_An2Skew(1), 1)
        Tstr = Tstr & ", Vn2(ft/s)=" & FormatNumber(mcBackWaterComps.BW_Vn2(1), 2)
        ' Starts half a zero width after the end of the elevation title, on the same line.
        X0 = CSng(mfTitleStartX + g.MeasureString("0", PicBox.Font).Width / 2)
        y0 = mfTitleStartY
        g.DrawString(Tstr, PicBox.Font, System.Drawing.Brushes.Black, X0, y0)

    End Sub
    ''' <summary>
    ''' Printed counterpart of PlotWSLines: it draws stage plus h* in red and stage in blue with the
    ''' same labels. It does not write the summary, because pd_PrintPage already prints the results
    ''' in the page header.
    ''' </summary>
    Public Sub PrintWSLines(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim iWSLine As Integer
        Dim X01 As Single
        Dim Y01 As Single
        Dim X02 As Single
        Dim Y02 As Single
        Dim Pentw As Pen
        Dim Pentc As Pen

        Dim drawfont As Font
        drawfont = New System.Drawing.Font("Times New Roman", 9)
        Pentw = New Pen(Color.Black, 1.5)
        Pentc = New Pen(Color.Black, 1.5)

        Dim X0 As Single
        Dim y0 As Single
        Dim xT As Single
        Dim yT As Single
        Dim Tstr As String
        Tstr = ""
        Dim AWSLine As cWSLine
        AWSLine = New cWSLine
        ' As on screen, the upper line's elevation is stage plus h* from entry 1 of the backwater
        ' results.
        AWSLine.WSElev = mcBackWaterComps.BW_BridgeStage(1) + mcBackWaterComps.BW_Hbw(1)
        mcBridgeRiverValley.BXSection.GetWSPlotLines(AWSLine)

        For iWSLine = 1 To AWSLine.NumberOfLines
            X01 = CSng((AWSLine.GetLinePoint(iWSLine, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            Y01 = CSng((AWSLine.GetLinePoint(iWSLine, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X02 = CSng((AWSLine.GetLinePoint(iWSLine, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            Y02 = CSng((AWSLine.GetLinePoint(iWSLine, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            Using segPen As New System.Drawing.Pen(Color.Red, 2)
                ev.Graphics.DrawLine(segPen, X01, mHeight - Y01, X02, mHeight - Y02)
            End Using
        Next iWSLine

        'draw a text WS at the middle of the first line

        If AWSLine.NumberOfLines > 0 Then
            ' Only the first returned segment is labelled, and only if at least one segment
            ' exists; the text sits one height above the line.
            iWSLine = 1
            Tstr = "Stage at Bridge + h*"
            xT = CSng(((AWSLine.GetLinePoint(iWSLine, 1) + AWSLine.GetLinePoint(iWSLine, 3)) / 2 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yT = CSng((AWSLine.GetLinePoint(iWSLine, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X0 = CSng(xT - ev.Graphics.MeasureString(Tstr, drawfont).Width() / 2)
            y0 = CSng(mHeight - yT - ev.Graphics.MeasureString(Tstr, drawfont).Height())
            ev.Graphics.DrawString(Tstr, drawfont, System.Drawing.Brushes.Black, X0, y0)
        End If


        ' The second surface is the bridge stage alone, computed into a new cWSLine.
        AWSLine = New cWSLine
        AWSLine.WSElev = mcBackWaterComps.BW_BridgeStage(1)
        mcBridgeRiverValley.BXSection.GetWSPlotLines(AWSLine)

        For iWSLine = 1 To AWSLine.NumberOfLines
            X01 = CSng((AWSLine.GetLinePoint(iWSLine, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            Y01 = CSng((AWSLine.GetLinePoint(iWSLine, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X02 = CSng((AWSLine.GetLinePoint(iWSLine, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            Y02 = CSng((AWSLine.GetLinePoint(iWSLine, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            Using segPen As New System.Drawing.Pen(Color.Blue, 2)
                ev.Graphics.DrawLine(segPen, X01, mHeight - Y01, X02, mHeight - Y02)
            End Using
        Next iWSLine

        'draw a text WS at the middle of the first line

        If AWSLine.NumberOfLines > 0 Then
            iWSLine = 1
            Tstr = "Stage at Bridge"
            xT = CSng(((AWSLine.GetLinePoint(iWSLine, 1) + AWSLine.GetLinePoint(iWSLine, 3)) / 2 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yT = CSng((AWSLine.GetLinePoint(iWSLine, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            X0 = CSng(xT - ev.Graphics.MeasureString(Tstr, drawfont).Width() / 2)
            ' The text top is placed on the line so that the label sits below the lower surface.
            y0 = CSng(mHeight - yT)
            ev.Graphics.DrawString(Tstr, drawfont, System.Drawing.Brushes.Black, X0, y0)
        End If

    End Sub
    ''' <summary>
    ''' Prints the left and right b points as small circles, each joined by a line up to just below
    ''' the top of the plot, with "b-Left" to the left of its line and "b-Right" to the right.
    ''' Positions come from entry 1 of the backwater results and use the scale set by pd_PrintPage.
    ''' </summary>
    Public Sub Print_b_Data(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim penl As System.Drawing.Pen
        Dim X0 As Single
        Dim y0 As Single
        Dim drawfont As Font
        drawfont = New System.Drawing.Font("Times New Roman", 9)
        penl = New Pen(Color.Black, 2)
        Dim xs As String
        Dim R As Single
        ' The circle radius is one hundredth of the shorter plot side; for example, an 800 by 400
        ' plot gives 4.
        If (mYP(10) - mYP(0)) < (mXP(10) - mXP(0)) Then
            R = CSng((mYP(10) - mYP(0)) / 100)
        Else
            R = CSng((mXP(10) - mXP(0)) / 100)
        End If
        Dim XC0 As Single
        Dim YC0 As Single
        Dim Xtrans As Single
        Dim Ytrans As Single
        Dim XR As Single
        Dim YR As Single
        Dim Yl As Single
        Dim Xlength As Single
        ' The b point's elevation is converted to depth in the same way as the section points,
        ' while its station maps directly.
        YC0 = CSng(mcBackWaterComps.BW_BridgeBElev(1))
        XC0 = CSng(mcBackWaterComps.BW_BridgeBLeftStation(1))
        XR = CSng(mcBackWaterComps.BW_BridgeBLeftStation(1))
        YR = mYDatMax
        Xtrans = CSng((XC0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
        Ytrans = CSng((YC0 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
        Xlength = CSng((XR - mXDatMin) * mXTwipsPerUnit + mXP(0))
        ' mYDatMax is already on the depth axis, so dLowValleyElev is not subtracted; this places
        ' the line end half a character height below the plot top.
        Yl = CSng((YR - mYDatMin) * mYTwipsPerUnit + mYP(0) - (ev.Graphics.MeasureString("0", drawfont)).Height / 2)
        ev.Graphics.DrawLine(penl, Xtrans, mHeight - Ytrans, Xlength, mHeight - Yl)

        Dim Pen2 As Pen
        Pen2 = New Pen(Color.Black, 1)

        ' DrawArc takes a bounding box, so the box starts R to the left of and R above the b
        ' point, and a 360-degree sweep with size 2R gives a full circle centred on the point.
        X0 = CSng(Xtrans - R)
        Ytrans = CSng(Ytrans + R)
        Dim dry1 As Single
        Dim drx1 As Single
        drx1 = CSng(2 * R)
        dry1 = CSng(2 * R)
        ev.Graphics.DrawArc(Pen2, X0, mHeight - Ytrans, drx1, dry1, 0, 360)

        xs = ""
        xs = "b-Left"
        X0 = CSng(Xtrans - ev.Graphics.MeasureString(xs, drawfont).Width())
        ' The label is placed one text height below the top end of the line; "b-Left" is
        ' right-aligned to end at the line.
        y0 = CSng(mHeight - (Yl - ev.Graphics.MeasureString(xs, drawfont).Height()))
        ev.Graphics.DrawString(xs, drawfont, System.Drawing.Brushes.Black, X0, y0)
        ' Repeats the same line, circle and label steps for the right b station; "b-Right" starts
        ' at its line instead of ending there.
        YC0 = CSng(mcBackWaterComps.BW_BridgeBElev(1))
        XC0 = CSng(mcBackWaterComps.BW_BridgeBRightStation(1))
        XR = CSng(mcBackWaterComps.BW_BridgeBRightStation(1))
        YR = mYDatMax
        Xtrans = CSng((XC0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
        Ytrans = CSng((YC0 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
        Xlength = CSng((XR - mXDatMin) * mXTwipsPerUnit + mXP(0))
        Yl = CSng((YR - mYDatMin) * mYTwipsPerUnit + mYP(0) - (ev.Graphics.MeasureString("0", drawfont)).Height / 2)
        ev.Graphics.DrawLine(penl, Xtrans, mHeight - Ytrans, Xlength, mHeight - Yl)

        X0 = CSng(Xtrans - R)
        Ytrans = CSng(Ytrans + R)
        drx1 = CSng(2 * R)
        dry1 = CSng(2 * R)
        ev.Graphics.DrawArc(Pen2, X0, mHeight - Ytrans, drx1, dry1, 0, 360)
        xs = "b-Right"
        X0 = Xtrans
        y0 = CSng(mHeight - (Yl - ev.Graphics.MeasureString(xs, drawfont).Height()))
        ev.Graphics.DrawString(xs, drawfont, System.Drawing.Brushes.Black, X0, y0)

    End Sub
    ''' <summary>
    ''' Screen counterpart of Print_b_Data, drawing the left and right b markers with g and
    ''' PicBox.Font; it must run while g is live, so only within PlotTheData.
    ''' </summary>
    Public Sub Plot_b_Data()

        Dim penl As System.Drawing.Pen
        Dim X0 As Single
        Dim y0 As Single
        penl = New Pen(Color.Black, 2)
        Dim R As Single
        Dim xs As String
        ' The radius is set by the smaller plot dimension so that the circle stays small on both
        ' wide and tall panels.
        If (mYP(10) - mYP(0)) < (mXP(10) - mXP(0)) Then
            R = CSng((mYP(10) - mYP(0)) / 100)
        Else
            R = CSng((mXP(10) - mXP(0)) / 100)
        End If
        Dim XC0 As Single
        Dim YC0 As Single
        Dim Xtrans As Single
        Dim Ytrans As Single
        Dim XR As Single
        Dim YR As Single
        Dim Yl As Single
        Dim Xlength As Single
        YC0 = CSng(mcBackWaterComps.BW_BridgeBElev(1))
        XC0 = CSng(mcBackWaterComps.BW_BridgeBLeftStation(1))
        XR = CSng(mcBackWaterComps.BW_BridgeBLeftStation(1))
        YR = mYDatMax
        Xtrans = CSng((XC0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
        Ytrans = CSng((YC0 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
        Xlength = CSng((XR - mXDatMin) * mXTwipsPerUnit + mXP(0))
        ' The line end is half a PicBox.Font character height below the top of the plot, and the
        ' depth range top needs no elevation offset.
        Yl = CSng((YR - mYDatMin) * mYTwipsPerUnit + mYP(0) - (g.MeasureString("0", PicBox.Font)).Height / 2)
        g.DrawLine(penl, Xtrans, mHeight - Ytrans, Xlength, mHeight - Yl)

        Dim Pen2 As Pen
        Pen2 = New Pen(Color.Black, 1)

        ' The bounding box, offset by R up and left, centres a full circle of radius R on the b
        ' point.
        X0 = CSng(Xtrans - R)
        Ytrans = CSng(Ytrans + R)
        Dim dry1 As Single
        Dim drx1 As Single
        drx1 = CSng(2 * R)
        dry1 = CSng(2 * R)
        g.DrawArc(Pen2, X0, mHeight - Ytrans, drx1, dry1, 0, 360)

        xs = ""
        xs = "b-Left"
        ' "b-Left" ends at the line and sits one text height below its top end.
        X0 = CSng(Xtrans - g.MeasureString(xs, PicBox.Font).Width())
        y0 = CSng(mHeight - (Yl - g.MeasureString(xs, PicBox.Font).Height()))
        g.DrawString(xs, PicBox.Font, System.Drawing.Brushes.Black, X0, y0)
        YC0 = CSng(mcBackWaterComps.BW_BridgeBElev(1))
        XC0 = CSng(mcBackWaterComps.BW_BridgeBRightStation(1))
        XR = CSng(mcBackWaterComps.BW_BridgeBRightStation(1))
        YR = mYDatMax
        Xtrans = CSng((XC0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
        Ytrans = CSng((YC0 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
        Xlength = CSng((XR - mXDatMin) * mXTwipsPerUnit + mXP(0))
        Yl = CSng((YR - mYDatMin) * mYTwipsPerUnit + mYP(0) - (g.MeasureString("0", PicBox.Font)).Height / 2)
        g.DrawLine(penl, Xtrans, mHeight - Ytrans, Xlength, mHeight - Yl)

        X0 = CSng(Xtrans - R)
        Ytrans = CSng(Ytrans + R)
        drx1 = CSng(2 * R)
        dry1 = CSng(2 * R)
        g.DrawArc(Pen2, X0, mHeight - Ytrans, drx1, dry1, 0, 360)
        xs = "b-Right"
        ' "b-Right" begins at its line, mirroring the left label.
        X0 = Xtrans
        y0 = CSng(mHeight - (Yl - g.MeasureString(xs, PicBox.Font).Height()))
        g.DrawString(xs, PicBox.Font, System.Drawing.Brushes.Black, X0, y0)

    End Sub


End Module
