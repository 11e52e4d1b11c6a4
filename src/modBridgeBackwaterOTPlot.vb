' Draws a bridge cross-section chart with backwater-with-overtopping results, either onto a panel
' (PlotTheData) or onto a landscape printed page (SendToPrinter, which prints through
' pd_PrintPage). Both paths follow the same steps. They set the station range with
' SetPlottingRange and widen the elevation range to cover stage plus h* and every pier top. They
' turn that range into a depth range starting at zero and size the margins from the label widths.
' They then derive the scale factors and draw the ground line, piers, optional water-surface lines
' and the b-station markers. Every drawing helper reads the frame edges, scale factors and ranges
' from module fields, so those must be set first. Vertical positions are measured upward from the
' bottom and flipped by subtracting from mHeight.
Option Strict Off
Option Explicit On
Module modBridgeBackwaterOTPlot
	''' <summary>
	''' Panel the screen chart is drawn on. Its Font is also used for the b-Left and b-Right labels
	''' on the printed page, so it must be assigned before printing as well.
	''' </summary>
	Public PicBox As System.Windows.Forms.Panel
	''' <summary>
	''' Created at the start of PlotTheData and disposed at its end. The Plot* helpers and
	''' FindPlotMarginsFromData draw through it, so they only work while PlotTheData is running.
	''' </summary>
	Private g As System.Drawing.Graphics ' The picture's context.
	Private printFont As System.Drawing.Font ' The font.
	Private mYBottomMargin As Single ' The size of the bottom margin.
	Private mYTopMargin As Single ' The height of the top margin.
	Private mXLeftMargin As Single ' The width of the left margin.
	Private mXRightMargin As Single ' The width of the right margin.
	Private mLeftAxisShift As Single
	Private mRightAxisShift As Single
	Private mTopBorderShift As Single
	''' <summary>
	''' Panel width, set only by PlotTheData.
	''' </summary>
	Private mWidth As Single
	''' <summary>
	''' Height of the drawing surface: the panel height on screen, the page height when printing.
	''' Each y value measured upward is subtracted from it to give a GDI+ coordinate, which grows
	''' downward.
	''' </summary>
	Private mHeight As Single
	''' <summary>
	''' Only index 0 (left or bottom edge of the plot frame) and index 10 (right or top edge) are
	''' ever assigned or read.
	''' </summary>
	Private mXP() As Single ' The screen coordinates of the data.
	Private mYP() As Single
	Private mXDatMin As Single ' The data minimums and maximums.
	Private mXDatMax As Single
	Private mYDatMax As Single
	Private mYDatMin As Single
	Private mNumSegments As Integer
	''' <summary>
	''' Drawing units per data unit. Each is the frame size along that axis divided by the data
	''' range along it.
	''' </summary>
	Private mXTwipsPerUnit As Single ' The scale factors.
	Private mYTwipsPerUnit As Single
	Private mMannNX() As Single 'screen coordinates of the manning's n and label
	Private mMannNY() As Single
	Private mMannNLabel() As String
	Private mMannNHBarShift As Single 'size of whiskers for the manning's n
	Private mMannNVTopShift As Single
	Private mMannNVBottomShift As Single
	Private mOBShift As Single
	'*
	'Default Values
	'******************************************************************************
	Public mcBridgeRiverValley As cBridgeRiverValley
	Private mdValleyToRiverOffset As Double
	''' <summary>
	''' When True, both plotting paths also draw the stage and stage-plus-h* water-surface lines.
	''' </summary>
	Public mbPlotWSLine As Boolean
	Private mfTitleStartX As Single
	Private mfTitleStartY As Single
	''' <summary>
	''' Backwater results. Every value read in this module comes from index 1 of its arrays.
	''' </summary>
	Public mcBWOT As cBackwaterOT
	Private myaxisxleft As Single
	Private dXPlotMin As Double
	Private dXPlotMax As Double
	''' <summary>
	''' Grid-line count and label decimal count for the station axis, both filled by
	''' SetPlottingRange.
	''' </summary>
	Private lNumXGridLines As Integer
	Private lNumXLabelDigits As Integer
	''' <summary>
	''' Lowest section elevation, captured before the vertical range is converted to depth. Every
	''' elevation is plotted as elevation minus this minus mYDatMin.
	''' </summary>
	Private dLowValleyElev As Double
	Private dYPlotMin As Double
	Private dYPlotMax As Double
	Private lNumYGridLines As Integer
	Private lNumYLabelDigits As Integer
	''' <summary>
	''' Depth range passed to SetPlottingRange. It runs from zero to the widened elevation span.
	''' </summary>
	Private dDmin As Double
	Private dDMax As Double

	''' <summary>
	''' Builds a PrintDocument on the printer chosen in modPrinters, wires pd_PrintPage to draw the
	''' page, and either shows a preview dialog or prints directly.
	''' </summary>
	Public Sub SendToPrinter(ByVal DoPreview As Boolean)
		Dim pd As System.Drawing.Printing.PrintDocument
		Dim thePreview As System.Windows.Forms.PrintPreviewDialog
		Try

			' Create the document.
			pd = New System.Drawing.Printing.PrintDocument

			' Change the printer name.
			pd.PrinterSettings.PrinterName = modPrinters.SelectedPrinter

			' Register the event handler.
			AddHandler pd.PrintPage, AddressOf pd_PrintPage

			' The chart is wider than it is tall, so the page is printed landscape. The page
			' bounds seen in pd_PrintPage reflect this orientation.
			pd.DefaultPageSettings.Landscape = True

			' Preview or print the document.
			If DoPreview Then
				' The preview dialog renders the page through the same pd_PrintPage handler, so
				' the preview and the printout come from one code path.
				thePreview = New System.Windows.Forms.PrintPreviewDialog
				thePreview.Document = pd
				thePreview.ShowDialog()
				thePreview.Dispose()
			Else
				pd.Print()
			End If
			pd.Dispose()
		Catch Ex As System.Exception
			' Any failure, such as an unknown printer name, is reported in a message box instead
			' of being raised to the caller.
			System.Windows.Forms.MessageBox.Show(Ex.Message)
		End Try
	End Sub
	''' <summary>
	''' Draws the whole printed page. It writes the header lines, then repeats the range and scale
	''' setup of PlotTheData using page bounds, then calls the Print* helpers in the same order the
	''' screen path uses. Header height is tracked in ftDepthMargin so the plot frame starts below
	''' the text.
	''' </summary>
	Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
		Dim dElev As Double
		Dim I As Integer
		Dim topMargin As Single = ev.MarginBounds.Top
		Dim leftMargin As Single = ev.MarginBounds.Left
		Dim ftDepthMargin As Single
		' ftDepthMargin is a running vertical cursor for the header. It starts halfway into the
		' printer's top margin and grows by 1.1 title heights per header line.
		ftDepthMargin = topMargin / 2
		Dim dblTitleWidth As Single
		dblTitleWidth = 0
		Dim DotPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
		Dim BoldPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 2)
		Dim dtitlewidth As Single
		Dim titleheight As Single
		dtitlewidth = 0
		titleheight = 0
		'Print Title
		printFont = New System.Drawing.Font("Times New Roman", 10, FontStyle.Bold)
		Dim strTitle As String
		strTitle = "BACKWATER (With Overtopping): BRIDGE"
		titleheight = ev.Graphics.MeasureString(strTitle, printFont).Height
		' The width of the title plus "00" sets where the site-ID text starts, leaving a
		' two-character gap after the title.
		dtitlewidth = ev.Graphics.MeasureString(strTitle & "00", printFont).Width
		dblTitleWidth = leftMargin
		ev.Graphics.DrawString(strTitle, printFont, _
		  System.Drawing.Brushes.Black, dblTitleWidth, ftDepthMargin)
		Dim strSiteIDFrequency As String
		printFont = New System.Drawing.Font("Times New Roman", 9)
		strSiteIDFrequency = SiteIDString()

		dblTitleWidth = leftMargin + dtitlewidth
		' Moves the cursor down by the title height minus the smaller text's height, so the
		' 9-point site-ID text shares the 10-point title's bottom edge.
		ftDepthMargin = ftDepthMargin + titleheight - ev.Graphics.MeasureString(strSiteIDFrequency, printFont).Height
		ev.Graphics.DrawString(strSiteIDFrequency, printFont, _
		  System.Drawing.Brushes.Black, dblTitleWidth, ftDepthMargin)

		ftDepthMargin = ftDepthMargin + 1.1 * titleheight
		' One-line summary of the first result set in 8-point text. It goes on its own header line
		' below the title.
		strSiteIDFrequency = "RP(years)=" & mcBWOT.Backwater.BW_RP(1) & ", Q-Design(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Q(1), 0) & _
		                     ", Q-Bridge(cfs)=" & FormatNumber(mcBWOT.BWOT_QBridge(1), 0) & ", h*(ft)=" & FormatNumber(mcBWOT.Backwater.BWOT_Hbw(1), 2) & _
		                     ", Freeboard(ft)=" & FormatNumber(mcBWOT.Backwater.BW_FreeBoard(1), 2) & ", Bridge Stage(ft)=" & FormatNumber(mcBWOT.Backwater.BW_BridgeStage(1), 2) & _
		                     ", An2(ft^2)=" & FormatNumber(mcBWOT.Backwater.BW_An2(1), 1) & ", Skewed An2(ft^2)=" & FormatNumber(mcBWOT.Backwater.BW_An2Skew(1), 1) & _
		                     ", Vn2(ft/s)=" & FormatNumber(mcBWOT.Backwater.BWOT_Vn2(1), 2)
		printFont = New System.Drawing.Font("Times New Roman", 8)
		dblTitleWidth = leftMargin
		ev.Graphics.DrawString(strSiteIDFrequency, printFont, _
		  System.Drawing.Brushes.Black, dblTitleWidth, ftDepthMargin)
		ftDepthMargin = ftDepthMargin + 1.1 * titleheight

		printFont = New System.Drawing.Font("Times New Roman", 9)
		' Only slots 0 and 10 are used, as the frame edges set further down.
		ReDim mXP(10)
		ReDim mYP(10)
		mdValleyToRiverOffset = mcBridgeRiverValley.ElevOffSet + mcBridgeRiverValley.DatumAdjustment

		' SetPlottingRange turns the section's station extent into rounded plot limits, a
		' grid-line count and a label digit count. The rounded limits become the horizontal data
		' range.
		Call SetPlottingRange(mcBridgeRiverValley.BXSection.Xmin, _
		                      mcBridgeRiverValley.BXSection.Xmax, _
		                      dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)

		mXDatMin = dXPlotMin
		mXDatMax = dXPlotMax
		mYDatMin = mcBridgeRiverValley.BXSection.Ymin
		mYDatMax = mcBridgeRiverValley.BXSection.Ymax
		' Raises the top when the backwater surface (stage + h*) is above the section, adding 1 ft
		' of headroom. Example: section Ymax 110, stage 108, h* 3 gives a top of 112.
		If mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1) > mYDatMax Then
			mYDatMax = mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1) + 1
		End If
		'pier tops
		Piers.SortAscending()
		Dim Index As Integer
		' Each active pier top must also fit. A top at 112.5 would lift a 112 top to 112.6, which
		' is 0.1 ft above the pier.
		For I = 1 To Piers.NumActivePiers
			Index = Piers.SortedIndex(I)
			dElev = Piers.PierTOP(Index)
			If dElev + 0.1 > mYDatMax Then
				mYDatMax = dElev + 0.1
			End If
		Next I

		' Turns the elevation span into a depth span starting at zero and rounds it with
		' SetPlottingRange. The minimum elevation is kept in dLowValleyElev so later elevations
		' can be shifted onto this depth scale.
		dDmin = 0.0#
		dDMax = mYDatMax - mYDatMin
		dLowValleyElev = mYDatMin
		Call SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
		mYDatMin = dYPlotMin
		mYDatMax = dYPlotMax

		' Must be set before any drawing helper runs, because every helper flips y values against
		' it. The margin routine that follows needs the final vertical range and grid count.
		mHeight = ev.PageBounds.Height

		' Find margins.
		Call FindPrintMarginsFromData(ev)

		Dim pstextht As Single
		pstextht = ev.Graphics.MeasureString("Q", printFont).Height
		mYBottomMargin = 2.6 * pstextht
		mYTopMargin = 2.5 * pstextht
		mXP(0) = ev.MarginBounds.Left + mXLeftMargin
		mXP(10) = ev.MarginBounds.Right - mXRightMargin
		' Frame bottom, measured upward from the page bottom. It sits the printer's bottom margin
		' plus 2.6 text heights up, which leaves room for the station labels and title.
		mYP(0) = ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin
		' Frame top, measured upward. It lies below the header block by 2.5 text heights, so the
		' header never overlaps the plot.
		mYP(10) = ev.PageBounds.Height - ftDepthMargin - mYTopMargin

		' Example: with a frame from 120 to 920 and stations rounded to 0–400, the x scale is 800
		' / 400 = 2 units per ft, so station 150 lands at 120 + 150 × 2 = 420.
		mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
		mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
		' Ground line and axes come first, then the piers, the water lines and the b markers, so
		' later items are painted over earlier ones.
		PrintBridgeXSec(mcBridgeRiverValley.BXSection, ev)

		PrintThePiers(mcBridgeRiverValley.BXSection, Piers, True, ev)

		If mbPlotWSLine = True Then
			PrintWSLines(ev)
		End If
		Print_b_Data(ev)

	End Sub
	''' <summary>
	''' Marks the two b stations from the first result set. Each gets a bold vertical line from the
	''' b elevation up to just above the frame top, a small circle at the b elevation, and a label
	''' beside the top of the line.
	''' </summary>
	Public Sub Print_b_Data(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
		Dim dMinHalf As Single
		Dim BoldPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 2)

		' The circle radius is 1% of the shorter frame side, so the marker keeps its proportion on
		' any page or panel size.
		If mYP(10) - mYP(0) < mXP(10) - mXP(0) Then
			dMinHalf = (mYP(10) - mYP(0)) / 100
		Else
			dMinHalf = (mXP(10) - mXP(0)) / 100
		End If

		' Left and right x are both the b-left station, so the bold line is vertical.
		Dim XLeft As Single = mcBWOT.Backwater.BW_BridgeBLeftStation(1)
		Dim XRight As Single
		Dim ybottom As Single = mcBWOT.Backwater.BW_BridgeBElev(1)
		Dim yTop As Single
		XRight = mcBWOT.Backwater.BW_BridgeBLeftStation(1)
		yTop = mYDatMax

		Dim SX1 As Single
		Dim SY1 As Single
		Dim SX2 As Single
		Dim SY2 As Single
		SX1 = (XLeft - mXDatMin) * mXTwipsPerUnit + mXP(0)
		' The elevation is shifted onto the depth scale before scaling: elevation minus the low
		' valley elevation minus the plot minimum, times the scale, plus the frame bottom.
		SY1 = (ybottom - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
		SX2 = (XRight - mXDatMin) * mXTwipsPerUnit + mXP(0)
		' yTop is already in depth units (mYDatMax), so no valley shift is applied here. Half a
		' text height is subtracted from the result.
		SY2 = (yTop - mYDatMin) * mYTwipsPerUnit + mYP(0) - ev.Graphics.MeasureString("0", PicBox.Font).Height / 2
		ev.Graphics.DrawLine(BoldPen, SX1, mHeight - SY1, SX2, mHeight - SY2)

		Dim DotPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
		' DrawArc takes a bounding box. Shifting left by r and up by r, then flipping, centres a
		' circle of radius r on the point.
		Dim ellX As Single = SX1 - dMinHalf
		Dim ellY As Single = SY1 + dMinHalf
		Dim ellWidth As Single = 2 * dMinHalf
		Dim ellHeight As Single = 2 * dMinHalf
		ev.Graphics.DrawArc(DotPen, ellX, mHeight - ellY, ellWidth, ellHeight, 0, 360)

		Dim strText As String
		strText = ""
		strText = "b-Left"

		Dim dX As Single
		Dim dY As Single

		' Right-aligns the b-Left label to end at the line, so the text sits outside the opening
		' on the left.
		dX = SX1 - ev.Graphics.MeasureString(strText, PicBox.Font).Width
		dY = SY2 - ev.Graphics.MeasureString(strText, PicBox.Font).Height
		ev.Graphics.DrawString(strText, PicBox.Font, System.Drawing.Brushes.Black, dX, mHeight - dY)

		'other side
		XLeft = mcBWOT.Backwater.BW_BridgeBRightStation(1)
		ybottom = mcBWOT.Backwater.BW_BridgeBElev(1)
		XRight = mcBWOT.Backwater.BW_BridgeBRightStation(1)
		yTop = mYDatMax
		SX1 = (XLeft - mXDatMin) * mXTwipsPerUnit + mXP(0)
		SY1 = (ybottom - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
		SX2 = (XRight - mXDatMin) * mXTwipsPerUnit + mXP(0)
		SY2 = (yTop - mYDatMin) * mYTwipsPerUnit + mYP(0) - ev.Graphics.MeasureString("0", PicBox.Font).Height / 2
		ev.Graphics.DrawLine(BoldPen, SX1, mHeight - SY1, SX2, mHeight - SY2)
		ellX = SX1 - dMinHalf
		ellY = SY1 + dMinHalf
		ellWidth = 2 * dMinHalf
		ellHeight = 2 * dMinHalf
		ev.Graphics.DrawArc(DotPen, ellX, mHeight - ellY, ellWidth, ellHeight, 0, 360)

		strText = "b-Right"

		' The b-Right label starts at the line and runs rightward, mirroring the left label.
		dX = SX1
		dY = SY2 - ev.Graphics.MeasureString(strText, PicBox.Font).Height

		ev.Graphics.DrawString(strText, PicBox.Font, System.Drawing.Brushes.Black, dX, mHeight - dY)
	End Sub
	''' <summary>
	''' Draws two water-surface levels across the section on the printed page: stage plus h* in red
	''' and stage alone in blue. Each level is labelled near the middle of its first segment.
	''' </summary>
	Public Sub PrintWSLines(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
		Dim Index As Integer
		Dim I As Integer
		Dim Pen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Red, 1.5)
		Dim Pen_2 As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Blue, 1.5)
		Dim dX As Single
		Dim dY As Single
		Dim dXP1 As Single
		Dim dYP1 As Single
		Dim dXP2 As Single
		Dim dYP2 As Single
		Dim strText As String

		strText = ""
		Dim EGV As New cWSLine
		' The higher surface is the bridge stage plus the backwater rise h*.
		EGV.WSElev = mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1)

		' GetWSPlotLines fills the line object for its WSElev. Each line's points 1 to 4 are read
		' here as x1, y1, x2, y2.
		Call mcBridgeRiverValley.BXSection.GetWSPlotLines(EGV)
		For I = 1 To EGV.NumberOfLines
			dXP1 = (EGV.GetLinePoint(I, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP1 = (EGV.GetLinePoint(I, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			dXP2 = (EGV.GetLinePoint(I, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP2 = (EGV.GetLinePoint(I, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			ev.Graphics.DrawLine(Pen, dXP1, mHeight - dYP1, dXP2, mHeight - dYP2)
		Next
		' The label is only drawn when the level produced at least one segment. It is centred on
		' the midpoint of segment 1.
		If EGV.NumberOfLines > 0 Then
			Index = 1
			strText = "Stage at Bridge + h*"
			dXP1 = (((EGV.GetLinePoint(Index, 1) + EGV.GetLinePoint(Index, 3)) / 2) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP1 = (EGV.GetLinePoint(Index, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			'Label around the middle of the waterline then at the top of the line
			dX = dXP1 - ev.Graphics.MeasureString(strText, printFont).Width / 2
			' Subtracting the text height places this label above the line.
			dY = mHeight - dYP1 - ev.Graphics.MeasureString(strText, printFont).Height
			ev.Graphics.DrawString(strText, printFont, System.Drawing.Brushes.Black, dX, dY)
		End If
		Dim EGV2 As New cWSLine
		EGV2.WSElev = mcBWOT.Backwater.BW_BridgeStage(1)
		Call mcBridgeRiverValley.BXSection.GetWSPlotLines(EGV2)
		For I = 1 To EGV2.NumberOfLines
			dXP1 = (EGV2.GetLinePoint(I, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP1 = (EGV2.GetLinePoint(I, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			dXP2 = (EGV2.GetLinePoint(I, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP2 = (EGV2.GetLinePoint(I, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			ev.Graphics.DrawLine(Pen_2, dXP1, mHeight - dYP1, dXP2, mHeight - dYP2)
		Next
		If EGV2.NumberOfLines > 0 Then
			Index = 1
			strText = "Stage at Bridge"
			dXP1 = (((EGV2.GetLinePoint(Index, 1) + EGV2.GetLinePoint(Index, 3)) / 2) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP1 = (EGV2.GetLinePoint(Index, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

			dX = dXP1 - ev.Graphics.MeasureString(strText, printFont).Width / 2
			' With no height offset the text's top edge sits on the line, so the stage label is
			' drawn below its line. This keeps the two labels apart when the levels are close.
			dY = mHeight - dYP1

			ev.Graphics.DrawString(strText, printFont, System.Drawing.Brushes.Black, dX, dY)
		End If

	End Sub

	''' <summary>
	''' Draws each active pier as a hatched, outlined rectangle. The rectangle spans the pier width
	''' centred on its station and runs from the ground up to the pier top.
	''' </summary>
	Public Sub PrintThePiers(ByVal xdata As cBridgeXSection, ByVal cPiers As cPiers, ByVal bPlotPiers As Boolean, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
		Dim YBottom As Double
		Dim YTop As Double
		Dim YBot As Double
		Dim XLeft As Double
		Dim PierWidth As Double
		Dim BrushX As System.Drawing.Brush
		Dim RectPier As System.Drawing.Rectangle
		Dim I As Integer
		Dim K As Integer
		Dim PierPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
		' Sorting means SortedIndex(I) yields piers in ascending order.
		cPiers.SortAscending()
		BrushX = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, System.Drawing.Color.Black, System.Drawing.Color.White)
		For I = 1 To cPiers.NumActivePiers
			K = cPiers.SortedIndex(I)
			PierWidth = cPiers.PierWidth(K)
			' Halved so the rectangle extends half the width to each side of the station
			' cPiers(K).
			PierWidth = PierWidth / 2
			XLeft = cPiers(K)
			' Ground elevation is sampled at both pier edges. The lower of the two is used so the
			' rectangle reaches the ground on a sloping bed.
			YBot = xdata.ElevFromStation(XLeft - PierWidth)
			YTop = xdata.ElevFromStation(XLeft + PierWidth)

			If YTop < YBot Then
				YBot = YTop
			End If

			' Despite its name, YBottom holds the pier top elevation and becomes the upper edge of
			' the rectangle.
			YBottom = cPiers.PierTOP(K)

			Dim dXP1 As Double
			Dim dYP1 As Double
			Dim dXP2 As Double
			Dim dYP2 As Double
			dXP1 = (XLeft - PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP1 = (YBot - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			dXP2 = (XLeft + PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP2 = (YBottom - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

			' Rectangle has integer fields, so the computed positions are rounded when assigned.
			RectPier = New System.Drawing.Rectangle
			RectPier.X = dXP1
			RectPier.Y = mHeight - dYP2
			RectPier.Width = dXP2 - dXP1
			' After flipping, the top edge is mHeight - dYP2, and the height is the top minus the
			' ground in measured-upward units.
			RectPier.Height = dYP2 - dYP1
			ev.Graphics.FillRectangle(BrushX, RectPier)
			ev.Graphics.DrawRectangle(PierPen, RectPier)
		Next

	End Sub
	''' <summary>
	''' Draws the ground line, the station and depth grid and labels, the axis titles and, when
	''' present, the lower deck line on the printed page. It relies on the ranges, grid counts,
	''' frame edges and scale set in pd_PrintPage.
	''' </summary>
	Public Sub PrintBridgeXSec(ByVal xdata As cBridgeXSection, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
		Dim I As Integer
		Dim DotPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
		Dim XSPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Red, 2)
		Dim PierPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.LawnGreen, 2)
		' The loop joins consecutive section points from point 1 up to point NumDataPoints - 1.
		mNumSegments = xdata.NumDataPoints - 1
		For I = 1 To mNumSegments - 1
			Dim X1 As Single
			Dim Y1 As Single
			Dim X2 As Single
			Dim Y2 As Single

			X1 = (xdata.GetPointX(I) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			Y1 = (xdata.GetPointY(I) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			X2 = (xdata.GetPointX(I + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			Y2 = (xdata.GetPointY(I + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			ev.Graphics.DrawLine(XSPen, X1, mHeight - Y1, X2, mHeight - Y2)

		Next I

		Dim dTickHeight As Single
		Dim dTickWidth As Single
		Dim X As Single
		Dim Y As Single
		' dTickHeight is the drawing distance between vertical grid lines and dTickWidth is the
		' station step. Example: a 0–500 range with 5 lines gives labels 0, 100, …, 500 spaced one
		' fifth of the frame width apart.
		dTickHeight = (mXP(10) - mXP(0)) / lNumXGridLines
		dTickWidth = (mXDatMax - mXDatMin) / lNumXGridLines
		' Starting one step before the frame edge means the first loop pass lands exactly on
		' mXP(0) and the first label value equals mXDatMin.
		X = mXP(0) - dTickHeight
		Y = (mYP(0) - 0.5 * ev.Graphics.MeasureString("0", printFont).Height)
		Dim w_ftdepth As Single
		w_ftdepth = mXDatMin - dTickWidth
		Dim strText As String
		Dim dX As Single
		Dim dY As Single
		Dim pstextht As Single
		' lNumXGridLines + 1 labels are drawn, centred under each grid line about half a text
		' height below the frame bottom.
		For I = 0 To lNumXGridLines
			X = X + dTickHeight
			w_ftdepth = w_ftdepth + dTickWidth
			strText = FormatNumber(w_ftdepth, lNumXLabelDigits, True, False, True)

			dX = X - ev.Graphics.MeasureString(strText, printFont).Width / 2
			dY = mHeight - Y
			ev.Graphics.DrawString(strText, printFont, _
			  System.Drawing.Brushes.Black, dX, dY)
		Next I

		X = mXP(0) - dTickHeight

		' The vertical grid lines start a tenth of a text height below the label line and run up
		' to the frame top.
		Y = (mYP(0) - 0.5 * ev.Graphics.MeasureString("0", printFont).Height + 0.1 * ev.Graphics.MeasureString("0", printFont).Height)

		For I = 0 To lNumXGridLines
			X = X + dTickHeight
			ev.Graphics.DrawLine(DotPen, X, mHeight - Y, X, mHeight - mYP(10))
		Next I
		ev.Graphics.DrawLine(DotPen, X, mHeight - Y, X, mHeight - mYP(10))

		Dim dTickH As Single
		Dim dTickW As Single
		' The vertical grid uses the same step-before-start pattern, with lNumYGridLines + 1 rows
		' from the frame bottom to the frame top.
		dTickH = (mYP(10) - mYP(0)) / lNumYGridLines
		dTickW = (mYDatMax - mYDatMin) / lNumYGridLines
		Y = mYP(0) - dTickH
		Dim pswidth As Single
		pswidth = ev.Graphics.MeasureString("0", printFont).Width
		X = mXP(0)
		Dim dftElev As Single
		' The left column shows elevation with two decimals. It starts at dLowValleyElev -
		' mYDatMin and steps by the depth interval.
		dftElev = dLowValleyElev - mYDatMin - dTickW
		For I = 0 To lNumYGridLines
			dftElev = dftElev + dTickW
			strText = FormatNumber(dftElev, 2, True, False, True)

			Y = Y + dTickH
			dX = X - ev.Graphics.MeasureString(strText, printFont).Width - pswidth
			pstextht = ev.Graphics.MeasureString(strText, printFont).Height
			dY = mHeight - (Y + pstextht / 2)
			ev.Graphics.DrawString(strText, printFont, _
			  System.Drawing.Brushes.Black, dX, dY)
		Next I

		Y = mYP(0) - dTickH
		X = mXP(10) + ev.Graphics.MeasureString("0", printFont).Width
		' The right column shows depth, from mYDatMin upward, with the decimal count chosen by
		' SetPlottingRange.
		dftElev = mYDatMin - dTickW
		For I = 0 To lNumYGridLines
			dftElev = dftElev + dTickW
			strText = FormatNumber(dftElev, lNumYLabelDigits, True, False, True)
			Y = Y + dTickH
			dX = X
			dY = mHeight - (Y + ev.Graphics.MeasureString(strText, printFont).Height / 2)
			ev.Graphics.DrawString(strText, printFont, _
			  System.Drawing.Brushes.Black, dX, dY)
		Next I

		Dim ptextht As Single
		ptextht = _
		    ev.Graphics.MeasureString("0", printFont).Width
		' The horizontal grid lines reach 0.8 character widths beyond each side of the frame, up
		' to the label columns.
		X = mXP(0) - 0.8 * ptextht
		Dim X_2 As Single
		X_2 = mXP(10) + 0.8 * ptextht

		Y = mYP(0) - dTickH
		For I = 0 To lNumYGridLines
			Y = Y + dTickH
			ev.Graphics.DrawLine(DotPen, X, mHeight - Y, X_2, mHeight - Y)
		Next I

		' Each vertical axis title is placed two text heights above the frame top, over its own
		' label column.
		strText = "Elevation at Bridge (ft)"
		X = ev.Graphics.MeasureString("00", printFont).Width
		dY = mYP(10) + 2 * (ev.Graphics.MeasureString(strText, printFont).Height)
		dX = ev.MarginBounds.Left
		ev.Graphics.DrawString(strText, printFont, _
		  System.Drawing.Brushes.Blue, dX, mHeight - dY)
		' The end position of the left title is stored in module fields for use after drawing.
		mfTitleStartX = X + ev.Graphics.MeasureString(strText, printFont, 10000, System.Drawing.StringFormat.GenericTypographic).Width
		mfTitleStartY = mHeight - dY

		strText = "Depth (ft)"
		dX = mWidth - ev.Graphics.MeasureString(strText, printFont).Width - ev.Graphics.MeasureString("00", printFont).Width
		ptextht = ev.Graphics.MeasureString(strText, printFont).Height
		dY = mYP(10) + 2 * (ptextht)
		' Right-aligns the depth title to the printer's right margin. This replaces the
		' panel-width position computed just above.
		dX = ev.MarginBounds.Right - ev.Graphics.MeasureString(strText, printFont).Width
		ev.Graphics.DrawString(strText, printFont, _
		  System.Drawing.Brushes.Blue, dX, mHeight - dY)

		pstextht = ev.Graphics.MeasureString("S", printFont).Width
		strText = "Bridge Stationing (ft)"
		X = (mXP(10) + mXP(0)) / 2 - ev.Graphics.MeasureString(strText, printFont).Width / 2
		' The station title sits 2.1 character widths below the frame bottom, centred under the
		' frame.
		Y = mYP(0) - 2.1 * pstextht
		dX = X
		dY = mHeight - Y
		ev.Graphics.DrawString(strText, printFont, System.Drawing.Brushes.Blue, dX, dY)

		Dim Coord(1) As Double
		' Only drawn when the section reports valid deck data. LowerDeckData supplies two end
		' points, read as Coord(0..3), and a single green line joins them.
		If xdata.ValidDeckData Then
			xdata.LowerDeckData(Coord)
			Dim SX1 As Single
			Dim SY1 As Single
			Dim SX2 As Single
			Dim SY2 As Single

			SX1 = (Coord(0) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			SY1 = (Coord(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

			SX2 = (Coord(2) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			SY2 = (Coord(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

			ev.Graphics.DrawLine(PierPen, SX1, mHeight - SY1, SX2, mHeight - SY2)

		End If

	End Sub
	'* FindPlotMargins 11/4/2005
	'*
	'* Set the plot margins appropriately.
	'***************************************************************************
	Public Sub FindPrintMarginsFromData(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
		' Sizes the side margins of the printed page from the vertical labels. It must run after
		' the vertical range and grid count are final and before the frame edges are computed.
		Dim str As String = ""
		'Set the left margin to include this string.
		Dim stex As Single = 0
		Dim DTickH As Single
		Dim DTickW As Single
		Dim DTickE As Single
		Dim iG_Index As Integer

		DTickH = (mYDatMax - mYDatMin) / lNumYGridLines
		DTickE = dLowValleyElev - mYDatMin - DTickH
		' The loop keeps only the last formatted label, the top elevation tick. Its width alone
		' sets the left margin.
		For iG_Index = 0 To lNumYGridLines
			DTickE = DTickE + DTickH
			str = FormatNumber(DTickE, 2, True, False, True)
		Next iG_Index

		' Padding of two characters before and one after leaves room for the gap between the
		' labels and the frame.
		str = "00" & str & "0"
		stex = ev.Graphics.MeasureString(str, printFont).Width()

		mXLeftMargin = stex
		' Same for the right depth labels: the top tick with the depth decimal count, padded one
		' character before and two after.
		DTickW = mYDatMin - DTickH
		For iG_Index = 0 To lNumYGridLines
			DTickW = DTickW + DTickH
			str = FormatNumber(DTickW, lNumYLabelDigits, True, False, True)
		Next iG_Index
		str = "0" & str & "00"

		stex = ev.Graphics.MeasureString(str, printFont).Width()

		mXRightMargin = stex

	End Sub
	''' <summary>
	''' Draws the chart on PicBox with a Graphics created for this call. It sets ranges, margins and
	''' scale the same way as pd_PrintPage, but measures from the panel edges, then calls the Plot*
	''' helpers and disposes the Graphics.
	''' </summary>
	Public Sub PlotTheData()
		' Every Plot* helper draws through this object, so they must only be called from here,
		' between this line and the Dispose at the end.
		g = PicBox.CreateGraphics()
		Dim I As Integer
		Dim dElev As Double
		Dim DotPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
		Dim XSPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Red, 2)
		Dim PierPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.LawnGreen, 2)
		Dim wsPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Red, 1)
		Dim BWPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Blue, 1)
		Dim BoldPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 2)

		Dim dLowElevBridge As Double = 0

		' The steps from here to the second SetPlottingRange call repeat the range logic of
		' pd_PrintPage. Both must be changed together to keep the screen and the printout
		' consistent.
		ReDim mXP(10)
		ReDim mYP(10)
		mdValleyToRiverOffset = mcBridgeRiverValley.ElevOffSet + mcBridgeRiverValley.DatumAdjustment
		Call SetPlottingRange(mcBridgeRiverValley.BXSection.Xmin, _
		                      mcBridgeRiverValley.BXSection.Xmax, _
		                      dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)

		mXDatMin = dXPlotMin
		mXDatMax = dXPlotMax
		mYDatMin = mcBridgeRiverValley.BXSection.Ymin
		mYDatMax = mcBridgeRiverValley.BXSection.Ymax
		If mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1) > mYDatMax Then
			mYDatMax = mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1) + 1
		End If
		'pier tops
		Piers.SortAscending()
		Dim Index As Integer
		For I = 1 To Piers.NumActivePiers
			Index = Piers.SortedIndex(I)
			dElev = Piers.PierTOP(Index)
			If dElev + 0.1 > mYDatMax Then
				mYDatMax = dElev + 0.1
			End If
		Next I

		dDmin = 0.0#
		dDMax = mYDatMax - mYDatMin
		dLowValleyElev = mYDatMin
		Call SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
		mYDatMin = dYPlotMin
		mYDatMax = dYPlotMax

		' Panel width and height replace page bounds. The frame is measured directly from the
		' panel edges, with no printer margins.
		mWidth = PicBox.Width
		mHeight = PicBox.Height
		' Find margins.
		Call FindPlotMarginsFromData()

		' The screen frame keeps 3.6 text heights below for the station labels and title, and 4
		' above for the axis titles and the summary line.
		Dim pstextht As Single
		pstextht = g.MeasureString("Q", PicBox.Font).Height
		mYBottomMargin = 3.6 * pstextht
		mYTopMargin = 4 * pstextht
		mXP(0) = mXLeftMargin
		mXP(10) = mWidth - mXRightMargin
		mYP(0) = mYBottomMargin
		mYP(10) = mHeight - mYTopMargin
		' A zero-width data range would divide by zero here. SetPlottingRange supplies the limits.
		mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
		mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

		'This draws the cross section, the piers, and abutments
		PlotBridgeXSec(mcBridgeRiverValley.BXSection)

		' Pier rectangles are drawn after the ground line so their hatching covers it.
		PlotThePiers(mcBridgeRiverValley.BXSection, Piers, True)

		If mbPlotWSLine = True Then
			PlotWSLines()
		End If
		Plot_b_Data()

		' Drawing is done directly on the panel, and this Graphics is not kept after the call.
		g.Dispose()

	End Sub
	''' <summary>
	''' Screen version of Print_b_Data. It computes the same marker lines, circles and labels and
	''' draws them through g.
	''' </summary>
	Public Sub Plot_b_Data()
		Dim dMinHalf As Single
		Dim BoldPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 2)

		If mYP(10) - mYP(0) < mXP(10) - mXP(0) Then
			dMinHalf = (mYP(10) - mYP(0)) / 100
		Else
			dMinHalf = (mXP(10) - mXP(0)) / 100
		End If

		Dim XLeft As Single = mcBWOT.Backwater.BW_BridgeBLeftStation(1)
		Dim XRight As Single
		Dim ybottom As Single = mcBWOT.Backwater.BW_BridgeBElev(1)
		Dim yTop As Single
		XRight = mcBWOT.Backwater.BW_BridgeBLeftStation(1)
		yTop = mYDatMax

		Dim SX1 As Single
		Dim SY1 As Single
		Dim SX2 As Single
		Dim SY2 As Single
		SX1 = (XLeft - mXDatMin) * mXTwipsPerUnit + mXP(0)
		SY1 = (ybottom - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
		SX2 = (XRight - mXDatMin) * mXTwipsPerUnit + mXP(0)
		SY2 = (yTop - mYDatMin) * mYTwipsPerUnit + mYP(0) - g.MeasureString("0", PicBox.Font).Height / 2
		g.DrawLine(BoldPen, SX1, mHeight - SY1, SX2, mHeight - SY2)

		Dim DotPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
		Dim ellX As Single = SX1 - dMinHalf
		Dim ellY As Single = SY1 + dMinHalf
		Dim ellWidth As Single = 2 * dMinHalf
		Dim ellHeight As Single = 2 * dMinHalf
		g.DrawArc(DotPen, ellX, mHeight - ellY, ellWidth, ellHeight, 0, 360)

		Dim strText As String
		strText = ""
		strText = "b-Left"

		Dim dX As Single
		Dim dY As Single

		dX = SX1 - g.MeasureString(strText, PicBox.Font).Width
		dY = SY2 - g.MeasureString(strText, PicBox.Font).Height
		g.DrawString(strText, PicBox.Font, System.Drawing.Brushes.Black, dX, mHeight - dY)

		'other side
		XLeft = mcBWOT.Backwater.BW_BridgeBRightStation(1)
		ybottom = mcBWOT.Backwater.BW_BridgeBElev(1)
		XRight = mcBWOT.Backwater.BW_BridgeBRightStation(1)
		yTop = mYDatMax
		SX1 = (XLeft - mXDatMin) * mXTwipsPerUnit + mXP(0)
		SY1 = (ybottom - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
		SX2 = (XRight - mXDatMin) * mXTwipsPerUnit + mXP(0)
		SY2 = (yTop - mYDatMin) * mYTwipsPerUnit + mYP(0) - g.MeasureString("0", PicBox.Font).Height / 2
		g.DrawLine(BoldPen, SX1, mHeight - SY1, SX2, mHeight - SY2)
		ellX = SX1 - dMinHalf
		ellY = SY1 + dMinHalf
		ellWidth = 2 * dMinHalf
		ellHeight = 2 * dMinHalf
		g.DrawArc(DotPen, ellX, mHeight - ellY, ellWidth, ellHeight, 0, 360)

		strText = "b-Right"

		dX = SX1
		dY = SY2 - g.MeasureString(strText, PicBox.Font).Height

		g.DrawString(strText, PicBox.Font, System.Drawing.Brushes.Black, dX, mHeight - dY)
	End Sub
	''' <summary>
	''' Screen version of PrintWSLines, using the panel font. It also writes the one-line results
	''' summary at the top-left of the panel, which the printed page puts in its header.
	''' </summary>
	Public Sub PlotWSLines()
		Dim Index As Integer
		Dim I As Integer
		Dim Pen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Red, 1.5)
		Dim Pen_2 As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Blue, 1.5)
		Dim dX As Single
		Dim dY As Single
		Dim dXP1 As Single
		Dim dYP1 As Single
		Dim dXP2 As Single
		Dim dYP2 As Single
		Dim strText As String

		strText = ""
		Dim EGV As New cWSLine
		EGV.WSElev = mcBWOT.Backwater.BW_BridgeStage(1) + mcBWOT.Backwater.BWOT_Hbw(1)

		Call mcBridgeRiverValley.BXSection.GetWSPlotLines(EGV)
		For I = 1 To EGV.NumberOfLines
			dXP1 = (EGV.GetLinePoint(I, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP1 = (EGV.GetLinePoint(I, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			dXP2 = (EGV.GetLinePoint(I, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP2 = (EGV.GetLinePoint(I, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			g.DrawLine(Pen, dXP1, mHeight - dYP1, dXP2, mHeight - dYP2)
		Next
		If EGV.NumberOfLines > 0 Then
			Index = 1
			strText = "Stage at Bridge + h*"
			dXP1 = (((EGV.GetLinePoint(Index, 1) + EGV.GetLinePoint(Index, 3)) / 2) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP1 = (EGV.GetLinePoint(Index, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			'Label around the middle of the waterline then at the top of the line
			dX = dXP1 - g.MeasureString(strText, PicBox.Font).Width / 2
			dY = mHeight - dYP1 - g.MeasureString(strText, PicBox.Font).Height
			g.DrawString(strText, PicBox.Font, System.Drawing.Brushes.Black, dX, dY)
		End If
		Dim EGV2 As New cWSLine
		EGV2.WSElev = mcBWOT.Backwater.BW_BridgeStage(1)
		Call mcBridgeRiverValley.BXSection.GetWSPlotLines(EGV2)
		For I = 1 To EGV2.NumberOfLines
			dXP1 = (EGV2.GetLinePoint(I, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP1 = (EGV2.GetLinePoint(I, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			dXP2 = (EGV2.GetLinePoint(I, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP2 = (EGV2.GetLinePoint(I, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			g.DrawLine(Pen_2, dXP1, mHeight - dYP1, dXP2, mHeight - dYP2)
		Next
		If EGV2.NumberOfLines > 0 Then
			Index = 1
			strText = "Stage at Bridge"
			dXP1 = (((EGV2.GetLinePoint(Index, 1) + EGV2.GetLinePoint(Index, 3)) / 2) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP1 = (EGV2.GetLinePoint(Index, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

			'Label around the middle of the waterline then at the top of the line
			dX = dXP1 - g.MeasureString(strText, PicBox.Font).Width / 2
			dY = mHeight - dYP1

			g.DrawString(strText, PicBox.Font, System.Drawing.Brushes.Black, dX, dY)
		End If

		' Unlike the printed summary, this version has a space after "Freeboard(ft)=" and "Bridge
		' Stage(ft)=".
		strText = "RP(years)=" & mcBWOT.Backwater.BW_RP(1) & ", Q-Design(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Q(1), 0) & _
		          ", Q-Bridge(cfs)=" & FormatNumber(mcBWOT.BWOT_QBridge(1), 0) & ", h*(ft)=" & FormatNumber(mcBWOT.Backwater.BWOT_Hbw(1), 2) & _
		          ", Freeboard(ft)= " & FormatNumber(mcBWOT.Backwater.BW_FreeBoard(1), 2) & ", Bridge Stage(ft)= " & FormatNumber(mcBWOT.Backwater.BW_BridgeStage(1), 2) & _
		          ", An2(ft^2)=" & FormatNumber(mcBWOT.Backwater.BW_An2(1), 1) & ", Skewed An2(ft^2)=" & FormatNumber(mcBWOT.Backwater.BW_An2Skew(1), 1) & _
		          ", Vn2(ft/s)=" & FormatNumber(mcBWOT.Backwater.BWOT_Vn2(1), 2)

		' Placed two characters in from the left and half a text height down from the top of the
		' panel.
		dX = g.MeasureString("00", PicBox.Font).Width
		dY = 0.0# + 0.5 * g.MeasureString("0", PicBox.Font).Height

		g.DrawString(strText, PicBox.Font, System.Drawing.Brushes.Black, dX, dY)

	End Sub

	''' <summary>
	''' Screen version of PrintThePiers. It builds the same pier rectangles and draws them through
	''' g.
	''' </summary>
	Public Sub PlotThePiers(ByVal xdata As cBridgeXSection, ByVal cPiers As cPiers, ByVal bPlotPiers As Boolean)
		Dim YBottom As Double
		Dim YTop As Double
		Dim YBot As Double
		Dim XLeft As Double
		Dim PierWidth As Double
		Dim BrushX As System.Drawing.Brush
		Dim RectPier As System.Drawing.Rectangle
		Dim I As Integer
		Dim K As Integer
		Dim PierPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
		cPiers.SortAscending()
		BrushX = New System.Drawing.Drawing2D.HatchBrush(System.Drawing.Drawing2D.HatchStyle.BackwardDiagonal, System.Drawing.Color.Black, System.Drawing.Color.White)
		For I = 1 To cPiers.NumActivePiers
			K = cPiers.SortedIndex(I)
			PierWidth = cPiers.PierWidth(K)
			PierWidth = PierWidth / 2
			XLeft = cPiers(K)
			YBot = xdata.ElevFromStation(XLeft - PierWidth)
			YTop = xdata.ElevFromStation(XLeft + PierWidth)

			If YTop < YBot Then
				YBot = YTop
			End If

			YBottom = cPiers.PierTOP(K)

			Dim dXP1 As Double
			Dim dYP1 As Double
			Dim dXP2 As Double
			Dim dYP2 As Double
			dXP1 = (XLeft - PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP1 = (YBot - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			dXP2 = (XLeft + PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0)
			dYP2 = (YBottom - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

			RectPier = New System.Drawing.Rectangle
			RectPier.X = dXP1
			RectPier.Y = mHeight - dYP2
			RectPier.Width = dXP2 - dXP1
			RectPier.Height = dYP2 - dYP1
			g.FillRectangle(BrushX, RectPier)
			g.DrawRectangle(PierPen, RectPier)
		Next

	End Sub
	''' <summary>
	''' Screen version of PrintBridgeXSec, using the panel font. The vertical titles start two
	''' characters in from the left, and the depth title is right-aligned against the panel width.
	''' </summary>
	Public Sub PlotBridgeXSec(ByVal xdata As cBridgeXSection)
		Dim I As Integer
		Dim DotPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Black, 1)
		Dim XSPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.Red, 2)
		Dim PierPen As System.Drawing.Pen = New System.Drawing.Pen(System.Drawing.Color.LawnGreen, 2)
		mNumSegments = xdata.NumDataPoints - 1
		For I = 1 To mNumSegments - 1
			Dim X1 As Single
			Dim Y1 As Single
			Dim X2 As Single
			Dim Y2 As Single

			X1 = (xdata.GetPointX(I) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			Y1 = (xdata.GetPointY(I) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			X2 = (xdata.GetPointX(I + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			Y2 = (xdata.GetPointY(I + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			g.DrawLine(XSPen, X1, mHeight - Y1, X2, mHeight - Y2)

		Next I

		Dim dTickHeight As Single
		Dim dTickWidth As Single
		Dim X As Single
		Dim Y As Single
		dTickHeight = (mXP(10) - mXP(0)) / lNumXGridLines
		dTickWidth = (mXDatMax - mXDatMin) / lNumXGridLines
		X = mXP(0) - dTickHeight
		Y = (mYP(0) - 0.5 * g.MeasureString("0", PicBox.Font).Height)
		Dim w_ftdepth As Single
		w_ftdepth = mXDatMin - dTickWidth
		Dim strText As String
		Dim dX As Single
		Dim dY As Single
		Dim pstextht As Single
		For I = 0 To lNumXGridLines
			X = X + dTickHeight
			w_ftdepth = w_ftdepth + dTickWidth
			strText = FormatNumber(w_ftdepth, lNumXLabelDigits, True, False, True)

			dX = X - g.MeasureString(strText, PicBox.Font).Width / 2
			dY = mHeight - Y
			g.DrawString(strText, PicBox.Font, _
			  System.Drawing.Brushes.Black, dX, dY)
		Next I

		X = mXP(0) - dTickHeight

		Y = (mYP(0) - 0.5 * g.MeasureString("0", PicBox.Font).Height + 0.1 * g.MeasureString("0", PicBox.Font).Height)

		For I = 0 To lNumXGridLines
			X = X + dTickHeight
			g.DrawLine(DotPen, X, mHeight - Y, X, mHeight - mYP(10))
		Next I
		g.DrawLine(DotPen, X, mHeight - Y, X, mHeight - mYP(10))

		Dim dTickH As Single
		Dim dTickW As Single
		dTickH = (mYP(10) - mYP(0)) / lNumYGridLines
		dTickW = (mYDatMax - mYDatMin) / lNumYGridLines
		Y = mYP(0) - dTickH
		Dim pswidth As Single
		pswidth = g.MeasureString("0", PicBox.Font).Width
		X = mXP(0)
		Dim dftElev As Single
		dftElev = dLowValleyElev - mYDatMin - dTickW
		For I = 0 To lNumYGridLines
			dftElev = dftElev + dTickW
			strText = FormatNumber(dftElev, 2, True, False, True)

			Y = Y + dTickH
			dX = X - g.MeasureString(strText, PicBox.Font).Width - pswidth
			pstextht = g.MeasureString(strText, PicBox.Font).Height
			dY = mHeight - (Y + pstextht / 2)
			g.DrawString(strText, PicBox.Font, _
			  System.Drawing.Brushes.Black, dX, dY)
		Next I

		Y = mYP(0) - dTickH
		X = mXP(10) + g.MeasureString("0", PicBox.Font).Width
		dftElev = mYDatMin - dTickW
		For I = 0 To lNumYGridLines
			dftElev = dftElev + dTickW
			strText = FormatNumber(dftElev, lNumYLabelDigits, True, False, True)
			Y = Y + dTickH
			dX = X
			dY = mHeight - (Y + g.MeasureString(strText, PicBox.Font).Height / 2)
			g.DrawString(strText, PicBox.Font, _
			  System.Drawing.Brushes.Black, dX, dY)
		Next I

		Dim ptextht As Single
		ptextht = _
		    g.MeasureString("0", PicBox.Font).Width
		X = mXP(0) - 0.8 * ptextht
		Dim X_2 As Single
		X_2 = mXP(10) + 0.8 * ptextht

		Y = mYP(0) - dTickH
		For I = 0 To lNumYGridLines
			Y = Y + dTickH
			g.DrawLine(DotPen, X, mHeight - Y, X_2, mHeight - Y)
		Next I

		strText = "Elevation at Bridge (ft)"
		dX = g.MeasureString("00", PicBox.Font).Width
		dY = mYP(10) + 2 * (g.MeasureString(strText, PicBox.Font).Height)
		g.DrawString(strText, PicBox.Font, _
		  System.Drawing.Brushes.Blue, dX, mHeight - dY)
		' The end position of the left title is stored in module fields, just as on the printed
		' page.
		mfTitleStartX = dX + g.MeasureString(strText, PicBox.Font, 10000, System.Drawing.StringFormat.GenericTypographic).Width
		mfTitleStartY = mHeight - dY

		strText = "Depth (ft)"
		dX = mWidth - g.MeasureString(strText, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
		ptextht = g.MeasureString(strText, PicBox.Font).Height
		dY = mYP(10) + 2 * (ptextht)
		g.DrawString(strText, PicBox.Font, _
		  System.Drawing.Brushes.Blue, dX, mHeight - dY)

		pstextht = g.MeasureString("S", PicBox.Font).Width
		strText = "Bridge Stationing (ft)"
		X = (mXP(10) + mXP(0)) / 2 - g.MeasureString(strText, PicBox.Font).Width / 2
		' The station title is drawn two character widths up from the panel bottom, below the
		' station labels.
		Y = 2 * pstextht
		dX = X
		dY = mHeight - Y
		g.DrawString(strText, PicBox.Font, System.Drawing.Brushes.Blue, dX, dY)

		Dim Coord(1) As Double
		If xdata.ValidDeckData Then
			xdata.LowerDeckData(Coord)
			Dim SX1 As Single
			Dim SY1 As Single
			Dim SX2 As Single
			Dim SY2 As Single

			SX1 = (Coord(0) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			SY1 = (Coord(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

			SX2 = (Coord(2) - mXDatMin) * mXTwipsPerUnit + mXP(0)
			SY2 = (Coord(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

			g.DrawLine(PierPen, SX1, mHeight - SY1, SX2, mHeight - SY2)

		End If

	End Sub
	'* FindPlotMargins 11/4/2005
	'*
	'* Set the plot margins appropriately.
	'***************************************************************************
	Public Sub FindPlotMarginsFromData()
		' Screen version of FindPrintMarginsFromData, measuring with g and the panel font. It must
		' run after g exists and the vertical range is final.
		Dim str As String = ""
		'Set the left margin to include this string.
		Dim stex As Single = 0
		Dim DTickH As Single
		Dim DTickW As Single
		Dim DTickE As Single
		Dim iG_Index As Integer

		' As in the print version, the label text left after the loop is the top tick's, and that
		' width sets the margin.
		DTickH = (mYDatMax - mYDatMin) / lNumYGridLines
		DTickE = dLowValleyElev - mYDatMin - DTickH
		For iG_Index = 0 To lNumYGridLines
			DTickE = DTickE + DTickH
			str = FormatNumber(DTickE, 2, True, False, True)
		Next iG_Index
		' Padding of two characters before and one after the label sets the left margin.
		str = "00" & str & "0"
		stex = g.MeasureString(str, PicBox.Font).Width()

		mXLeftMargin = stex
		DTickW = mYDatMin - DTickH
		For iG_Index = 0 To lNumYGridLines
			DTickW = DTickW + DTickH
			str = FormatNumber(DTickW, lNumYLabelDigits, True, False, True)
		Next iG_Index
		str = "0" & str & "00"

		stex = g.MeasureString(str, PicBox.Font).Width()

		mXRightMargin = stex

	End Sub
End Module
