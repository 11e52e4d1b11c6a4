' Draws a cross-section chart of a bridge opening set in its valley, with the
' backwater-with-overtopping results for the first entry of mcBWOT, either onto the PicBox panel
' or onto a printed landscape page. Both paths follow the same sequence: take the data range from
' the valley section (shifted into the bridge datum by mdValleyToRiverOffset) and the bridge
' section (moved by AdjustedX), widen it to hold the computed water surfaces, round it with
' SetPlottingRange, size the margins from the axis label widths, then fix a linear scale. The
' valley section, the bridge section with its axes and deck, the piers, the optional water-surface
' lines and the b stations with Qa, Qb and Qc are then drawn in that order. Each is mapped through
' the shared module fields. Vertical values are plotted as depth above the bridge section's lowest
' elevation, with elevations on the left axis and depths on the right, and every y is measured up
' from the bottom and flipped with mHeight before drawing.
Option Strict Off
Option Explicit On
''' <summary>
''' All state lives in module fields that PlotTheData and pd_PrintPage both overwrite, so the
''' drawing helpers reuse whatever range, margins and scale the last of those two set; the helpers
''' must only run after one of them has filled these fields.
''' </summary>
Module modBridgeValleyBackwaterOTPlot
    ''' <summary>
    ''' Target for the on-screen chart; PlotTheData reads its size and font and draws on a Graphics
    ''' created from it, so it must be assigned before that call.
    ''' </summary>
    Public PicBox As System.Windows.Forms.Panel
    ''' <summary>
    ''' Graphics for the panel, created at the start of PlotTheData and disposed at its end; every
    ''' Plot* helper and FindPlotMarginsFromData draw or measure through it, so they only work when
    ''' called inside PlotTheData.
    ''' </summary>
    Private g As System.Drawing.Graphics
    ''' <summary>
    ''' Font for printed text: pd_PrintPage sets it to bold 10-point for the page title, then to
    ''' regular 9-point, which the Print* text drawing and FindPrintMarginsFromData then use.
    ''' </summary>
    Private printFont As System.Drawing.Font
    ''' <summary>
    ''' Room kept for axis labels: top and bottom come from multiples of a text height, left and
    ''' right from the widths measured in FindPlotMarginsFromData or FindPrintMarginsFromData.
    ''' </summary>
    Private mYBottomMargin As Single, mYTopMargin As Single, mXLeftMargin As Single, mXRightMargin As Single
    Private mLeftAxisShift As Single, mRightAxisShift As Single, mTopBorderShift As Single
    ''' <summary>
    ''' Full drawing surface size (panel or page); mHeight is the base used to flip bottom-up y
    ''' values into top-down device coordinates.
    ''' </summary>
    Private mWidth As Single, mHeight As Single
    ''' <summary>
    ''' Only elements 0 and 10 are used: mXP(0) and mXP(10) are the left and right edges of the plot
    ''' area, mYP(0) and mYP(10) its bottom and top, with y measured up from the bottom of the
    ''' surface.
    ''' </summary>
    Private mXP() As Single, mYP() As Single

    ''' <summary>
    ''' Plot range: first the raw data extent, then replaced by SetPlottingRange's rounded values,
    ''' after which the Y pair is a depth above dLowValleyElev rather than an elevation.
    ''' </summary>
    Private mXDatMin As Single, mXDatMax As Single, mYDatMax As Single, mYDatMin As Single
    ''' <summary>
    ''' Set to NumDataPoints - 1 by each cross-section drawing method; the segment loops run to one
    ''' less than this.
    ''' </summary>
    Private mNumSegments As Integer


    ''' <summary>
    ''' Device units per data unit, e.g. a 600-unit-wide plot area over a 0 to 300 ft range gives 2
    ''' per ft, so station 150 lands 300 units right of mXP(0).
    ''' </summary>
    Private mXTwipsPerUnit As Single, mYTwipsPerUnit As Single
    Private mMannNX() As Single, mMannNY() As Single, mMannNLabel() As String
    Private mMannNHBarShift As Single, mMannNVTopShift As Single, mMannNVBottomShift As Single
    Private mOBShift As Single
    ''' <summary>
    ''' Holds the valley section (VXSection), the bridge section (BXSection), the offset parts and
    ''' AdjustedX, which moves bridge stations onto valley stationing; must be set before plotting.
    ''' </summary>
    Public mcBridgeRiverValley As cBridgeRiverValley
    ''' <summary>
    ''' Sum of ElevOffSet and DatumAdjustment, added to every valley elevation so valley and bridge
    ''' data share one vertical datum.
    ''' </summary>
    Private mdValleyToRiverOffset As Double
    ''' <summary>
    ''' When True, the valley stage, bridge stage and bridge stage plus h* lines are drawn; on
    ''' screen the results row goes with them.
    ''' </summary>
    Public mbPlotWSLine As Boolean
    ''' <summary>
    ''' Right end and top of the last axis title drawn; PlotWSLines starts the results row just
    ''' right of this point.
    ''' </summary>
    Private mfTitleStartX As Single, mfTitleStartY As Single
    ''' <summary>
    ''' Backwater-with-overtopping results; every read of its arrays in this module uses index 1.
    ''' </summary>
    Public mcBWOT As cBackwaterOT

    Private mbPrint As Boolean
    Private myaxisxleft As Single
    ''' <summary>
    ''' Rounded X range and grid layout returned by SetPlottingRange.
    ''' </summary>
    Private dXPlotMin As Double, dXPlotMax As Double
    Private lNumXGridLines As Integer, lNumXLabelDigits As Integer
    ''' <summary>
    ''' Lowest elevation of the bridge section and the zero of the depth scale; every elevation
    ''' converted for plotting subtracts it, and the left axis labels add it back.
    ''' </summary>
    Private dLowValleyElev As Double
    ''' <summary>
    ''' Rounded depth range and grid layout returned by SetPlottingRange for the Y axis.
    ''' </summary>
    Private dYPlotMin As Double, dYPlotMax As Double
    Private lNumYGridLines As Integer, lNumYLabelDigits As Integer
    ''' <summary>
    ''' Depth range passed to SetPlottingRange: dDmin is negative when the valley dips below the
    ''' bridge's lowest point and 0 otherwise, and dDMax is the top of the data above
    ''' dLowValleyElev.
    ''' </summary>
    Private dDmin As Double, dDMax As Double

    ''' <summary>
    ''' Builds a landscape print job on SelectedPrinter with pd_PrintPage doing all the drawing, and
    ''' either shows it in a preview dialog or prints it directly; any exception is reported in a
    ''' message box rather than raised.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try
            Dim pd As New Printing.PrintDocument

            pd.PrinterSettings.PrinterName = SelectedPrinter
            ' pd_PrintPage runs for each page the job asks for; it never sets HasMorePages, which
            ' defaults to False, so the job has a single page.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage

            ' Print in landscape mode
            pd.DefaultPageSettings.Landscape = True

            ' Display a print preview of the document?
            If DoPreview Then
                Dim ppvw As New PrintPreviewDialog
                ppvw.Document = pd
                ppvw.ShowDialog()
                ppvw.Dispose()
            Else
                pd.Print()
            End If
            ' The preview dialog renders pd itself, so the document is disposed only after the
            ' dialog closes or the print call returns.
            pd.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Print counterpart of PlotTheData: draws a header with the title, the site ID and a results
    ''' row, then repeats the range, margin and scale set-up against the page and calls the Print*
    ''' helpers in the same order as the screen path.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As Printing.PrintPageEventArgs)
        Dim i As Integer
        Dim dU As Double


        Dim yinch As Single, xinch As Single
        Dim ystartinfo As Single
        Dim pen As Pen, penALT As Pen
        Dim fCharWidth As Single, fCharHeight As Single
        Dim row As String


        yinch = ev.MarginBounds.Top
        xinch = ev.MarginBounds.Left
        Dim h As Single
        Dim x As Single
        ' The header starts halfway down the top margin; ystartinfo then moves down line by line
        ' and later sets the top of the plot area.
        ystartinfo = yinch / 2
        x = 0.0!
        'add a pen for plotting on the graph
        pen = New Pen(Color.Black, 1)
        penALT = New Pen(Color.Black, 2)
        fCharWidth = 0.0!
        fCharHeight = 0.0!
        printFont = New Font("Times New Roman", 10, FontStyle.Bold)

        row = "BACKWATER (with Overtopping): BRIDGE & VALLEY"
        fCharHeight = ev.Graphics.MeasureString(row, printFont).Height
        ' Width of the title plus two characters sets where the site ID starts, leaving a gap
        ' after the bold title.
        fCharWidth = ev.Graphics.MeasureString(row & "00", printFont).Width
        x = xinch
        ev.Graphics.DrawString(row, printFont, System.Drawing.Brushes.Black, x, ystartinfo)
        printFont = New Font("Times New Roman", 9)
        row = SiteIDString()
        x = xinch + fCharWidth
        ' Moves the smaller site ID text down by the difference in heights so its bottom lines up
        ' with the bottom of the bold title.
        ystartinfo = ystartinfo + fCharHeight - ev.Graphics.MeasureString(row, printFont).Height
        ev.Graphics.DrawString(row, printFont, System.Drawing.Brushes.Black, x, ystartinfo)
        ystartinfo = ystartinfo + 1.1 * fCharHeight

        i = 1
        ' Results row for the first entry only; flows are shown with no decimals, heads and stages
        ' with two.
        row = "RP(years)=" & mcBWOT.Backwater.BW_RP(i)
        row = row & ", Q-Design(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Q(i), 0)
        row = row & ", Q-Valley(cfs)=" & FormatNumber(mcBWOT.BWOT_QBridge(i), 0)
        row = row & ", Q-Overtop(cfs)=" & FormatNumber(mcBWOT.BWOT_QOT(i), 0)
        row = row & ", h*(ft)=" & FormatNumber(mcBWOT.Backwater.BWOT_Hbw(i), 2)
        row = row & ", Freeboard(ft)=" & FormatNumber(mcBWOT.Backwater.BW_FreeBoard(i), 2)
        row = row & ", Valley Stage(ft)=" & FormatNumber(mcBWOT.Backwater.BW_ValleyStage(i), 2)
        row = row & ", Bridge Stage(ft)=" & FormatNumber(mcBWOT.Backwater.BW_BridgeStage(i), 2)
        x = xinch
        ev.Graphics.DrawString(row, printFont, System.Drawing.Brushes.Black, x, ystartinfo)
        ystartinfo = ystartinfo + 1.1 * fCharHeight
        'Now find the datum adjust and set up data points for the plot
        dU = 0.0#
        'number individual data points
        ReDim mXP(10), mYP(10)
        ' Valley elevations shifted by this offset are compared with bridge elevations, so the Y
        ' range is in the bridge datum.
        mdValleyToRiverOffset = mcBridgeRiverValley.ElevOffSet + mcBridgeRiverValley.DatumAdjustment
        mXDatMin = mcBridgeRiverValley.VXSection.Xmin
        mXDatMax = mcBridgeRiverValley.VXSection.Xmax
        mYDatMin = mcBridgeRiverValley.VXSection.Ymin + mdValleyToRiverOffset
        mYDatMax = mcBridgeRiverValley.VXSection.Ymax + mdValleyToRiverOffset
        'Now check if the River is contained in the Project X Datum
        'Start with Xmin
        dU = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmin)
        ' Bridge stations go through AdjustedX before the comparison, so the X range covers both
        ' sections on valley stationing.
        If dU < mXDatMin Then mXDatMin = dU
        'Now check Xmax
        dU = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmax)
        If dU > mXDatMax Then mXDatMax = dU
        'Now reset the plot minimum and maximum to scaled "nice" values
        Call SetPlottingRange(mXDatMin, mXDatMax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax
        'Now check if the River is contained in the Project Y Datum
        'Start with Ymin
        If mcBridgeRiverValley.BXSection.Ymin < mYDatMin Then _
                                mYDatMin = mcBridgeRiverValley.BXSection.Ymin
        'Now check Ymax
        If mcBridgeRiverValley.BXSection.Ymax > mYDatMax Then _
                                mYDatMax = mcBridgeRiverValley.BXSection.Ymax
        'check that the WSELs are fine
        If mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1) > mYDatMax Then _
                                mYDatMax = mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1) + 1
        ' Both water-surface checks add 1 ft of headroom; the valley stage is offset into the
        ' bridge datum first, e.g. stage 104 with offset 2 over a top of 105 gives a top of 107,
        ' while bridge stage plus h* is already in that datum.
        If mcBWOT.Backwater.BW_ValleyStage(1) + mdValleyToRiverOffset > mYDatMax Then _
                                mYDatMax = mcBWOT.Backwater.BW_ValleyStage(1) + mdValleyToRiverOffset + 1

        'Now reset the plot minimum and maximum to scaled "nice" values
        'for the Y axis, need to handle the adjustment Datum to zero

        If mcBridgeRiverValley.BXSection.Ymin > mYDatMin Then
            ' Valley ground lower than the bridge's lowest point gives a negative start depth,
            ' e.g. a valley minimum of 98 under a bridge minimum of 100 gives -2; otherwise depths
            ' start at 0.
            dDmin = mYDatMin - mcBridgeRiverValley.BXSection.Ymin
        Else
            dDmin = 0#
        End If
        ' Top of the range as a depth, e.g. a top of 107 over a bridge minimum of 100 gives 7.
        dDMax = mYDatMax - mcBridgeRiverValley.BXSection.Ymin
        dLowValleyElev = mcBridgeRiverValley.BXSection.Ymin

        Call SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        ' From here mYDatMin and mYDatMax are depths, so every y conversion subtracts
        ' dLowValleyElev from an elevation before subtracting mYDatMin.
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax

        'define the actual plotting area on the page
        'Using these values, establish the coordinate XP
        mWidth = ev.PageBounds.Width
        mHeight = ev.PageBounds.Height

        ' Must follow the Y SetPlottingRange call, since the margins are sized from the axis
        ' labels that range produces.
        Call FindPrintMarginsFromData(ev)

        ' The 9-point text height sets the label room at the top and bottom of the plot.
        h = ev.Graphics.MeasureString("Q", printFont).Height


        mYBottomMargin = 2.6 * h
        mYTopMargin = 2.5 * h
        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        ' The bottom of the plot sits 2.6 text heights above the page's bottom margin, measured
        ' upward from the page bottom.
        mYP(0) = (ev.PageBounds.Height - ev.MarginBounds.Bottom) + mYBottomMargin
        ' The top of the plot stays mYTopMargin below the last header line, expressed as a
        ' distance up from the page bottom.
        mYP(10) = ev.PageBounds.Height - ystartinfo - mYTopMargin

        ' Scale factors, e.g. a 900-unit plot width over a 0 to 450 ft range gives 2 units per ft;
        ' every Print* helper reads them, so they must be set before those calls.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        'Draw the Valley Cross Section
        Call PrintValleyXSec(mcBridgeRiverValley.VXSection, ev)
        'now draw the Main Channel data
        Call PrintBridgeXSec(mcBridgeRiverValley.BXSection, ev)

        ' Piers are drawn after both sections, so their hatched rectangles cover the section lines
        ' beneath them.
        Call PrintThePiers(mcBridgeRiverValley.BXSection, Piers, True, ev)

        If mbPlotWSLine Then Call PrintWSLines(ev)
        ' Drawn last, so the b lines and flow labels sit over everything else.
        Call Print_b_Data(ev)
    End Sub

    ''' <summary>
    ''' Marks the two b stations of the valley: a vertical line from the valley ground at each
    ''' station up to the plot top, a small circle at the ground point, a label, and the three flows
    ''' Qa, Qb and Qc centred in the bands left of, between and right of the stations.
    ''' </summary>
    Public Sub Print_b_Data(ByVal ev As Printing.PrintPageEventArgs)

        Dim penB As Pen
        Dim pen As New Pen(Color.Black, 2)
        Dim fMargin As Single

        ' Circle radius is 1% of the smaller plot dimension, e.g. a 500 by 900 area gives 5.
        If mYP(10) - mYP(0) < mXP(10) - mXP(0) Then
            fMargin = (mYP(10) - mYP(0)) / 100
        Else
            fMargin = (mXP(10) - mXP(0)) / 100
        End If
        Dim xdat As Single, ydat As Single, xP As Single, yP As Single
        Dim zx As Single, zy As Single, zw As Single, zh As Single
        Dim lbl As String
        Dim x As Single, y As Single
        'First the Left b
        xdat = mcBWOT.Backwater.BW_ValleyBLeftStation(1)
        ' Ground elevation at the station comes from the valley section and is later shifted by
        ' mdValleyToRiverOffset into the bridge datum.
        ydat = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBWOT.Backwater.BW_ValleyBLeftStation(1))
        xP = mcBWOT.Backwater.BW_ValleyBLeftStation(1)
        ' mYDatMax is already a depth, so yP maps straight to the plot top without subtracting
        ' dLowValleyElev.
        yP = mYDatMax
        x = (xdat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        ' Valley stations need no AdjustedX; only the elevation gets the offset and the depth
        ' conversion.
        y = (ydat + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        xdat = (xP - mXDatMin) * mXTwipsPerUnit + mXP(0)
        ydat = (yP - mYDatMin) * mYTwipsPerUnit + mYP(0)
        ev.Graphics.DrawLine(pen, x, mHeight - y, xdat, mHeight - ydat)

        penB = New Pen(Color.Black, 1)
        ' Bounding box of side 2*fMargin whose corner is fMargin left of and above the ground
        ' point, so the full 360 degree arc is a circle centred on it.
        zx = x - fMargin
        zy = y + fMargin
        zw = 2 * fMargin
        zh = 2 * fMargin

        ev.Graphics.DrawArc(penB, zx, mHeight - zy, zw, zh, 0!, 360.0!)
        lbl = ""
        lbl = "b-Left"

        ' The label ends at the line and hangs one text height below the plot top.
        xP = x - ev.Graphics.MeasureString(lbl, printFont).Width
        yP = mHeight - (ydat - ev.Graphics.MeasureString(lbl, printFont).Height)

        ev.Graphics.DrawString(lbl, printFont, System.Drawing.Brushes.Black, xP, yP)


        'Now the Right b
        xdat = mcBWOT.Backwater.BW_ValleyBRightStation(1)
        ydat = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBWOT.Backwater.BW_ValleyBRightStation(1))
        xP = mcBWOT.Backwater.BW_ValleyBRightStation(1)
        yP = mYDatMax
        x = (xdat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y = (ydat + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        xdat = (xP - mXDatMin) * mXTwipsPerUnit + mXP(0)
        ydat = (yP - mYDatMin) * mYTwipsPerUnit + mYP(0)

        ev.Graphics.DrawLine(pen, x, mHeight - y, xdat, mHeight - ydat)

        zx = x - fMargin
        zy = y + fMargin
        zw = 2 * fMargin
        zh = 2 * fMargin

        ev.Graphics.DrawArc(penB, zx, mHeight - zy, zw, zh, 0!, 360.0!)

        lbl = "b-Right"
        ' b-Right starts at its line, mirroring b-Left, which ends at its own line.
        xP = x
        yP = mHeight - (ydat - ev.Graphics.MeasureString(lbl, printFont).Height)

        ev.Graphics.DrawString(lbl, printFont, System.Drawing.Brushes.Black, xP, yP)

        'Now display Qa, Qb, Qc
        'Qa
        xdat = (mXDatMin + mcBWOT.Backwater.BW_ValleyBLeftStation(1)) / 2
        ydat = mYDatMax
        x = (xdat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y = (ydat - mYDatMin) * mYTwipsPerUnit + mYP(0)
        lbl = "Qa=" & FormatNumber(mcBWOT.Backwater.BW_Qa(1), 0)
        xP = x - ev.Graphics.MeasureString(lbl, printFont).Width / 2
        ' Flow labels sit two text heights below the plot top, under the b labels, which sit one
        ' height down.
        yP = mHeight - (y - 2 * ev.Graphics.MeasureString(lbl, printFont).Height)

        ev.Graphics.DrawString(lbl, printFont, System.Drawing.Brushes.Black, xP, (yP))

        'Qb
        xdat = (mcBWOT.Backwater.BW_ValleyBRightStation(1) + mcBWOT.Backwater.BW_ValleyBLeftStation(1)) / 2
        ydat = mYDatMax
        x = (xdat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y = (ydat - mYDatMin) * mYTwipsPerUnit + mYP(0)
        lbl = "Qb=" & FormatNumber(mcBWOT.Backwater.BW_Qb(1), 0)
        xP = x - ev.Graphics.MeasureString(lbl, printFont).Width / 2
        yP = mHeight - (y - 2 * ev.Graphics.MeasureString(lbl, printFont).Height)

        ev.Graphics.DrawString(lbl, printFont, System.Drawing.Brushes.Black, xP, (yP))

        'Qc
        xdat = (mcBWOT.Backwater.BW_ValleyBRightStation(1) + mXDatMax) / 2
        ydat = mYDatMax
        x = (xdat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y = (ydat - mYDatMin) * mYTwipsPerUnit + mYP(0)
        lbl = "Qc=" & FormatNumber(mcBWOT.Backwater.BW_Qc(1), 0)
        xP = x - ev.Graphics.MeasureString(lbl, printFont).Width / 2
        yP = mHeight - (y - 2 * ev.Graphics.MeasureString(lbl, printFont).Height)

        ev.Graphics.DrawString(lbl, printFont, System.Drawing.Brushes.Black, xP, (yP))

    End Sub

    ''' <summary>
    ''' Prints three water-surface lines, each split into segments by the section's GetWSPlotLines
    ''' for a given elevation: the valley stage on the valley section, then bridge stage plus h* and
    ''' the bridge stage on the bridge section, each labelled at its first segment.
    ''' </summary>
    Public Sub PrintWSLines(ByVal ev As Printing.PrintPageEventArgs)
        Dim i As Integer
        Dim penV As New Pen(Color.Red, 2)
        Dim penBDown As New Pen(Color.Blue, 1.5)
        Dim penB As New Pen(Color.Blue, 2)
        Dim x As Single, y As Single
        Dim xdat As Single, ydat As Single
        Dim lbl As String = ""
        Dim cWS As New cWSLine


        ' The valley stage is in the valley datum, so each segment end gets mdValleyToRiverOffset
        ' added below, like the valley ground.
        cWS.WSElev = mcBWOT.Backwater.BW_ValleyStage(1)
        Call mcBridgeRiverValley.VXSection.GetWSPlotLines(cWS)
        'then add in the valley to river offset so that the points will plot correctly
        For i = 1 To cWS.NumberOfLines

            ' GetLinePoint(i, 1..4) is read as start station, start elevation, end station and end
            ' elevation of segment i.
            x = (cWS.GetLinePoint(i, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y = (cWS.GetLinePoint(i, 2) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (cWS.GetLinePoint(i, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 4) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(penBDown, x, mHeight - y, xdat, mHeight - ydat)
        Next i
        'Now add a legend on the left side of the WS line at the bottom of the range
        If cWS.NumberOfLines > 0 Then
            ' The label's top sits at the start of the first segment.
            i = 1
            lbl = "Valley Stage at Bridge"
            xdat = (cWS.GetLinePoint(i, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 2) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x = xdat
            y = mHeight - ydat
            ev.Graphics.DrawString(lbl, printFont, System.Drawing.Brushes.Black, x, y)

        End If


        cWS = New cWSLine
        ' Stage plus h* is worked on the bridge section, so stations go through AdjustedX and
        ' elevations get no offset.
        cWS.WSElev = mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1)
        Call mcBridgeRiverValley.BXSection.GetWSPlotLines(cWS)

        For i = 1 To cWS.NumberOfLines

            x = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y = (cWS.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            ev.Graphics.DrawLine(penV, x, mHeight - y, xdat, mHeight - ydat)
        Next i
        'Now add a legend on the right side of the WS line
        If cWS.NumberOfLines > 0 Then
            i = 1
            lbl = " Bridge Stage + h*"
            xdat = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x = xdat
            ' Raised one text height so this label sits above its line, while the Bridge Stage
            ' label sits beneath its own line; both are placed at the right end of the first
            ' segment.
            y = mHeight - ydat - ev.Graphics.MeasureString(lbl, printFont).Height
            ev.Graphics.DrawString(lbl, printFont, System.Drawing.Brushes.Black, x, y)

        End If

        'Now do the Bridge Stage
        cWS = New cWSLine
        ' The plain bridge stage, drawn in a heavier blue than the valley stage line.
        cWS.WSElev = mcBWOT.Backwater.BW_BridgeStage(1)
        Call mcBridgeRiverValley.BXSection.GetWSPlotLines(cWS)

        For i = 1 To cWS.NumberOfLines

            x = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y = (cWS.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            ev.Graphics.DrawLine(penB, x, mHeight - y, xdat, mHeight - ydat)
        Next i
        'Now add a legend on the right side of the WS line
        If cWS.NumberOfLines > 0 Then
            i = 1
            lbl = " Bridge Stage"
            xdat = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x = xdat
            y = mHeight - ydat
            ev.Graphics.DrawString(lbl, printFont, System.Drawing.Brushes.Black, x, y)

        End If

    End Sub
    ''' <summary>
    ''' Draws each active pier as a hatched rectangle from the lower of the two ground elevations at
    ''' its edges up to its top elevation, in bridge stationing moved through AdjustedX.
    ''' </summary>
    Public Sub PrintThePiers(ByVal xdata As cBridgeXSection, ByVal cPiers As cPiers, ByVal bPlotPiers As Boolean,
                             ByVal ev As Printing.PrintPageEventArgs)
        Dim BtSta As Double, MdSta As Double, TpSta As Double, dW As Double, iPX As Integer
        Dim zy1 As Double, zy2 As Double, zx1 As Double, zx2 As Double
        Dim pen As New Pen(Color.Black, 1)
        Dim hBrush As System.Drawing.Drawing2D.HatchBrush
        Dim rect As Rectangle
        Dim i As Integer

        ' SortedIndex is read after sorting to map each loop position to a pier index.
        cPiers.SortAscending()
        hBrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, Color.Black, Color.White)
        '...draw pilasters/piers
        For i = 1 To cPiers.NumActivePiers

            iPX = cPiers.SortedIndex(i)
            ' Half the width each side of the centre, e.g. a 3 ft pier at station 50 spans 48.5 to
            ' 51.5.
            dW = cPiers.PierWidth(iPX) / 2#
            'Use the channel width to find the Upstream Stationing
            MdSta = cPiers.PierStation(iPX)
            BtSta = xdata.ElevFromStation(MdSta - dW)
            TpSta = xdata.ElevFromStation(MdSta + dW)
            ' The lower of the two edge elevations becomes the rectangle base, so the pier reaches
            ' the ground on a sloping bed.
            If TpSta < BtSta Then
                BtSta = TpSta
            End If

            ' TpSta is reused here for the pier top, an elevation rather than a station.
            TpSta = cPiers.PierTOP(iPX)
            zx1 = (mcBridgeRiverValley.AdjustedX(MdSta - dW) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            zy1 = (BtSta - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            zx2 = (mcBridgeRiverValley.AdjustedX(MdSta + dW) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            zy2 = (TpSta - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            rect = New Rectangle
            ' Double values become whole device units when stored in the integer Rectangle under
            ' Option Strict Off.
            rect.X = zx1
            ' The rectangle's top-left is at the pier top, flipped into page coordinates; its
            ' height is top minus base.
            rect.Y = mHeight - zy2
            rect.Width = zx2 - zx1
            rect.Height = zy2 - zy1
            ev.Graphics.FillRectangle(hBrush, rect)
            ev.Graphics.DrawRectangle(pen, rect)

        Next i

    End Sub
    ''' <summary>
    ''' Draws the bridge section as a line, then the shared axis set: station labels and vertical
    ''' grid lines on X, elevation labels on the left and depth labels on the right with horizontal
    ''' grid lines, both axis titles, and the lower deck line when the section has deck data. It
    ''' runs after PrintValleyXSec, so its title position is the one left in mfTitleStartX and
    ''' mfTitleStartY.
    ''' </summary>
    Public Sub PrintBridgeXSec(ByVal xdata As cBridgeXSection, ByVal ev As Printing.PrintPageEventArgs)
        Dim i As Integer
        Dim pen As New Pen(Color.Black, 1)
        Dim penV As New Pen(Color.BlueViolet, 2)
        Dim penG As New Pen(Color.LawnGreen, 2)
        Dim x1 As Single, x2 As Single, y2 As Single, xdat As Single, ydat As Single
        Dim zx As Single, zy As Single, h As Single, w As Single
        Dim dMinorDistPix As Single, dRange As Single, v2 As Single, dC As Single
        Dim s1 As String

        ' Segments join points i and i+1 for i from 1 to NumDataPoints - 2.
        mNumSegments = xdata.NumDataPoints - 1
        For i = 1 To mNumSegments - 1
            ' Bridge stations go through AdjustedX to line up with valley stationing; elevations
            ' need no offset because the plot uses the bridge datum.
            x2 = (mcBridgeRiverValley.AdjustedX(xdata.GetPointX(i)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2 = (xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (mcBridgeRiverValley.AdjustedX(xdata.GetPointX(i + 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(penV, x2, mHeight - y2, xdat, mHeight - ydat)
        Next i

        ' Grid spacing in device units and in feet; six grid lines over 0 to 300 ft give a 50 ft
        ' step.
        dMinorDistPix = (mXP(10) - mXP(0)) / lNumXGridLines
        dRange = (mXDatMax - mXDatMin) / lNumXGridLines
        ' Starts one step before the left edge so the first increment lands exactly on mXP(0),
        ' giving lNumXGridLines + 1 labels that include both ends.
        x2 = mXP(0) - dMinorDistPix
        h = ev.Graphics.MeasureString("0", printFont).Height
        ' Labels hang half a text height below the plot bottom and are centred on their grid
        ' lines.
        y2 = mYP(0) - 1 / 2 * h

        v2 = mXDatMin - dRange
        For i = 0 To lNumXGridLines
            x2 = x2 + dMinorDistPix
            v2 = v2 + dRange
            ' Station labels use the decimals chosen by SetPlottingRange, with a leading zero and
            ' digit grouping.
            s1 = FormatNumber(v2, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            zx = x2 - ev.Graphics.MeasureString(s1, printFont).Width / 2
            zy = mHeight - y2
            ev.Graphics.DrawString(s1, printFont, System.Drawing.Brushes.Black, zx, zy)
        Next i

        x2 = mXP(0) - dMinorDistPix
        ' Vertical grid lines start 0.4 text heights below the plot bottom, just above the station
        ' labels, and run to the top.
        y2 = mYP(0) - 1 / 2 * h + 0.1 * h
        For i = 0 To lNumXGridLines
            x2 = x2 + dMinorDistPix
            ev.Graphics.DrawLine(pen, x2, mHeight - y2, x2, mHeight - mYP(10))
        Next i

        ev.Graphics.DrawLine(pen, x2, mHeight - y2, x2, mHeight - mYP(10))
        dMinorDistPix = (mYP(10) - mYP(0)) / lNumYGridLines
        dRange = (mYDatMax - mYDatMin) / lNumYGridLines
        y2 = mYP(0) - dMinorDistPix
        w = ev.Graphics.MeasureString("0", printFont).Width
        x2 = mXP(0)
        ' Left labels add dLowValleyElev back to the depth to show elevations with two decimals,
        ' e.g. depth 5 over a bridge minimum of 100 reads 105.00.
        dC = mYDatMin + dLowValleyElev - dRange
        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, 2, TriState.True, TriState.False, TriState.True)
            y2 = y2 + dMinorDistPix
            ' Right-aligned one character width left of the plot and centred vertically on the
            ' grid line.
            zx = x2 - ev.Graphics.MeasureString(s1, printFont).Width - w
            h = ev.Graphics.MeasureString(s1, printFont).Height
            zy = mHeight - (y2 + h / 2)
            ev.Graphics.DrawString(s1, printFont, System.Drawing.Brushes.Black, zx, zy)
        Next i
        y2 = mYP(0) - dMinorDistPix
        x2 = mXP(10) + ev.Graphics.MeasureString("0", printFont).Width
        ' Right labels are the depths themselves, with SetPlottingRange's decimal count, placed
        ' one character width right of the plot.
        dC = mYDatMin - dRange
        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            y2 = y2 + dMinorDistPix
            zx = x2
            zy = mHeight - (y2 + ev.Graphics.MeasureString(s1, printFont).Height / 2)
            ev.Graphics.DrawString(s1, printFont, System.Drawing.Brushes.Black, zx, zy)
        Next i
        w = ev.Graphics.MeasureString("0", printFont).Width
        ' Horizontal grid lines overhang the plot by 0.8 character widths on each side as tick
        ' marks.
        x1 = mXP(0) - 0.8 * w
        x2 = mXP(10) + 0.8 * w
        y2 = mYP(0) - dMinorDistPix
        For i = 0 To lNumYGridLines
            y2 = y2 + dMinorDistPix
            ev.Graphics.DrawLine(pen, x1, mHeight - y2, x2, mHeight - y2)
        Next i

        s1 = "Elevation at Bridge (ft)"
        x1 = ev.MarginBounds.Left
        ' The title sits two text heights above the plot top, at the page's left margin.
        y2 = mYP(10) + 2 * ev.Graphics.MeasureString(s1, printFont).Height
        zx = x1
        zy = mHeight - y2
        ev.Graphics.DrawString(s1, printFont, System.Drawing.Brushes.Blue, zx, zy)
        'save the variables to use later for the b variables
        mfTitleStartX = x1 + ev.Graphics.MeasureString(s1, printFont, 10000, StringFormat.GenericTypographic).Width
        mfTitleStartY = mHeight - y2

        s1 = "Depth (ft)"

        ' The depth title is right-aligned to the page width with two characters of gap.
        x1 = mWidth - ev.Graphics.MeasureString(s1, printFont).Width - ev.Graphics.MeasureString("00", printFont).Width
        h = ev.Graphics.MeasureString(s1, printFont).Height
        y2 = mYP(10) + 2 * h

        zx = x1
        zy = mHeight - y2
        ev.Graphics.DrawString(s1, printFont, System.Drawing.Brushes.Blue, zx, zy)
        'Add in the code to plot deck data
        Dim faryPoints(1) As Double
        ' The deck line is drawn only for sections flagged with valid deck data; faryPoints is
        ' read as start station and elevation at 0 and 1, end station and elevation at 2 and 3.
        If xdata.ValidDeckData Then
            xdata.LowerDeckData(faryPoints)
            x2 = (mcBridgeRiverValley.AdjustedX(faryPoints(0)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2 = (faryPoints(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (mcBridgeRiverValley.AdjustedX(faryPoints(2)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (faryPoints(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            ev.Graphics.DrawLine(penG, x2, mHeight - y2, xdat, mHeight - ydat)
        End If


    End Sub
    ''' <summary>
    ''' Draws the valley section in red, with each elevation offset into the bridge datum and its
    ''' stations used as they are, then the same axis labels and grid as PrintBridgeXSec, with the
    ''' station title centred under the plot.
    ''' </summary>
    Public Sub PrintValleyXSec(ByVal xdata As cXSectionData, ByVal ev As Printing.PrintPageEventArgs)
        Dim i As Integer
        Dim pen As New Pen(Color.Black, 1)
        Dim penV As New Pen(Color.Red, 2)
        Dim penG As New Pen(Color.LawnGreen, 2)
        Dim x1 As Single, x2 As Single, y2 As Single, xdat As Single, ydat As Single
        Dim zx As Single, zy As Single, h As Single, w As Single
        Dim dMinorDistPix As Single, dRange As Single, v2 As Single, dC As Single
        Dim s1 As String

        mNumSegments = xdata.NumDataPoints - 1
        For i = 1 To mNumSegments - 1
            x2 = (xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ' The valley elevation is shifted by mdValleyToRiverOffset, then turned into a depth,
            ' e.g. ground 98 with offset 2 over a bridge minimum of 100 and a range starting at 0
            ' plots at depth 0.
            y2 = (xdata.GetPointY(i) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (xdata.GetPointY(i + 1) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(penV, x2, mHeight - y2, xdat, mHeight - ydat)
        Next i

        dMinorDistPix = (mXP(10) - mXP(0)) / lNumXGridLines
        dRange = (mXDatMax - mXDatMin) / lNumXGridLines
        x2 = mXP(0) - dMinorDistPix
        h = ev.Graphics.MeasureString("0", printFont).Height
        y2 = mYP(0) - 1 / 2 * h

        v2 = mXDatMin - dRange
        For i = 0 To lNumXGridLines
            x2 = x2 + dMinorDistPix
            v2 = v2 + dRange
            s1 = FormatNumber(v2, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            zx = x2 - ev.Graphics.MeasureString(s1, printFont).Width / 2
            zy = mHeight - y2
            ev.Graphics.DrawString(s1, printFont, System.Drawing.Brushes.Black, zx, zy)
        Next i

        x2 = mXP(0) - dMinorDistPix
        y2 = mYP(0) - 1 / 2 * h + 0.1 * h
        For i = 0 To lNumXGridLines
            x2 = x2 + dMinorDistPix
            ev.Graphics.DrawLine(pen, x2, mHeight - y2, x2, mHeight - mYP(10))
        Next i

        ev.Graphics.DrawLine(pen, x2, mHeight - y2, x2, mHeight - mYP(10))
        dMinorDistPix = (mYP(10) - mYP(0)) / lNumYGridLines
        dRange = (mYDatMax - mYDatMin) / lNumYGridLines
        y2 = mYP(0) - dMinorDistPix
        w = ev.Graphics.MeasureString("0", printFont).Width
        x2 = mXP(0)
        dC = mYDatMin + dLowValleyElev - dRange
        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, 2, TriState.True, TriState.False, TriState.True)
            y2 = y2 + dMinorDistPix
            zx = x2 - ev.Graphics.MeasureString(s1, printFont).Width - w
            h = ev.Graphics.MeasureString(s1, printFont).Height
            zy = mHeight - (y2 + h / 2)
            ev.Graphics.DrawString(s1, printFont, System.Drawing.Brushes.Black, zx, zy)
        Next i
        y2 = mYP(0) - dMinorDistPix
        x2 = mXP(10) + ev.Graphics.MeasureString("0", printFont).Width
        dC = mYDatMin - dRange
        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            y2 = y2 + dMinorDistPix
            zx = x2
            zy = mHeight - (y2 + ev.Graphics.MeasureString(s1, printFont).Height / 2)
            ev.Graphics.DrawString(s1, printFont, System.Drawing.Brushes.Black, zx, zy)
        Next i
        w = ev.Graphics.MeasureString("0", printFont).Width
        x1 = mXP(0) - 0.8 * w
        x2 = mXP(10) + 0.8 * w
        y2 = mYP(0) - dMinorDistPix
        For i = 0 To lNumYGridLines
            y2 = y2 + dMinorDistPix
            ev.Graphics.DrawLine(pen, x1, mHeight - y2, x2, mHeight - y2)
        Next i

        ' The width of S is the spacing unit for placing the station title below the labels.
        h = ev.Graphics.MeasureString("S", printFont).Width
        s1 = "Valley Stationing (ft)"
        x1 = (mXP(10) + mXP(0)) / 2 - ev.Graphics.MeasureString(s1, printFont).Width / 2
        ' The station title sits 2.1 of those units below the plot bottom, centred on the plot
        ' width.
        y2 = mYP(0) - 2.1 * (h)
        zx = x1
        zy = mHeight - y2
        ev.Graphics.DrawString(s1, printFont, System.Drawing.Brushes.Blue, zx, zy)
        'save the variables to use later for the b variables
        mfTitleStartX = x1 + ev.Graphics.MeasureString(s1, printFont, 10000, StringFormat.GenericTypographic).Width
        mfTitleStartY = mHeight - y2

    End Sub

    ''' <summary>
    ''' Sizes the print margins from the top label of each Y axis: the last elevation label, padded
    ''' with two characters before and one after, sets the left margin, and the last depth label,
    ''' padded with one before and two after, sets the right margin.
    ''' </summary>
    Public Sub FindPrintMarginsFromData(ByVal ev As Printing.PrintPageEventArgs)
        Dim s1 As String = "", sBuff As String
        Dim dThisWidth As Single = 0!
        Dim dC As Single, dRange As Single, i As Integer

        ' Runs the same label sequence as the axis loops, so s1 ends holding the top label, e.g.
        ' depths 0 to 15 over a bridge minimum of 100 end at 115.00.
        dRange = (mYDatMax - mYDatMin) / lNumYGridLines
        dC = mYDatMin + dLowValleyElev - dRange
        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, 2, TriState.True, TriState.False, TriState.True)
        Next i
        sBuff = "00" & s1 & "0"

        dThisWidth = ev.Graphics.MeasureString(sBuff, printFont).Width
        mXLeftMargin = dThisWidth


        ' Depth labels follow, again keeping only the last, the top depth.
        dC = mYDatMin - dRange

        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next i

        ' The right margin (XRightMargin) needs to be large enough
        ' to make room for the right axis values.
        sBuff = "0" & s1 & "00"
        dThisWidth = ev.Graphics.MeasureString(sBuff, printFont).Width
        mXRightMargin = dThisWidth

    End Sub

    ''' <summary>
    ''' Screen counterpart of the print path: creates a Graphics on PicBox, repeats the range,
    ''' margin and scale set-up against the panel size and PicBox.Font, calls the Plot* helpers,
    ''' then disposes the Graphics. Here the results row is drawn by PlotWSLines after the axis
    ''' title, so it appears only when mbPlotWSLine is set.
    ''' </summary>
    Public Sub PlotTheData()
        Dim dU As Double
        Dim pen As Pen, penALT As Pen, penBDown As Pen, penV As Pen, penBlack As Pen
        Dim qq As Single


        'get the picture box "handle" to plot the plan region
        g = PicBox.CreateGraphics()

        'add a pen for plotting on the graph
        pen = New Pen(Color.Black, 1)
        penALT = New Pen(Color.Red, 2)
        penBDown = New Pen(Color.LawnGreen, 2)
        penV = New Pen(Color.Red, 1)
        penBlack = New Pen(Color.Blue, 1)
        penALT = New Pen(Color.Black, 2)
        'Now find the datum adjust and set up data points for the plot
        dU = 0.0#
        'number individual data points
        ReDim mXP(10), mYP(10)

        ' Same range derivation as pd_PrintPage, written into the shared fields for the panel.
        mdValleyToRiverOffset = mcBridgeRiverValley.ElevOffSet + mcBridgeRiverValley.DatumAdjustment

        mXDatMin = mcBridgeRiverValley.VXSection.Xmin
        mXDatMax = mcBridgeRiverValley.VXSection.Xmax
        mYDatMin = mcBridgeRiverValley.VXSection.Ymin + mdValleyToRiverOffset
        mYDatMax = mcBridgeRiverValley.VXSection.Ymax + mdValleyToRiverOffset


        'Now Check if the Bridge cross section is contained in the Project X Datum
        'Start with Xmin
        dU = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmin)
        If dU < mXDatMin Then mXDatMin = dU
        'Now check Xmax
        dU = mcBridgeRiverValley.AdjustedX(mcBridgeRiverValley.BXSection.Xmax)
        If dU > mXDatMax Then mXDatMax = dU
        'Now reset the plot minimum and maximum to scaled "nice" values
        Call SetPlottingRange(mXDatMin, mXDatMax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax
        'Now check if the River is contained in the Project Y Datum
        'Start with Ymin
        If mcBridgeRiverValley.BXSection.Ymin < mYDatMin Then _
                                mYDatMin = mcBridgeRiverValley.BXSection.Ymin
        'Now check Ymax
        If mcBridgeRiverValley.BXSection.Ymax > mYDatMax Then _
                                mYDatMax = mcBridgeRiverValley.BXSection.Ymax
        ' Water surfaces above the data raise the top with 1 ft of headroom, as in the print path.
        If mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1) > mYDatMax Then _
                                mYDatMax = mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1) + 1
        If mcBWOT.Backwater.BW_ValleyStage(1) + mdValleyToRiverOffset > mYDatMax Then _
                                mYDatMax = mcBWOT.Backwater.BW_ValleyStage(1) + mdValleyToRiverOffset + 1

        'Now reset the plot minimum and maximum to scaled "nice" values
        'for the Y axis, need to handle the adjustment Datum to zero

        If mcBridgeRiverValley.BXSection.Ymin > mYDatMin Then
            ' Negative start depth when the valley dips below the bridge's lowest point.
            dDmin = mYDatMin - mcBridgeRiverValley.BXSection.Ymin
        Else
            dDmin = 0#
        End If

        dDMax = mYDatMax - mcBridgeRiverValley.BXSection.Ymin

        ' Zero of the depth scale; it must be set before FindPlotMarginsFromData, which adds it
        ' back for the elevation labels.
        dLowValleyElev = mcBridgeRiverValley.BXSection.Ymin

        Call SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mYDatMin = dYPlotMin

        mYDatMax = dYPlotMax


        'define the actual plotting area on the picbox
        'leaving room for the scale values at the border
        mWidth = PicBox.Width
        mHeight = PicBox.Height
        ' Uses g, so it must run after CreateGraphics and after the Y range is rounded.
        Call FindPlotMarginsFromData()
        qq = g.MeasureString("Q", PicBox.Font).Height
        ' The bottom 3.6 text heights hold the station labels and title; the top 3 heights hold
        ' the axis titles and the results row.
        mYBottomMargin = 3.6 * qq
        mYTopMargin = 3 * qq
        ' On screen the plot spans the whole panel less the measured label margins, while the
        ' print path also keeps the page margins.
        mXP(0) = mXLeftMargin
        mXP(10) = mWidth - mXRightMargin
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin

        'Using these values, establish the coordinate XP
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        Call PlotValleyXSec(mcBridgeRiverValley.VXSection)
        ' The bridge is drawn after the valley, so its title position is the one PlotWSLines uses.
        Call PlotBridgeXSec(mcBridgeRiverValley.BXSection)
        Call PlotThePiers(mcBridgeRiverValley.BXSection, Piers, True)

        If mbPlotWSLine Then Call PlotWSLines()
        Call Plot_b_Data()

        ' Every Plot* helper must have finished before this, since they draw through g and cannot
        ' use it once it is disposed.
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Screen version of Print_b_Data, drawing the same b lines, circles and flow labels through g
    ''' with PicBox.Font.
    ''' </summary>
    Public Sub Plot_b_Data()
        Dim penB As Pen
        Dim pen As New Pen(Color.Black, 2)
        Dim fMargin As Single
        Dim xdat As Single, ydat As Single, xP As Single, yP As Single
        Dim zx As Single, zy As Single, zw As Single, zh As Single
        Dim lbl As String
        Dim x As Single, y As Single

        ' Radius is 1% of the smaller plot dimension, e.g. a 300 by 700 pixel area gives 3.
        If mYP(10) - mYP(0) < mXP(10) - mXP(0) Then
            fMargin = (mYP(10) - mYP(0)) / 100
        Else
            fMargin = (mXP(10) - mXP(0)) / 100
        End If


        'First the Left b
        xdat = mcBWOT.Backwater.BW_ValleyBLeftStation(1)
        ydat = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBWOT.Backwater.BW_ValleyBLeftStation(1))
        xP = mcBWOT.Backwater.BW_ValleyBLeftStation(1)
        yP = mYDatMax
        x = (xdat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        ' The valley elevation is offset into the bridge datum, then made a depth before scaling.
        y = (ydat + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        xdat = (xP - mXDatMin) * mXTwipsPerUnit + mXP(0)
        ydat = (yP - mYDatMin) * mYTwipsPerUnit + mYP(0)
        g.DrawLine(pen, x, mHeight - y, xdat, mHeight - ydat)

        penB = New Pen(Color.Black, 1)
        zx = x - fMargin
        zy = y + fMargin
        zw = 2 * fMargin
        zh = 2 * fMargin

        ' Circle centred on the ground point: the box corner is r to the left of and above it,
        ' with side 2r.
        g.DrawArc(penB, zx, mHeight - zy, zw, zh, 0!, 360.0!)
        lbl = ""
        lbl = "b-Left"

        ' b-Left ends at its line; b-Right below starts at its line.
        xP = x - g.MeasureString(lbl, PicBox.Font).Width
        yP = mHeight - (ydat - g.MeasureString(lbl, PicBox.Font).Height)

        g.DrawString(lbl, PicBox.Font, System.Drawing.Brushes.Black, xP, yP)


        'Now the Right b
        xdat = mcBWOT.Backwater.BW_ValleyBRightStation(1)
        ydat = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBWOT.Backwater.BW_ValleyBRightStation(1))
        xP = mcBWOT.Backwater.BW_ValleyBRightStation(1)
        yP = mYDatMax
        x = (xdat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y = (ydat + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        xdat = (xP - mXDatMin) * mXTwipsPerUnit + mXP(0)
        ydat = (yP - mYDatMin) * mYTwipsPerUnit + mYP(0)

        g.DrawLine(pen, x, mHeight - y, xdat, mHeight - ydat)

        zx = x - fMargin
        zy = y + fMargin
        zw = 2 * fMargin
        zh = 2 * fMargin

        g.DrawArc(penB, zx, mHeight - zy, zw, zh, 0!, 360.0!)

        lbl = "b-Right"
        xP = x
        yP = mHeight - (ydat - g.MeasureString(lbl, PicBox.Font).Height)

        g.DrawString(lbl, PicBox.Font, System.Drawing.Brushes.Black, xP, yP)

        'Now display Qa, Qb, Qc

        'Qa
        xdat = (mXDatMin + mcBWOT.Backwater.BW_ValleyBLeftStation(1)) / 2
        ydat = mYDatMax
        x = (xdat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y = (ydat - mYDatMin) * mYTwipsPerUnit + mYP(0)
        lbl = "Qa=" & FormatNumber(mcBWOT.Backwater.BW_Qa(1), 0)
        xP = x - g.MeasureString(lbl, PicBox.Font).Width / 2
        ' Two text heights below the plot top, under the b labels one height down.
        yP = mHeight - (y - 2 * g.MeasureString(lbl, PicBox.Font).Height)

        g.DrawString(lbl, PicBox.Font, System.Drawing.Brushes.Black, xP, (yP))

        'Qb
        xdat = (mcBWOT.Backwater.BW_ValleyBRightStation(1) + mcBWOT.Backwater.BW_ValleyBLeftStation(1)) / 2
        ydat = mYDatMax
        x = (xdat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y = (ydat - mYDatMin) * mYTwipsPerUnit + mYP(0)
        lbl = "Qb=" & FormatNumber(mcBWOT.Backwater.BW_Qb(1), 0)
        xP = x - g.MeasureString(lbl, PicBox.Font).Width / 2
        yP = mHeight - (y - 2 * g.MeasureString(lbl, PicBox.Font).Height)

        g.DrawString(lbl, PicBox.Font, System.Drawing.Brushes.Black, xP, (yP))

        'Qc
        xdat = (mcBWOT.Backwater.BW_ValleyBRightStation(1) + mXDatMax) / 2
        ydat = mYDatMax
        x = (xdat - mXDatMin) * mXTwipsPerUnit + mXP(0)
        y = (ydat - mYDatMin) * mYTwipsPerUnit + mYP(0)
        lbl = "Qc=" & FormatNumber(mcBWOT.Backwater.BW_Qc(1), 0)
        xP = x - g.MeasureString(lbl, PicBox.Font).Width / 2
        yP = mHeight - (y - 2 * g.MeasureString(lbl, PicBox.Font).Height)

        g.DrawString(lbl, PicBox.Font, System.Drawing.Brushes.Black, xP, (yP))

    End Sub
    ''' <summary>
    ''' Screen version of PrintWSLines, which also writes the results row for the first entry after
    ''' the elevation axis title.
    ''' </summary>
    Public Sub PlotWSLines()
        'need to get the Recurrence Interval to display as the title for the WS line
        Dim i As Integer
        Dim penV As New Pen(Color.Red, 2)
        Dim penBDown As New Pen(Color.Blue, 1.5)
        Dim penB As New Pen(Color.Blue, 2)
        Dim x As Single, y As Single
        Dim xdat As Single, ydat As Single
        Dim lbl As String = ""
        Dim cWS As New cWSLine


        ' The valley stage is in the valley datum, so each segment end gets mdValleyToRiverOffset
        ' below.
        cWS.WSElev = mcBWOT.Backwater.BW_ValleyStage(1)
        Call mcBridgeRiverValley.VXSection.GetWSPlotLines(cWS)
        'then add in the valley to river offset so that the points will plot correctly
        For i = 1 To cWS.NumberOfLines

            ' GetLinePoint(i, 1..4) is read as start station, start elevation, end station and end
            ' elevation.
            x = (cWS.GetLinePoint(i, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y = (cWS.GetLinePoint(i, 2) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (cWS.GetLinePoint(i, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 4) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(penBDown, x, mHeight - y, xdat, mHeight - ydat)
        Next i
        'Now add a legend on the left side of the WS line at the bottom of the range
        If cWS.NumberOfLines > 0 Then
            i = 1
            lbl = "Valley Stage at Bridge"
            ' The label's top sits at the start of the first segment.
            xdat = (cWS.GetLinePoint(i, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 2) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x = xdat
            y = mHeight - ydat
            g.DrawString(lbl, PicBox.Font, System.Drawing.Brushes.Black, x, y)

        End If


        cWS = New cWSLine
        ' Bridge stage plus h* on the bridge section: stations go through AdjustedX, with no
        ' elevation offset.
        cWS.WSElev = mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1)
        Call mcBridgeRiverValley.BXSection.GetWSPlotLines(cWS)

        For i = 1 To cWS.NumberOfLines

            x = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y = (cWS.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            g.DrawLine(penV, x, mHeight - y, xdat, mHeight - ydat)
        Next i
        'Now add a legend on the right side of the WS line
        If cWS.NumberOfLines > 0 Then
            i = 1
            lbl = " Bridge Stage + h*"
            xdat = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x = xdat
            ' Raised by one text height so it sits above its line, while the Bridge Stage label
            ' sits below its own line.
            y = mHeight - ydat - g.MeasureString(lbl, PicBox.Font).Height
            g.DrawString(lbl, PicBox.Font, System.Drawing.Brushes.Black, x, y)

        End If

        'Now do the Bridge Stage
        cWS = New cWSLine
        ' The plain bridge stage on the bridge section.
        cWS.WSElev = mcBWOT.Backwater.BW_BridgeStage(1)
        Call mcBridgeRiverValley.BXSection.GetWSPlotLines(cWS)

        For i = 1 To cWS.NumberOfLines

            x = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y = (cWS.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            g.DrawLine(penB, x, mHeight - y, xdat, mHeight - ydat)
        Next i
        'Now add a legend on the right side of the WS line
        If cWS.NumberOfLines > 0 Then
            i = 1
            lbl = " Bridge Stage"
            xdat = (mcBridgeRiverValley.AdjustedX(cWS.GetLinePoint(i, 3)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (cWS.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x = xdat
            y = mHeight - ydat
            g.DrawString(lbl, PicBox.Font, System.Drawing.Brushes.Black, x, y)

        End If

        ' Results row for entry 1, with the same content as the print header row.
        i = 1
        lbl = "RP(years)=" & mcBWOT.Backwater.BW_RP(i)
        lbl = lbl & ", Q-Design(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Q(i), 0)
        lbl = lbl & ", Q-Valley(cfs)=" & FormatNumber(mcBWOT.BWOT_QBridge(i), 0)
        lbl = lbl & ", Q-Overtop(cfs)=" & FormatNumber(mcBWOT.BWOT_QOT(i), 0)
        lbl = lbl & ", h*(ft)=" & FormatNumber(mcBWOT.Backwater.BWOT_Hbw(i), 2)
        lbl = lbl & ", Freeboard(ft)=" & FormatNumber(mcBWOT.Backwater.BW_FreeBoard(i), 2)
        lbl = lbl & ", Valley Stage(ft)=" & FormatNumber(mcBWOT.Backwater.BW_ValleyStage(i), 2)
        lbl = lbl & ", Bridge Stage(ft)=" & FormatNumber(mcBWOT.Backwater.BW_BridgeStage(i), 2)
        ' Starts half a character right of the elevation title's end, which PlotBridgeXSec left in
        ' mfTitleStartX and mfTitleStartY, so it relies on that call having run first.
        x = mfTitleStartX + g.MeasureString("0", PicBox.Font).Width / 2
        y = mfTitleStartY
        g.DrawString(lbl, PicBox.Font, System.Drawing.Brushes.Black, x, y)

    End Sub
    ''' <summary>
    ''' Screen version of PrintThePiers: each active pier becomes a hatched rectangle from the lower
    ''' edge ground elevation up to its top.
    ''' </summary>
    Public Sub PlotThePiers(ByVal xdata As cBridgeXSection, ByVal cPiers As cPiers, ByVal bPlotPiers As Boolean)
        Dim BtSta As Double, MdSta As Double, TpSta As Double, dW As Double, iPX As Integer
        Dim zy1 As Double, zy2 As Double, zx1 As Double, zx2 As Double
        Dim pen As New Pen(Color.Black, 1)
        Dim hBrush As System.Drawing.Drawing2D.HatchBrush
        Dim rect As Rectangle
        Dim i As Integer

        cPiers.SortAscending()
        hBrush = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, Color.Black, Color.White)
        '...draw pilasters/piers
        For i = 1 To cPiers.NumActivePiers

            iPX = cPiers.SortedIndex(i)
            ' Half the width each side of the centre station, e.g. width 4 at station 80 gives
            ' edges at 78 and 82.
            dW = cPiers.PierWidth(iPX) / 2#
            'Use the channel width to find the Upstream Stationing
            MdSta = cPiers.PierStation(iPX)
            BtSta = xdata.ElevFromStation(MdSta - dW)
            TpSta = xdata.ElevFromStation(MdSta + dW)
            ' The base takes the lower edge ground, so the rectangle reaches the bed on a slope.
            If TpSta < BtSta Then
                BtSta = TpSta
            End If

            ' Reused here for the pier's top elevation.
            TpSta = cPiers.PierTOP(iPX)
            zx1 = (mcBridgeRiverValley.AdjustedX(MdSta - dW) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            zy1 = (BtSta - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            zx2 = (mcBridgeRiverValley.AdjustedX(MdSta + dW) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            zy2 = (TpSta - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            rect = New Rectangle
            ' Double to integer conversion on assignment rounds to whole pixels.
            rect.X = zx1
            ' The top-left corner is at the pier top, flipped into panel coordinates.
            rect.Y = mHeight - zy2
            rect.Width = zx2 - zx1
            rect.Height = zy2 - zy1
            g.FillRectangle(hBrush, rect)
            g.DrawRectangle(pen, rect)

        Next i

    End Sub
    ''' <summary>
    ''' Screen version of PrintBridgeXSec: the bridge line, axis labels and grid, both titles and
    ''' the deck line.
    ''' </summary>
    Public Sub PlotBridgeXSec(ByVal xdata As cBridgeXSection)
        Dim i As Integer
        Dim pen As New Pen(Color.Black, 1)
        Dim penV As New Pen(Color.BlueViolet, 2)
        Dim penG As New Pen(Color.LawnGreen, 2)
        Dim x1 As Single, x2 As Single, y2 As Single, xdat As Single, ydat As Single
        Dim zx As Single, zy As Single, h As Single, w As Single
        Dim dMinorDistPix As Single, dRange As Single, v2 As Single, dC As Single
        Dim s1 As String

        ' Segments join points i and i+1 for i from 1 to NumDataPoints - 2.
        mNumSegments = xdata.NumDataPoints - 1
        For i = 1 To mNumSegments - 1
            ' Bridge stations go through AdjustedX onto valley stationing; elevations are already
            ' in the plot datum.
            x2 = (mcBridgeRiverValley.AdjustedX(xdata.GetPointX(i)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2 = (xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (mcBridgeRiverValley.AdjustedX(xdata.GetPointX(i + 1)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(penV, x2, mHeight - y2, xdat, mHeight - ydat)
        Next i

        dMinorDistPix = (mXP(10) - mXP(0)) / lNumXGridLines
        dRange = (mXDatMax - mXDatMin) / lNumXGridLines
        ' Starts one step to the left so the first increment hits mXP(0).
        x2 = mXP(0) - dMinorDistPix
        h = g.MeasureString("0", PicBox.Font).Height
        y2 = mYP(0) - 1 / 2 * h

        ' Label values step from mXDatMin by the grid spacing, e.g. 0, 50, ..., 300 for six lines
        ' over 0 to 300.
        v2 = mXDatMin - dRange
        For i = 0 To lNumXGridLines
            x2 = x2 + dMinorDistPix
            v2 = v2 + dRange
            s1 = FormatNumber(v2, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            zx = x2 - g.MeasureString(s1, PicBox.Font).Width / 2
            zy = mHeight - y2
            g.DrawString(s1, PicBox.Font, System.Drawing.Brushes.Black, zx, zy)
        Next i

        x2 = mXP(0) - dMinorDistPix
        ' Grid lines start 0.4 text heights below the plot bottom, just above the station labels.
        y2 = mYP(0) - 1 / 2 * h + 0.1 * h
        For i = 0 To lNumXGridLines
            x2 = x2 + dMinorDistPix
            g.DrawLine(pen, x2, mHeight - y2, x2, mHeight - mYP(10))
        Next i

        g.DrawLine(pen, x2, mHeight - y2, x2, mHeight - mYP(10))
        dMinorDistPix = (mYP(10) - mYP(0)) / lNumYGridLines
        dRange = (mYDatMax - mYDatMin) / lNumYGridLines
        y2 = mYP(0) - dMinorDistPix
        w = g.MeasureString("0", PicBox.Font).Width
        x2 = mXP(0)
        ' Left labels are elevations: depth plus dLowValleyElev, with two decimals.
        dC = mYDatMin + dLowValleyElev - dRange
        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, 2, TriState.True, TriState.False, TriState.True)
            y2 = y2 + dMinorDistPix
            ' Right-aligned one character width left of the plot and centred on the grid line.
            zx = x2 - g.MeasureString(s1, PicBox.Font).Width - w
            h = g.MeasureString(s1, PicBox.Font).Height
            zy = mHeight - (y2 + h / 2)
            g.DrawString(s1, PicBox.Font, System.Drawing.Brushes.Black, zx, zy)
        Next i
        y2 = mYP(0) - dMinorDistPix
        x2 = mXP(10) + g.MeasureString("0", PicBox.Font).Width
        ' Right labels show depth with SetPlottingRange's decimals.
        dC = mYDatMin - dRange
        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            y2 = y2 + dMinorDistPix
            zx = x2
            zy = mHeight - (y2 + g.MeasureString(s1, PicBox.Font).Height / 2)
            g.DrawString(s1, PicBox.Font, System.Drawing.Brushes.Black, zx, zy)
        Next i
        w = g.MeasureString("0", PicBox.Font).Width
        ' Grid lines overhang 0.8 character widths beyond each side.
        x1 = mXP(0) - 0.8 * w
        x2 = mXP(10) + 0.8 * w
        y2 = mYP(0) - dMinorDistPix
        For i = 0 To lNumYGridLines
            y2 = y2 + dMinorDistPix
            g.DrawLine(pen, x1, mHeight - y2, x2, mHeight - y2)
        Next i

        'Print the final Title
        s1 = "Elevation at Bridge (ft)"
        ' The elevation title is placed two characters in from the panel's left edge, two text
        ' heights above the plot top.
        x1 = g.MeasureString("00", PicBox.Font).Width
        y2 = mYP(10) + 2 * g.MeasureString(s1, PicBox.Font).Height
        zx = x1
        zy = mHeight - y2
        g.DrawString(s1, PicBox.Font, System.Drawing.Brushes.Blue, zx, zy)
        'save the variables to use later for the b variables
        mfTitleStartX = x1 + g.MeasureString(s1, PicBox.Font, 10000, StringFormat.GenericTypographic).Width
        mfTitleStartY = mHeight - y2

        s1 = "Depth (ft)"

        ' The depth title is right-aligned with two characters of gap from the panel's right edge.
        x1 = mWidth - g.MeasureString(s1, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        h = g.MeasureString(s1, PicBox.Font).Height
        y2 = mYP(10) + 2 * h

        zx = x1
        zy = mHeight - y2
        g.DrawString(s1, PicBox.Font, System.Drawing.Brushes.Blue, zx, zy)
        'Add in the code to plot deck data
        Dim faryPoints(1) As Double
        ' The deck line is drawn only for sections with valid deck data; faryPoints is read as
        ' start station and elevation at 0 and 1, end at 2 and 3.
        If xdata.ValidDeckData Then
            xdata.LowerDeckData(faryPoints)
            x2 = (mcBridgeRiverValley.AdjustedX(faryPoints(0)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2 = (faryPoints(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (mcBridgeRiverValley.AdjustedX(faryPoints(2)) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (faryPoints(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            g.DrawLine(penG, x2, mHeight - y2, xdat, mHeight - ydat)
        End If


    End Sub

    ''' <summary>
    ''' Screen version of PrintValleyXSec: the valley line offset into the bridge datum, axis labels
    ''' and grid, the station title and the depth title.
    ''' </summary>
    Public Sub PlotValleyXSec(ByVal xdata As cXSectionData)
        Dim i As Integer
        Dim pen As New Pen(Color.Black, 1)
        Dim penV As New Pen(Color.Red, 2)
        Dim penG As New Pen(Color.LawnGreen, 2)
        Dim x1 As Single, x2 As Single, y2 As Single, xdat As Single, ydat As Single
        Dim zx As Single, zy As Single, h As Single, w As Single
        Dim dMinorDistPix As Single, dRange As Single, v2 As Single, dC As Single
        Dim s1 As String

        ' Segments join points i and i+1 for i from 1 to NumDataPoints - 2.
        mNumSegments = xdata.NumDataPoints - 1
        For i = 1 To mNumSegments - 1
            x2 = (xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ' e.g. ground 101 with offset -1 over a bridge minimum of 100 and a range start of 0
            ' plots at depth 0.
            y2 = (xdata.GetPointY(i) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xdat = (xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ydat = (xdata.GetPointY(i + 1) + mdValleyToRiverOffset - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(penV, x2, mHeight - y2, xdat, mHeight - ydat)
        Next i

        dMinorDistPix = (mXP(10) - mXP(0)) / lNumXGridLines
        dRange = (mXDatMax - mXDatMin) / lNumXGridLines
        x2 = mXP(0) - dMinorDistPix
        h = g.MeasureString("0", PicBox.Font).Height
        y2 = mYP(0) - 1 / 2 * h

        v2 = mXDatMin - dRange
        For i = 0 To lNumXGridLines
            x2 = x2 + dMinorDistPix
            v2 = v2 + dRange
            s1 = FormatNumber(v2, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            zx = x2 - g.MeasureString(s1, PicBox.Font).Width / 2
            zy = mHeight - y2
            g.DrawString(s1, PicBox.Font, System.Drawing.Brushes.Black, zx, zy)
        Next i

        x2 = mXP(0) - dMinorDistPix
        y2 = mYP(0) - 1 / 2 * h + 0.1 * h
        For i = 0 To lNumXGridLines
            x2 = x2 + dMinorDistPix
            g.DrawLine(pen, x2, mHeight - y2, x2, mHeight - mYP(10))
        Next i

        g.DrawLine(pen, x2, mHeight - y2, x2, mHeight - mYP(10))
        dMinorDistPix = (mYP(10) - mYP(0)) / lNumYGridLines
        dRange = (mYDatMax - mYDatMin) / lNumYGridLines
        y2 = mYP(0) - dMinorDistPix
        w = g.MeasureString("0", PicBox.Font).Width
        x2 = mXP(0)
        dC = mYDatMin + dLowValleyElev - dRange
        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, 2, TriState.True, TriState.False, TriState.True)
            y2 = y2 + dMinorDistPix
            zx = x2 - g.MeasureString(s1, PicBox.Font).Width - w
            h = g.MeasureString(s1, PicBox.Font).Height
            zy = mHeight - (y2 + h / 2)
            g.DrawString(s1, PicBox.Font, System.Drawing.Brushes.Black, zx, zy)
        Next i
        y2 = mYP(0) - dMinorDistPix
        x2 = mXP(10) + g.MeasureString("0", PicBox.Font).Width
        dC = mYDatMin - dRange
        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            y2 = y2 + dMinorDistPix
            zx = x2
            zy = mHeight - (y2 + g.MeasureString(s1, PicBox.Font).Height / 2)
            g.DrawString(s1, PicBox.Font, System.Drawing.Brushes.Black, zx, zy)
        Next i
        w = g.MeasureString("0", PicBox.Font).Width
        x1 = mXP(0) - 0.8 * w
        x2 = mXP(10) + 0.8 * w
        y2 = mYP(0) - dMinorDistPix
        For i = 0 To lNumYGridLines
            y2 = y2 + dMinorDistPix
            g.DrawLine(pen, x1, mHeight - y2, x2, mHeight - y2)
        Next i

        ' The width of S is the spacing unit for the station title.
        h = g.MeasureString("S", PicBox.Font).Width
        'Print the final Title
        s1 = "Valley Stationing (ft)"
        x1 = (mXP(10) + mXP(0)) / 2 - g.MeasureString(s1, PicBox.Font).Width / 2
        ' Measured from the panel bottom, so the title sits two units above the bottom edge, below
        ' the station labels.
        y2 = 2 * h
        zx = x1
        zy = mHeight - y2
        g.DrawString(s1, PicBox.Font, System.Drawing.Brushes.Blue, zx, zy)


        s1 = "Depth (ft)"

        x1 = mWidth - g.MeasureString(s1, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        h = g.MeasureString(s1, PicBox.Font).Height
        y2 = mYP(10) + 2 * h

        zx = x1
        zy = mHeight - y2
        g.DrawString(s1, PicBox.Font, System.Drawing.Brushes.Blue, zx, zy)
        'save the variables to use later for the b variables
        mfTitleStartX = x1 + g.MeasureString(s1, PicBox.Font, 10000, StringFormat.GenericTypographic).Width
        mfTitleStartY = mHeight - y2

    End Sub

    ''' <summary>
    ''' Screen version of FindPrintMarginsFromData, measured with g and PicBox.Font: the top
    ''' elevation label padded by three characters sets the left margin, and the top depth label
    ''' padded by three sets the right margin.
    ''' </summary>
    Public Sub FindPlotMarginsFromData()
        Dim s1 As String = "", sBuff As String
        Dim dThisWidth As Single = 0!
        Dim dC As Single, dRange As Single, i As Integer

        ' Repeats the axis label sequence so s1 ends as the top label, the one taken as the
        ' widest.
        dRange = (mYDatMax - mYDatMin) / lNumYGridLines
        dC = mYDatMin + dLowValleyElev - dRange
        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, 2, TriState.True, TriState.False, TriState.True)
        Next i
        sBuff = "00" & s1 & "0"

        dThisWidth = g.MeasureString(sBuff, PicBox.Font).Width
        mXLeftMargin = dThisWidth


        ' Depth labels start from mYDatMin; only the last is kept.
        dC = mYDatMin - dRange

        For i = 0 To lNumYGridLines
            dC = dC + dRange
            s1 = FormatNumber(dC, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next i

        ' The right margin (XRightMargin) needs to be large enough
        ' to make room for the right axis values.
        sBuff = "0" & s1 & "00"
        dThisWidth = g.MeasureString(sBuff, PicBox.Font).Width
        mXRightMargin = dThisWidth

    End Sub

End Module
