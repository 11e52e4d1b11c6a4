' Draws a bridge cross-section scour chart, either on a panel on screen or on a landscape printed
' page. PlotTheData and the PrintPage handler follow the same steps. They parse the abutment
' elevations typed as text, widen the elevation range to hold the ground profile, pier tops and
' the deepest scour, and pick rounded axis ranges. They then size the side margins from label
' widths and draw the ground line, grid, labels, deck, piers and the contraction and abutment
' scour marks. Heights are worked out upward from the bottom and flipped with mHeight minus y when
' drawn. The pier and margin helpers read shared state, so they only work inside those two drawing
' methods once the scale is set.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
''' <summary>
''' Holds the inputs for one chart (scour results, cross-section, piers, abutment elevation strings)
''' and the scale state that each drawing pass recomputes. The public fields must be set before
''' PlotTheData, SendToPrinter or DisplayMessageForMissingAbutmentElevation is called.
''' </summary>
Public Class cScourPlot
    ''' <summary>
    ''' Screen target: PlotTheData draws on this panel's surface with its font and takes the plot
    ''' size from its Width and Height.
    ''' </summary>
    Public PicBox As Panel
    ''' <summary>
    ''' Drawing surface created at the start of PlotTheData and disposed in its Finally block;
    ''' PlotThePiers and FindPlotMarginsFromData draw or measure through it, so they fail if called
    ''' on their own.
    ''' </summary>
    Private g As Graphics
    ''' <summary>
    ''' Font for the printed page, created and disposed inside pd_PrintPage; PrintThePiers and
    ''' FindPrintMarginsFromData measure and draw with it while it is alive.
    ''' </summary>
    Private printFont As Font
    ''' <summary>
    ''' Abutment elevation as entered text. CheckAbutmentScourPlotElevations parses it, and the
    ''' drawing code also converts it straight to a number when placing the abutment marks, so it
    ''' should hold a numeric value whenever the matching flag is True.
    ''' </summary>
    Public msLeftAbutPlotElev As String
    Public msRightAbutPlotElev As String

    ''' <summary>
    ''' Parsed abutment elevations; only valid while the matching mIs...AbutPlotElev flag is True.
    ''' </summary>
    Private mLeftAbutPlotElev As Double
    Private mRightAbutPlotElev As Double
    Private mIsLeftAbutPlotElev As Boolean
    Private mIsRightAbutPlotElev As Boolean
    ''' <summary>
    ''' True unless both abutment elevations parsed; read only by
    ''' DisplayMessageForMissingAbutmentElevation.
    ''' </summary>
    Private mIsMissingAbutPlotElev As Boolean

    ''' <summary>
    ''' Gaps between the plot area and the panel or page edges; the top and bottom come from text
    ''' height and the left and right from the widest axis label.
    ''' </summary>
    Private mYBottomMargin As Single
    Private mYTopMargin As Single
    Private mXLeftMargin As Single
    Private mXRightMargin As Single
    ''' <summary>
    ''' mLeftAxisShift through mTopBorderShift are declared but not read by the methods here.
    ''' </summary>
    Private mLeftAxisShift, mRightAxisShift As Single
    Private mTopBorderShift As Single
    ''' <summary>
    ''' Drawing-surface size; mHeight is the value that every upward-measured y is subtracted from
    ''' to get a top-down coordinate.
    ''' </summary>
    Private mWidth As Single
    Private mHeight As Single
    ''' <summary>
    ''' Plot-area corners. Only index 0 (left or bottom edge) and index 10 (right or top edge) are
    ''' set or read, in drawing units, with y measured upward from the surface bottom.
    ''' </summary>
    Private mXP() As Single
    Private mYP() As Single
    ''' <summary>
    ''' Axis limits in feet after rounding by SetPlottingRange; every data-to-drawing conversion
    ''' subtracts the minimum and multiplies by the units-per-foot scale.
    ''' </summary>
    Private mXDatMin As Single
    Private mXDatMax As Single
    Private mYDatMax As Single
    Private mYDatMin As Single
    ''' <summary>
    ''' Set to the number of cross-section points minus one; the ground line loop and the final
    ''' invert check use it as the last point index.
    ''' </summary>
    Private mNumSegments As Integer

    ''' <summary>
    ''' Drawing units per foot on each axis. Example: plot area from 50 to 650 wide and stations -10
    ''' to 110 give 600 / 120 = 5, so station 20 lands at (20 + 10) * 5 + 50 = 200.
    ''' </summary>
    Private mXTwipsPerUnit As Single
    Private mYTwipsPerUnit As Single

    ''' <summary>
    ''' mMannNX through mOBShift are declared but not read by the methods here.
    ''' </summary>
    Private mMannNX() As Single
    Private mMannNY() As Single
    Private mMannNLabel() As String
    Private mMannNHBarShift As Single
    Private mMannNVTopShift As Single
    Private mMannNVBottomShift As Single
    Private mOBShift As Single
    ''' <summary>
    ''' Results of SetPlottingRange for the x axis: rounded limits, grid line count and decimals for
    ''' the station labels.
    ''' </summary>
    Private dXPlotMin As Double
    Private dXPlotMax As Double
    Private lNumXGridLines As Integer
    Private lNumXLabelDigits As Integer
    ''' <summary>
    ''' Set to 0 before every plot, so subtracting it in the coordinate formulas leaves elevations
    ''' unchanged.
    ''' </summary>
    Private dLowValleyElev As Double
    ''' <summary>
    ''' Rounded elevation limits, grid line count and decimals used for the right-hand elevation
    ''' labels.
    ''' </summary>
    Private dYPlotMin As Double
    Private dYPlotMax As Double
    Private lNumYGridLines As Integer
    Private lNumYLabelDigits As Integer
    ''' <summary>
    ''' Raw elevation span before rounding: starts at the ground profile's lowest and highest points
    ''' and is widened by pier tops and scour depths.
    ''' </summary>
    Private dDmin As Double
    Private dDMax As Double
    ''' <summary>
    ''' When True, DisplayMessageForMissingAbutmentElevation shows nothing.
    ''' </summary>
    Public mbToPrinter As Boolean

    ''' <summary>
    ''' Width of the character "0" in the current font; scour value labels start a quarter of it to
    ''' the right of their tick.
    ''' </summary>
    Private ScourLabelOffset As Single

    Public mcScour As cScour
    Public xdata As cBridgeXSection
    Public cPiers As cPiers
    ''' <summary>
    ''' Switches both the range widening for pier tops and pier scour and the drawing of the piers.
    ''' </summary>
    Public bPlotPiers As Boolean

    ''' <summary>
    ''' Builds a landscape print job on the selected printer whose page is drawn by pd_PrintPage,
    ''' then either shows it in a preview dialog or prints it directly. Any exception from setup,
    ''' preview or printing is reported in a message box and not rethrown.
    ''' </summary>
    Public Sub SendToPrinter(DoPreview As Boolean)
        Try
            Dim pd As New PrintDocument()
            pd.PrinterSettings.PrinterName = SelectedPrinter
            ' The handler is attached before Print or ShowDialog, since both raise PrintPage to
            ' render the page.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pd.DefaultPageSettings.Landscape = True
            If DoPreview Then
                Dim ppvw As New PrintPreviewDialog()
                ppvw.Document = pd
                ppvw.ShowDialog()
                ppvw.Dispose()
            Else
                pd.Print()
            End If
            pd.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Renders the whole chart on one printed page. It writes a header block, then repeats
    ''' PlotTheData's range, scale and drawing steps with page coordinates. The plot area sits
    ''' between the header and the bottom margin, inside the left and right margins. The variable
    ''' spacing tracks how far down the header has reached and later sets the top of the plot. The
    ''' ending disposal releases the pens and printFont, which PrintThePiers and
    ''' FindPrintMarginsFromData use while the page is drawn.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        Dim pp As New Pen(Color.Black, 1)
        Dim penRedBold As New Pen(Color.Red, 2)
        Dim penGreenBold As New Pen(Color.LawnGreen, 2)
        Dim penRedMedium As New Pen(Color.Red, 1)
        Dim penBlueMedium As New Pen(Color.Blue, 1)
        Dim penBlackBold As New Pen(Color.Black, 2)
        Dim yPrintMargin As Single
        Dim xPrintMargin As Single
        yPrintMargin = ev.MarginBounds.Top
        xPrintMargin = ev.MarginBounds.Left

        Dim xtext As Single
        Dim ytext As Single
        Dim xPos As Single
        Dim yPos As Single
        Dim textline As String
        Dim textHeight As Single
        Dim textWidth As Single
        Dim spacing As Single
        ' The header starts halfway down the top margin; for a 100-unit top margin the title is
        ' drawn at y = 50.
        spacing = yPrintMargin / 2
        xtext = 0
        textWidth = 0
        textHeight = 0

        printFont = New Drawing.Font("Times New Roman", 10, FontStyle.Bold)
        textline = ""
        If mcScour.ScourWithOverTopping Then
            textline = "Bridge Scour - WITH Overtopping:"
        Else
            textline = "Bridge Scour - NO Overtopping:"
        End If
        textHeight = ev.Graphics.MeasureString(textline, printFont).Height
        ' Measured with two trailing spaces so the site ID drawn after the title leaves a small
        ' gap.
        textWidth = ev.Graphics.MeasureString(textline & "  ", printFont).Width
        xtext = xPrintMargin
        ev.Graphics.DrawString(textline, printFont, Brushes.Black, xtext, spacing)
        printFont.Dispose()
        printFont = New Font("Times New Roman", 9)
        textline = modSiteIdentification.SiteIDString()
        xtext = xPrintMargin + textWidth
        ' Shifts the smaller 9-point site ID down by the height difference so its bottom lines up
        ' with the bold title on the same row.
        spacing += textHeight - ev.Graphics.MeasureString(textline, printFont).Height
        ev.Graphics.DrawString(textline, printFont, Brushes.Black, xtext, spacing)
        ' Each later header line moves down by 1.1 times the title height.
        spacing += 1.1 * textHeight
        textline = "RP(years) = " & mcScour.FW_RP(1) & ", Q(cfs) = " & CStr(Math.Round(mcScour.FW_Q(1), 0))
        xtext = xPrintMargin
        ev.Graphics.DrawString(textline, printFont, Brushes.Black, xtext, spacing)
        spacing += 1.1 * textHeight
        ' Must run before the range is computed, because the abutment flags and parsed elevations
        ' decide whether the abutment scour widens the lower limit.
        CheckAbutmentScourPlotElevations()
        Dim i As Integer = 0
        Dim j As Integer = 0
        ScourLabelOffset = ev.Graphics.MeasureString("0", printFont).Width
        ReDim mXP(10)
        ReDim mYP(10)

        ' The cross-section points set how many ground segments are drawn below.
        mNumSegments = xdata.NumDataPoints - 1
        ' Pads the station range by 10 ft on each side so the abutment marks drawn 5 ft beyond the
        ' ends stay inside the plot; the values left in the last four arguments are what the grid
        ' and scale use.
        SetPlottingRange(xdata.Xmin - 10, xdata.Xmax + 10, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        dDmin = xdata.Ymin()
        dDMax = xdata.Ymax()
        ' Pier tops raise the upper limit with 0.1 ft of headroom, and both pier scour elevations
        ' can lower the floor. Pier data is read by sorted index j while scour results are read by
        ' loop position i.
        If bPlotPiers Then
            For i = 1 To cPiers.NumActivePiers()
                j = cPiers.SortedIndex(i)
                If cPiers.PierTOP(j) + 0.1 > dDMax Then dDMax = cPiers.PierTOP(j) + 0.1
                If mcScour.Piers_CSU_ScourElev(1, i) < dDmin Then dDmin = mcScour.Piers_CSU_ScourElev(1, i)
                If mcScour.Piers_Laursen_ScourElev(1, i) < dDmin Then dDmin = mcScour.Piers_Laursen_ScourElev(1, i)
            Next
        End If
        Dim dItest As Double
        Dim dYs As Double
        Dim dY1 As Double
        ' Chooses live-bed or clear-water contraction scour depth. dY1 is the contraction scour
        ' elevation, the channel minimum minus the depth, and the floor is allowed 5 ft below it.
        ' Example: minimum 100, depth 6 gives dY1 = 94 and a test floor of 89.
        If mcScour.LiveBed Then
            dItest = xdata.Ymin - mcScour.LiveBedYs(1) - 5
            'contraction scour elevation
            dY1 = xdata.Ymin - mcScour.LiveBedYs(1)
            dYs = mcScour.LiveBedYs(1)
        Else
            dItest = xdata.Ymin - mcScour.ClearWaterYs(1) - 5
            dY1 = xdata.Ymin - mcScour.ClearWaterYs(1)
            dYs = mcScour.ClearWaterYs(1)
        End If
        If dItest < dDmin Then dDmin = dItest

        ' Uses the larger of the Froehlich and HIRE depths so the deeper abutment mark fits.
        ' Example: elevation 100, Froehlich 12, HIRE 8 gives a floor test of 100 - 12 - 5 = 83.
        If mIsLeftAbutPlotElev Then
            If mcScour.ys_Froehlich_LA(1) > mcScour.HIRE_LA_ys(1) Then
                dItest = mLeftAbutPlotElev - mcScour.ys_Froehlich_LA(1) - 5
            Else
                dItest = mLeftAbutPlotElev - mcScour.HIRE_LA_ys(1) - 5
            End If
            If dItest < dDmin Then dDmin = dItest
        End If

        If mIsRightAbutPlotElev Then
            If mcScour.ys_Froehlich_RA(1) > mcScour.HIRE_RA_ys(1) Then
                dItest = mRightAbutPlotElev - mcScour.ys_Froehlich_RA(1) - 5
            Else
                dItest = mRightAbutPlotElev - mcScour.HIRE_RA_ys(1) - 5
            End If
            If dItest < dDmin Then dDmin = dItest
        End If

        dLowValleyElev = 0
        ' Rounds the elevation span into plot limits and grid lines; all later vertical positions
        ' depend on these.
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mXDatMin = CSng(dXPlotMin)
        mXDatMax = CSng(dXPlotMax)
        mYDatMin = CSng(dYPlotMin)
        mYDatMax = CSng(dYPlotMax)

        ' Page height is the flip reference, so a y measured upward converts to a top-down page
        ' coordinate as PageBounds.Height - y.
        mHeight = ev.PageBounds.Height
        ' Needs printFont and the y range and grid count set just above, since it measures the
        ' widest elevation labels.
        FindPrintMarginsFromData(ev)
        Dim y As Single
        y = ev.Graphics.MeasureString("Q", printFont).Height
        mYBottomMargin = 2.6 * y
        mYTopMargin = 2.5 * y

        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        ' After the flip the x axis sits at MarginBounds.Bottom - mYBottomMargin from the page
        ' top, leaving room below for station labels.
        mYP(0) = ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin
        ' After the flip the plot top sits spacing + mYTopMargin below the page top, just under
        ' the header block.
        mYP(10) = ev.PageBounds.Height - spacing - mYTopMargin
        ' A zero-width rounded range would divide by zero here; SetPlottingRange's output is
        ' relied on to give distinct limits.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
        Dim dXcInv As Double
        Dim dNumInv As Double
        ' Draws segments from point i to i+1 for i up to mNumSegments - 1, connecting points 1
        ' through mNumSegments. Any point at the channel minimum (within 0.001 ft) adds its
        ' station to a running sum used to centre the contraction scour line.
        For i = 1 To mNumSegments - 1
            Dim x1 As Single
            Dim x2 As Single
            Dim y1 As Single
            Dim y2 As Single
            x1 = CSng((xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y1 = CSng((xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            If Math.Abs(xdata.Ymin - xdata.GetPointY(i)) < 0.001 Then
                dXcInv += xdata.GetPointX(i)
                dNumInv += 1
            End If
            x2 = CSng((xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y2 = CSng((xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ev.Graphics.DrawLine(penRedBold, x1, mHeight - y1, x2, mHeight - y2)
        Next i
        ' The loop only tested points up to mNumSegments - 1, so the last connected point is
        ' checked for the channel minimum here.
        If Math.Abs(xdata.Ymin - xdata.GetPointY(mNumSegments)) < 0.001 Then
            dXcInv += xdata.GetPointX(mNumSegments)
            dNumInv += 1
        End If
        ' With no point at the minimum the line is centred between the extreme stations, e.g. Xmin
        ' 0 and Xmax 200 give 100; otherwise it uses the mean station, e.g. points at 40 and 50
        ' give 45.
        If dNumInv < 1 Then
            dXcInv = (xdata.Xmin() + xdata.Xmax()) / 2
        Else
            'average
            dXcInv /= dNumInv
        End If
        Dim dX As Single
        Dim dXVal As Single
        Dim dXLabelVal As Single
        Dim dY As Single
        Dim xLine As Single
        Dim yLine As Single
        ' Grid spacing in drawing units and in feet; both start one step before the left edge
        ' because the loop increments first, giving lNumXGridLines + 1 labels. Example: -10 to 110
        ' with 6 lines gives labels -10, 10, ..., 110.
        dX = (mXP(10) - mXP(0)) / lNumXGridLines
        dXVal = (mXDatMax - mXDatMin) / lNumXGridLines
        xLine = mXP(0) - dX
        y = ev.Graphics.MeasureString("0", printFont).Height
        yLine = mYP(0) - 0.5 * y
        'yLine is the overlap to just below the x-axis
        dXLabelVal = mXDatMin - dXVal
        For i = 0 To (lNumXGridLines)
            Dim strLabel As String
            xLine += dX
            dXLabelVal += dXVal
            strLabel = FormatNumber(dXLabelVal, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            xPos = xLine - ev.Graphics.MeasureString(strLabel, printFont).Width / 2
            yPos = mHeight - yLine
            ev.Graphics.DrawString(strLabel, printFont, Brushes.Black, xPos, yPos)
        Next
        ' Vertical grid lines run from just below the x axis up to the plot top.
        xLine = mXP(0) - dX
        yLine = mYP(0) - 0.5 * y + 0.1 * y
        For i = 0 To (lNumXGridLines)
            xLine += dX
            ev.Graphics.DrawLine(pp, xLine, mHeight - yLine, xLine, mHeight - mYP(10))
        Next
        ev.Graphics.DrawLine(pp, xLine, mHeight - yLine, xLine, mHeight - mYP(10))
        Dim strText As String
        strText = " Pier Scour Elevation = Mininum Channel Elevation - Pier Scour Depth"
        xPos = mXP(0)
        yPos = mHeight - mYP(0) - ev.Graphics.MeasureString(strText, printFont).Height
        ev.Graphics.DrawString(strText, printFont, Brushes.Black, xPos, yPos)
        Dim yCurr As Single
        Dim dyVal As Single
        ' Left-hand labels always use two decimals; the same list is what FindPrintMarginsFromData
        ' measured to size the left margin. Each label is right-aligned one character width left
        ' of the axis and centred vertically on its grid line.
        dY = (mYP(10) - mYP(0)) / lNumYGridLines
        dyVal = (mYDatMax - mYDatMin) / lNumYGridLines
        yCurr = mYP(0) - dY
        y = ev.Graphics.MeasureString("0", printFont).Width
        xLine = mXP(0)
        yLine = mYDatMin + dLowValleyElev - dyVal

        For i = 0 To lNumYGridLines
            Dim yt As Single
            Dim xStr As String
            yLine = yLine + dyVal
            xStr = FormatNumber(yLine, 2, TriState.True, TriState.False, TriState.True)
            yCurr += dY
            xPos = xLine - ev.Graphics.MeasureString(xStr, printFont).Width - y
            textHeight = ev.Graphics.MeasureString(xStr, printFont).Height
            yt = mHeight - (yCurr + textHeight / 2)
            ev.Graphics.DrawString(xStr, printFont, Brushes.Black, xPos, yt)
        Next
        ' Right-hand labels use the digit count from SetPlottingRange and start one character
        ' width right of the plot edge.
        yCurr = mYP(0) - dY
        xLine = mXP(10) + ev.Graphics.MeasureString("0", printFont).Width
        yLine = mYDatMin - dyVal
        For i = 0 To lNumYGridLines
            Dim yt As Single
            Dim xStr As String
            yLine = yLine + dyVal
            xStr = FormatNumber(yLine, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            yCurr += dY
            xPos = xLine
            yt = mHeight - (yCurr + ev.Graphics.MeasureString(xStr, printFont).Height / 2)
            ev.Graphics.DrawString(xStr, printFont, Brushes.Black, xPos, yt)
        Next
        ' Horizontal grid lines overhang both axes by 0.8 of a character width, reaching toward
        ' the tick labels.
        y = ev.Graphics.MeasureString("0", printFont).Width
        xtext = mXP(0) - 0.8 * y
        Dim xText2 As Single
        xText2 = mXP(10) + 0.8 * y

        yCurr = mYP(0) - dY
        For i = 0 To lNumYGridLines
            yCurr += dY
            ev.Graphics.DrawLine(pp, xtext, mHeight - yCurr, xText2, mHeight - yCurr)
        Next i
        y = ev.Graphics.MeasureString("S", printFont).Width
        ' Centres the station title under the plot, measured from the x axis downward by 2.1
        ' character widths.
        xtext = (mXP(10) + mXP(0)) / 2 - ev.Graphics.MeasureString("Station (ft)", printFont).Width / 2
        ytext = mYP(0) - 2.1 * y
        textline = "Station (ft)"
        ev.Graphics.DrawString(textline, printFont, Brushes.Blue, xtext, mHeight - ytext)
        textline = "Elevation (ft)"
        ' Both elevation titles sit two text heights above the plot top, one at the left margin
        ' and one right-aligned to the right margin.
        ytext = mYP(10) + 2 * ev.Graphics.MeasureString("Elevation (ft)", printFont).Height
        xtext = ev.MarginBounds.Left
        ev.Graphics.DrawString(textline, printFont, Brushes.Blue, xtext, mHeight - ytext)
        textline = "Elevation (ft)"
        xtext = ev.MarginBounds.Right - ev.Graphics.MeasureString("Elevation (ft)", printFont).Width
        y = ev.Graphics.MeasureString("Elevation (ft)", printFont).Height
        ytext = mYP(10) + 2 * y
        ev.Graphics.DrawString(textline, printFont, Brushes.Blue, xtext, mHeight - ytext)
        '_______________________________________________________________________________________
        Dim dXY(1) As Double
        Dim xt2 As Single
        Dim yt2 As Single
        ' Draws the lower deck line only when the cross-section reports valid deck data; the
        ' filled array holds start station and elevation at 0 and 1 and end station and elevation
        ' at 2 and 3.
        If xdata.ValidDeckData() Then
            xdata.LowerDeckData(dXY)
            xtext = CSng((dXY(0) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ytext = CSng((dXY(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            xt2 = CSng((dXY(2) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yt2 = CSng((dXY(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ev.Graphics.DrawLine(penGreenBold, xtext, mHeight - ytext, xt2, mHeight - yt2)
        End If

        ' Drawn after the grid and deck so the hatched pier boxes cover them.
        If bPlotPiers Then PrintThePiers(ev)

        'contraction scour line around the channel invert
        Dim dOffset As Double
        Dim dtemp1 As Double
        dOffset = 10
        dtemp1 = dXcInv - dOffset
        If dtemp1 < xdata.Xmin Then dtemp1 = xdata.Xmin
        xtext = CSng((dtemp1 - mXDatMin) * mXTwipsPerUnit + mXP(0))
        ytext = CSng((dY1 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
        Dim dtemp2 As Double
        dtemp2 = dXcInv + dOffset
        If dtemp2 > xdata.Xmax Then dtemp2 = xdata.Xmax
        xt2 = CSng((dtemp2 - mXDatMin) * mXTwipsPerUnit + mXP(0))
        yt2 = ytext
        ev.Graphics.DrawLine(pp, xtext, mHeight - ytext, xt2, mHeight - yt2)
        textline = "Contraction"
        xPos = xtext - ev.Graphics.MeasureString(textline, printFont).Width
        yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height / 2
        ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
        textline = CStr(Math.Round(dYs, 1)) & ", " & CStr(Math.Round(dY1, 1))
        xPos = xt2 + ScourLabelOffset / 4
        yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height / 2
        ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
        Dim dStationLoc As Double
        ' For the left abutment, a vertical line at 5 ft left of the first station runs from the
        ' entered elevation down to the deeper of the two scour elevations, titled above its top.
        If mIsLeftAbutPlotElev Then
            xtext = CSng((xdata.Xmin - 5 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            xt2 = xtext
            dStationLoc = msLeftAbutPlotElev
            ytext = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            If mcScour.ys_Froehlich_LA(1) > mcScour.HIRE_LA_ys(1) Then
                dStationLoc = msLeftAbutPlotElev - mcScour.ys_Froehlich_LA(1)
            Else
                dStationLoc = msLeftAbutPlotElev - mcScour.HIRE_LA_ys(1)
            End If
            yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ev.Graphics.DrawLine(pp, xtext, mHeight - ytext, xt2, mHeight - yt2)
            textline = "Left-Abutment"
            xPos = xtext - ev.Graphics.MeasureString(textline, printFont).Width / 2
            yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height
            ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
            ' A 1 ft wide tick at the Froehlich scour elevation, named on its left and labelled
            ' with depth and elevation on its right.
            dStationLoc = msLeftAbutPlotElev - mcScour.ys_Froehlich_LA(1)
            yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            dOffset = 0.5
            xtext = CSng((xdata.Xmin - 5 - dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ytext = yt2
            xt2 = CSng((xdata.Xmin - 5 + dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ev.Graphics.DrawLine(pp, xtext, mHeight - ytext, xt2, mHeight - yt2)
            textline = "Froelich"
            xPos = xtext - ev.Graphics.MeasureString(textline, printFont).Width
            yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height / 2
            ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
            textline = CStr(Math.Round(mcScour.ys_Froehlich_LA(1), 1)) & ", " & CStr(Math.Round(dStationLoc, 1))
            xPos = xt2 + ScourLabelOffset / 4
            yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height / 2
            ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)

            ' The HIRE tick is drawn only for a positive HIRE depth, so a zero result leaves just
            ' the Froehlich tick.
            If mcScour.HIRE_LA_ys(1) > 0 Then
                dStationLoc = msLeftAbutPlotElev - mcScour.HIRE_LA_ys(1)
                yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
                dOffset = 0.5
                xtext = CSng((xdata.Xmin - 5 - dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
                ytext = yt2
                xt2 = CSng((xdata.Xmin - 5 + dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
                ev.Graphics.DrawLine(pp, xtext, mHeight - ytext, xt2, mHeight - yt2)
                textline = "HIRE"
                xPos = xtext - ev.Graphics.MeasureString(textline, printFont).Width
                yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height / 2
                ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
                textline = CStr(Math.Round(mcScour.HIRE_LA_ys(1), 1)) & ", " & CStr(Math.Round(dStationLoc, 1))
                xPos = xt2 + ScourLabelOffset / 4
                yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height / 2
                ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
            End If
        End If

        ' Mirrors the left-abutment drawing at 5 ft right of the last station, using the
        ' right-side scour depths.
        If mIsRightAbutPlotElev Then
            xtext = CSng((xdata.Xmax + 5 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            xt2 = xtext
            dStationLoc = msRightAbutPlotElev
            ytext = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            If mcScour.ys_Froehlich_RA(1) > mcScour.HIRE_RA_ys(1) Then
                dStationLoc = msRightAbutPlotElev - mcScour.ys_Froehlich_RA(1)
            Else
                dStationLoc = msRightAbutPlotElev - mcScour.HIRE_RA_ys(1)
            End If
            yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ev.Graphics.DrawLine(pp, xtext, mHeight - ytext, xt2, mHeight - yt2)
            textline = "Right-Abutment"
            xPos = xtext - ev.Graphics.MeasureString(textline, printFont).Width / 2
            yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height
            ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
            dStationLoc = msRightAbutPlotElev - mcScour.ys_Froehlich_RA(1)
            yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            dOffset = 0.5
            xtext = CSng((xdata.Xmax + 5 - dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ytext = yt2
            xt2 = CSng((xdata.Xmax + 5 + dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ev.Graphics.DrawLine(pp, xtext, mHeight - ytext, xt2, mHeight - yt2)
            textline = "Froelich"
            xPos = xtext - ev.Graphics.MeasureString(textline, printFont).Width
            yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height / 2
            ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
            textline = CStr(Math.Round(mcScour.ys_Froehlich_RA(1), 1)) & ", " & CStr(Math.Round(dStationLoc, 1))
            xPos = xt2 + ScourLabelOffset / 4
            yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height / 2
            ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
            If mcScour.HIRE_RA_ys(1) > 0 Then
                dStationLoc = msRightAbutPlotElev - mcScour.HIRE_RA_ys(1)
                yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
                dOffset = 0.5
                xtext = CSng((xdata.Xmax + 5 - dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
                ytext = yt2
                xt2 = CSng((xdata.Xmax + 5 + dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
                ev.Graphics.DrawLine(pp, xtext, mHeight - ytext, xt2, mHeight - yt2)
                textline = "HIRE"
                xPos = xtext - ev.Graphics.MeasureString(textline, printFont).Width
                yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height / 2
                ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
                textline = CStr(Math.Round(mcScour.HIRE_RA_ys(1), 1)) & ", " & CStr(Math.Round(dStationLoc, 1))
                xPos = xt2 + ScourLabelOffset / 4
                yPos = mHeight - ytext - ev.Graphics.MeasureString(textline, printFont).Height / 2
                ev.Graphics.DrawString(textline, printFont, Brushes.Black, xPos, yPos)
            End If
        End If
        pp.Dispose()
        penRedBold.Dispose()
        penGreenBold.Dispose()
        penRedMedium.Dispose()
        penBlueMedium.Dispose()
        penBlackBold.Dispose()
        printFont.Dispose()

    End Sub
    ''' <summary>
    ''' Sets the left and right margins for the printed plot from the printed width of the elevation
    ''' labels. Each loop leaves only the top label's text, which is padded with extra zeros and
    ''' measured with printFont. The left list adds dLowValleyElev and uses two decimals, while the
    ''' right list uses lNumYLabelDigits, matching the two label columns drawn later. The y range
    ''' and grid count must be set before the call.
    ''' </summary>
    Public Sub FindPrintMarginsFromData(ev As PrintPageEventArgs)
        Dim textline As String
        Dim y As Single
        y = 0
        Dim dY As Single
        Dim dyVal As Single
        textline = ""
        dY = (mYDatMax - mYDatMin) / lNumYGridLines
        dyVal = mYDatMin + dLowValleyElev - dY
        For j As Integer = 0 To lNumYGridLines
            dyVal += dY
            textline = FormatNumber(dyVal, 2, TriState.True, TriState.False, TriState.True)
        Next
        ' Padding adds three character widths of room beyond the label. Example: a top label of
        ' "120.00" is measured as "00120.000".
        textline = "00" & textline & "0"
        y = ev.Graphics.MeasureString(textline, printFont).Width
        mXLeftMargin = y

        dyVal = mYDatMin - dY
        For j As Integer = 0 To lNumYGridLines
            dyVal += dY
            textline = FormatNumber(dyVal, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next
        textline = "0" & textline & "00"
        y = ev.Graphics.MeasureString(textline, printFont).Width
        mXRightMargin = y
    End Sub
    ''' <summary>
    ''' Draws the chart on the panel. It parses the abutment inputs, widens and rounds the axis
    ''' ranges, scales to the panel size, then draws the ground line, grid, labels, deck, piers and
    ''' scour marks. The Graphics from CreateGraphics is held in g for the helper methods and
    ''' disposed with all pens in the Finally block, even if drawing throws. Drawing does not
    ''' trigger the missing-abutment message; callers use DisplayMessageForMissingAbutmentElevation
    ''' for that.
    ''' </summary>
    Public Sub PlotTheData()

        g = PicBox.CreateGraphics
        Dim penBlackThin As New Pen(Color.Black, 1)
        Dim penRedBold As New Pen(Color.Red, 2)
        Dim penGreenBold As New Pen(Color.LawnGreen, 2)
        Dim penRedMedium As New Pen(Color.Red, 1)
        Dim penBlueMedium As New Pen(Color.Blue, 1)
        Dim penBlackBold As New Pen(Color.Black, 2)
        Try

        Dim xtext As Single
        Dim ytext As Single
        Dim xPos As Single
        Dim yPos As Single
        Dim textline As String
        Dim textHeight As Single

        ' Must come first: the abutment flags it sets decide both the range widening and whether
        ' the abutment marks are drawn.
        CheckAbutmentScourPlotElevations()
        Dim i As Integer = 0
        Dim j As Integer = 0
        ScourLabelOffset = g.MeasureString("0", PicBox.Font).Width
        ReDim mXP(10)
        ReDim mYP(10)

        mNumSegments = xdata.NumDataPoints - 1
        ' Same range logic as the print path: 10 ft padding on the stations, and an elevation span
        ' covering the ground, pier tops plus 0.1 ft, pier scour, and 5 ft below contraction and
        ' abutment scour.
        SetPlottingRange(xdata.Xmin - 10, xdata.Xmax + 10, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        dDmin = xdata.Ymin()
        dDMax = xdata.Ymax()
        If bPlotPiers Then
            For i = 1 To cPiers.NumActivePiers()
                j = cPiers.SortedIndex(i)
                If cPiers.PierTOP(j) + 0.1 > dDMax Then dDMax = cPiers.PierTOP(j) + 0.1
                If mcScour.Piers_CSU_ScourElev(1, i) < dDmin Then dDmin = mcScour.Piers_CSU_ScourElev(1, i)
                If mcScour.Piers_Laursen_ScourElev(1, i) < dDmin Then dDmin = mcScour.Piers_Laursen_ScourElev(1, i)
            Next
        End If
        Dim dItest As Double
        Dim dYs As Double
        Dim dY1 As Double
        If mcScour.LiveBed Then
            dItest = xdata.Ymin - mcScour.LiveBedYs(1) - 5
            'contraction scour elevation
            dY1 = xdata.Ymin - mcScour.LiveBedYs(1)
            dYs = mcScour.LiveBedYs(1)
        Else
            dItest = xdata.Ymin - mcScour.ClearWaterYs(1) - 5
            dY1 = xdata.Ymin - mcScour.ClearWaterYs(1)
            dYs = mcScour.ClearWaterYs(1)
        End If
        If dItest < dDmin Then dDmin = dItest

        If mIsLeftAbutPlotElev Then
            If mcScour.ys_Froehlich_LA(1) > mcScour.HIRE_LA_ys(1) Then
                dItest = mLeftAbutPlotElev - mcScour.ys_Froehlich_LA(1) - 5
            Else
                dItest = mLeftAbutPlotElev - mcScour.HIRE_LA_ys(1) - 5
            End If
            If dItest < dDmin Then dDmin = dItest
        End If

        If mIsRightAbutPlotElev Then
            If mcScour.ys_Froehlich_RA(1) > mcScour.HIRE_RA_ys(1) Then
                dItest = mRightAbutPlotElev - mcScour.ys_Froehlich_RA(1) - 5
            Else
                dItest = mRightAbutPlotElev - mcScour.HIRE_RA_ys(1) - 5
            End If
            If dItest < dDmin Then dDmin = dItest
        End If

        dLowValleyElev = 0
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mXDatMin = CSng(dXPlotMin)
        mXDatMax = CSng(dXPlotMax)
        mYDatMin = CSng(dYPlotMin)
        mYDatMax = CSng(dYPlotMax)
        mWidth = PicBox.Width
        mHeight = PicBox.Height
        ' Uses g and the y range set just above; calling it earlier would measure labels for stale
        ' limits.
        FindPlotMarginsFromData()
        Dim y As Single
        y = g.MeasureString("Q", PicBox.Font).Height
        ' The panel reserves 3.6 text heights below the plot for station labels, the note and the
        ' axis title, and 3 above for the titles.
        mYBottomMargin = 3.6 * y
        mYTopMargin = 3 * y

        ' The plot area spans the panel minus the measured margins. With a 400-high panel and a
        ' 30-unit top margin, mYP(10) = 370, drawn at 400 - 370 = 30 from the top.
        mXP(0) = mXLeftMargin
        mXP(10) = mWidth - mXRightMargin
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
        Dim dXcInv As Double
        Dim dNumInv As Double
        ' Same ground line and invert averaging as the print path: segments i to i+1, and stations
        ' within 0.001 ft of the minimum are summed for the contraction line centre.
        For i = 1 To mNumSegments - 1
            Dim x1 As Single
            Dim x2 As Single
            Dim y1 As Single
            Dim y2 As Single
            x1 = CSng((xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y1 = CSng((xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            If Math.Abs(xdata.Ymin - xdata.GetPointY(i)) < 0.001 Then
                dXcInv += xdata.GetPointX(i)
                dNumInv += 1
            End If
            x2 = CSng((xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            y2 = CSng((xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(penRedBold, x1, mHeight - y1, x2, mHeight - y2)
        Next i
        ' The last connected point is outside the loop's test, so it is checked here.
        If Math.Abs(xdata.Ymin - xdata.GetPointY(mNumSegments)) < 0.001 Then
            dXcInv += xdata.GetPointX(mNumSegments)
            dNumInv += 1
        End If
        If dNumInv < 1 Then
            dXcInv = (xdata.Xmin() + xdata.Xmax()) / 2
        Else
            'average
            dXcInv /= dNumInv
        End If
        Dim dX As Single
        Dim dXVal As Single
        Dim dXLabelVal As Single
        Dim dY As Single
        Dim xLine As Single
        Dim yLine As Single
        ' Labels and grid lines start one step before the left edge because the loop increments
        ' first, giving one label and line per grid position from left to right.
        dX = (mXP(10) - mXP(0)) / lNumXGridLines
        dXVal = (mXDatMax - mXDatMin) / lNumXGridLines
        xLine = mXP(0) - dX
        y = g.MeasureString("0", PicBox.Font).Height
        yLine = mYP(0) - 0.5 * y
        'yLine is the overlap to just below the x-axis
        dXLabelVal = mXDatMin - dXVal
        For i = 0 To (lNumXGridLines)
            Dim strLabel As String
            xLine += dX
            dXLabelVal += dXVal
            strLabel = FormatNumber(dXLabelVal, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            xPos = xLine - g.MeasureString(strLabel, PicBox.Font).Width / 2
            yPos = mHeight - yLine
            g.DrawString(strLabel, PicBox.Font, Brushes.Black, xPos, yPos)
        Next
        xLine = mXP(0) - dX
        yLine = mYP(0) - 0.5 * y + 0.1 * y
        For i = 0 To (lNumXGridLines)
            xLine += dX
            g.DrawLine(penBlackThin, xLine, mHeight - yLine, xLine, mHeight - mYP(10))
        Next
        g.DrawLine(penBlackThin, xLine, mHeight - yLine, xLine, mHeight - mYP(10))
        Dim strText As String
        strText = " Pier Scour Elevation = Mininum Channel Elevation - Pier Scour Depth"
        xPos = mXP(0)
        yPos = mHeight - mYP(0) - g.MeasureString(strText, PicBox.Font).Height
        g.DrawString(strText, PicBox.Font, Brushes.Black, xPos, yPos)
        Dim yCurr As Single
        Dim dyVal As Single
        ' Left labels carry two decimals and right labels the rounded digit count, matching what
        ' FindPlotMarginsFromData measured.
        dY = (mYP(10) - mYP(0)) / lNumYGridLines
        dyVal = (mYDatMax - mYDatMin) / lNumYGridLines
        yCurr = mYP(0) - dY
        y = g.MeasureString("0", PicBox.Font).Width
        xLine = mXP(0)
        yLine = mYDatMin + dLowValleyElev - dyVal

        For i = 0 To lNumYGridLines
            Dim yt As Single
            Dim xStr As String
            yLine = yLine + dyVal
            xStr = FormatNumber(yLine, 2, TriState.True, TriState.False, TriState.True)
            yCurr += dY
            xPos = xLine - g.MeasureString(xStr, PicBox.Font).Width - y
            textHeight = g.MeasureString(xStr, PicBox.Font).Height
            yt = mHeight - (yCurr + textHeight / 2)
            g.DrawString(xStr, PicBox.Font, Brushes.Black, xPos, yt)
        Next
        yCurr = mYP(0) - dY
        xLine = mXP(10) + g.MeasureString("0", PicBox.Font).Width
        yLine = mYDatMin - dyVal
        For i = 0 To lNumYGridLines
            Dim yt As Single
            Dim xStr As String
            yLine = yLine + dyVal
            xStr = FormatNumber(yLine, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            yCurr += dY
            xPos = xLine
            yt = mHeight - (yCurr + g.MeasureString(xStr, PicBox.Font).Height / 2)
            g.DrawString(xStr, PicBox.Font, Brushes.Black, xPos, yt)
        Next
        y = g.MeasureString("0", PicBox.Font).Width
        xtext = mXP(0) - 0.8 * y
        Dim xText2 As Single
        xText2 = mXP(10) + 0.8 * y

        yCurr = mYP(0) - dY
        For i = 0 To lNumYGridLines
            yCurr += dY
            g.DrawLine(penBlackThin, xtext, mHeight - yCurr, xText2, mHeight - yCurr)
        Next i
        ' On screen the station title is placed two character widths above the panel bottom, below
        ' the tick labels.
        y = g.MeasureString("S", PicBox.Font).Width
        xtext = (mXP(10) + mXP(0)) / 2 - g.MeasureString("Station (ft)", PicBox.Font).Width / 2
        ytext = 2 * y
        textline = "Station (ft)"
        g.DrawString(textline, PicBox.Font, Brushes.Blue, xtext, mHeight - ytext)
        textline = "Elevation (ft)"
        ' The left elevation title starts two character widths in, and the return period and flow
        ' line follows it on the same row.
        xtext = g.MeasureString("00", PicBox.Font).Width
        ytext = mYP(10) + 2 * g.MeasureString("Elevation (ft)", PicBox.Font).Height
        g.DrawString(textline, PicBox.Font, Brushes.Blue, xtext, mHeight - ytext)
        textline = " RP(years) = " & mcScour.FW_RP(1) & ", Q(cfs) = " & CStr(Math.Round(mcScour.FW_Q(1), 0))
        ytext = mYP(10) + 2 * g.MeasureString(textline, PicBox.Font).Height
        xtext = xtext + g.MeasureString("Elevation (ft)", PicBox.Font).Width
        g.DrawString(textline, PicBox.Font, Brushes.Black, xtext, mHeight - ytext)
        textline = "Elevation (ft)"
        ' The right title is right-aligned two character widths in from the panel edge.
        xtext = mWidth - g.MeasureString("Elevation (ft)", PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        y = g.MeasureString("Elevation (ft)", PicBox.Font).Height
        ytext = mYP(10) + 2 * y
        g.DrawString(textline, PicBox.Font, Brushes.Blue, xtext, mHeight - ytext)
        '_______________________________________________________________________________________
        Dim dXY(1) As Double
        Dim xt2 As Single
        Dim yt2 As Single
        ' Deck line from start point (indices 0, 1) to end point (indices 2, 3), drawn only with
        ' valid deck data.
        If xdata.ValidDeckData() Then
            xdata.LowerDeckData(dXY)
            xtext = CSng((dXY(0) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ytext = CSng((dXY(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            xt2 = CSng((dXY(2) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yt2 = CSng((dXY(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(penGreenBold, xtext, mHeight - ytext, xt2, mHeight - yt2)
        End If

        ' Drawn after the grid so pier hatching covers the lines beneath it; PlotThePiers draws
        ' through the same g.
        If bPlotPiers Then PlotThePiers()

        'contraction scour line around the channel invert
        Dim dOffset As Double
        Dim dtemp1 As Double
        dOffset = 10
        dtemp1 = dXcInv - dOffset
        If dtemp1 < xdata.Xmin Then dtemp1 = xdata.Xmin
        xtext = CSng((dtemp1 - mXDatMin) * mXTwipsPerUnit + mXP(0))
        ytext = CSng((dY1 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
        Dim dtemp2 As Double
        dtemp2 = dXcInv + dOffset
        If dtemp2 > xdata.Xmax Then dtemp2 = xdata.Xmax
        xt2 = CSng((dtemp2 - mXDatMin) * mXTwipsPerUnit + mXP(0))
        yt2 = ytext
        g.DrawLine(penBlackThin, xtext, mHeight - ytext, xt2, mHeight - yt2)
        textline = ""
        textline = "Contraction"
        xPos = xtext - g.MeasureString(textline, PicBox.Font).Width
        yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height / 2
        g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)
        textline = CStr(Math.Round(dYs, 1)) & ", " & CStr(Math.Round(dY1, 1))
        xPos = xt2 + ScourLabelOffset / 4
        yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height / 2
        g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)
        Dim dStationLoc As Double
        ' The left abutment line runs from the entered elevation down to the deeper scour
        ' elevation, 5 ft outside the first station; Froehlich and positive HIRE depths each get a
        ' 1 ft tick and labels.
        If mIsLeftAbutPlotElev Then
            xtext = CSng((xdata.Xmin - 5 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            xt2 = xtext
            dStationLoc = msLeftAbutPlotElev
            ytext = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            If mcScour.ys_Froehlich_LA(1) > mcScour.HIRE_LA_ys(1) Then
                dStationLoc = msLeftAbutPlotElev - mcScour.ys_Froehlich_LA(1)
            Else
                dStationLoc = msLeftAbutPlotElev - mcScour.HIRE_LA_ys(1)
            End If
            yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(penBlackThin, xtext, mHeight - ytext, xt2, mHeight - yt2)
            textline = "Left-Abutment"
            xPos = xtext - g.MeasureString(textline, PicBox.Font).Width / 2
            yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height
            g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)

            dStationLoc = msLeftAbutPlotElev - mcScour.ys_Froehlich_LA(1)
            yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            dOffset = 0.5
            xtext = CSng((xdata.Xmin - 5 - dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ytext = yt2
            xt2 = CSng((xdata.Xmin - 5 + dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
            g.DrawLine(penBlackThin, xtext, mHeight - ytext, xt2, mHeight - yt2)
            textline = "Froelich"
            xPos = xtext - g.MeasureString(textline, PicBox.Font).Width
            yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height / 2
            g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)
            textline = CStr(Math.Round(mcScour.ys_Froehlich_LA(1), 1)) & ", " & CStr(Math.Round(dStationLoc, 1))
            xPos = xt2 + ScourLabelOffset / 4
            yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height / 2
            g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)

            If mcScour.HIRE_LA_ys(1) > 0 Then
                dStationLoc = msLeftAbutPlotElev - mcScour.HIRE_LA_ys(1)
                yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
                dOffset = 0.5
                xtext = CSng((xdata.Xmin - 5 - dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
                ytext = yt2
                xt2 = CSng((xdata.Xmin - 5 + dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
                g.DrawLine(penBlackThin, xtext, mHeight - ytext, xt2, mHeight - yt2)
                textline = "HIRE"
                xPos = xtext - g.MeasureString(textline, PicBox.Font).Width
                yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height / 2
                g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)
                textline = CStr(Math.Round(mcScour.HIRE_LA_ys(1), 1)) & ", " & CStr(Math.Round(dStationLoc, 1))
                xPos = xt2 + ScourLabelOffset / 4
                yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height / 2
                g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)
            End If
        End If

        ' Mirror of the left abutment, placed 5 ft outside the last station.
        If mIsRightAbutPlotElev Then
            xtext = CSng((xdata.Xmax + 5 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            xt2 = xtext
            dStationLoc = msRightAbutPlotElev
            ytext = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            If mcScour.ys_Froehlich_RA(1) > mcScour.HIRE_RA_ys(1) Then
                dStationLoc = msRightAbutPlotElev - mcScour.ys_Froehlich_RA(1)
            Else
                dStationLoc = msRightAbutPlotElev - mcScour.HIRE_RA_ys(1)
            End If
            yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(penBlackThin, xtext, mHeight - ytext, xt2, mHeight - yt2)
            textline = "Right-Abutment"
            xPos = xtext - g.MeasureString(textline, PicBox.Font).Width / 2
            yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height
            g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)
            dStationLoc = msRightAbutPlotElev - mcScour.ys_Froehlich_RA(1)
            yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            dOffset = 0.5
            xtext = CSng((xdata.Xmax + 5 - dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ytext = yt2
            xt2 = CSng((xdata.Xmax + 5 + dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
            g.DrawLine(penBlackThin, xtext, mHeight - ytext, xt2, mHeight - yt2)
            textline = "Froelich"
            xPos = xtext - g.MeasureString(textline, PicBox.Font).Width
            yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height / 2
            g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)
            textline = CStr(Math.Round(mcScour.ys_Froehlich_RA(1), 1)) & ", " & CStr(Math.Round(dStationLoc, 1))
            xPos = xt2 + ScourLabelOffset / 4
            yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height / 2
            g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)
            If mcScour.HIRE_RA_ys(1) > 0 Then
                dStationLoc = msRightAbutPlotElev - mcScour.HIRE_RA_ys(1)
                yt2 = CSng((dStationLoc - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
                dOffset = 0.5
                xtext = CSng((xdata.Xmax + 5 - dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
                ytext = yt2
                xt2 = CSng((xdata.Xmax + 5 + dOffset - mXDatMin) * mXTwipsPerUnit + mXP(0))
                g.DrawLine(penBlackThin, xtext, mHeight - ytext, xt2, mHeight - yt2)
                textline = "HIRE"
                xPos = xtext - g.MeasureString(textline, PicBox.Font).Width
                yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height / 2
                g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)
                textline = CStr(Math.Round(mcScour.HIRE_RA_ys(1), 1)) & ", " & CStr(Math.Round(dStationLoc, 1))
                xPos = xt2 + ScourLabelOffset / 4
                yPos = mHeight - ytext - g.MeasureString(textline, PicBox.Font).Height / 2
                g.DrawString(textline, PicBox.Font, Brushes.Black, xPos, yPos)
            End If
        End If

        Finally
            penBlackThin.Dispose()
            penRedBold.Dispose()
            penGreenBold.Dispose()
            penRedMedium.Dispose()
            penBlueMedium.Dispose()
            penBlackBold.Dispose()
            g.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Draws each active pier on the panel in ascending sorted order through g, so it only works
    ''' while PlotTheData holds g and has set the scale. Each pier is a hatched box from the lower
    ''' ground elevation at its two faces up to its top. A vertical line then runs from the ground
    ''' at the pier centre down to each scour elevation, marked by a 1 ft tick labelled CSU or LAR
    ''' with depth and elevation.
    ''' </summary>
    Public Sub PlotThePiers()
        Dim pp As Pen
        pp = New Pen(Color.Black, 1)
        Dim dDeltaX As Double
        Dim dStationLoc As Double
        Dim iWhichBridge As Integer
        Dim dHitemp As Double
        Dim dXLeftFaceP As Single
        Dim dXRightFaceP As Single
        Dim dY1 As Double
        Dim dY2 As Double
        Dim yP1 As Single
        Dim yP2 As Single
        Dim xPos As Single
        Dim yPos As Single
        Dim YLabel As String
        YLabel = ""

        ' Sorting fills SortedIndex, which maps loop position i to the pier's own index. Pier
        ' geometry comes from that index, while scour results are read by position i.
        cPiers.SortAscending()
        Dim myBrush As New HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, Color.White)
        Dim myRectangle As Rectangle
        For i As Integer = 1 To cPiers.NumActivePiers()
            iWhichBridge = cPiers.SortedIndex(i)
            dDeltaX = cPiers.PierWidth(iWhichBridge)
            dDeltaX = dDeltaX / 2
            ' The default member of cPiers gives the pier's centre station.
            dStationLoc = cPiers(iWhichBridge)
            dY1 = xdata.ElevFromStation(dStationLoc - dDeltaX)
            dY2 = xdata.ElevFromStation(dStationLoc + dDeltaX)
            ' Uses the lower of the two face elevations so the box reaches the ground on sloping
            ' banks. Example: 95 and 93 give a base of 93.
            If dY2 < dY1 Then dY1 = dY2
            dHitemp = cPiers.PierTOP(iWhichBridge)
            dXLeftFaceP = CSng((dStationLoc - dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yP1 = CSng((dY1 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            dXRightFaceP = CSng((dStationLoc + dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yP2 = CSng((dHitemp - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            'crosshatch fill
            myRectangle = New Rectangle
            ' Rectangle.Y is the flipped pier top and the height is top minus base, so a pier top
            ' above its base gives a positive height; values are rounded to whole units.
            myRectangle.X = CInt(dXLeftFaceP)
            myRectangle.Y = CInt(mHeight - yP2)
            myRectangle.Width = CInt(dXRightFaceP - dXLeftFaceP)
            myRectangle.Height = CInt(yP2 - yP1)
            g.FillRectangle(myBrush, myRectangle)
            g.DrawRectangle(pp, myRectangle)
            'CSU
            dXLeftFaceP = CSng((dStationLoc - 0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            dXRightFaceP = dXLeftFaceP
            dY1 = xdata.ElevFromStation(dStationLoc - 0)
            yP1 = CSng((dY1 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            dY2 = mcScour.Piers_CSU_ScourElev(1, i)
            yP2 = CSng((dY2 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(pp, dXLeftFaceP, mHeight - yP1, dXRightFaceP, mHeight - yP2)
            'now intercept elev
            dDeltaX = 0.5
            dXLeftFaceP = CSng((dStationLoc - dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yP1 = yP2
            dXRightFaceP = CSng((dStationLoc + dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            g.DrawLine(pp, dXLeftFaceP, mHeight - yP1, dXRightFaceP, mHeight - yP2)

            YLabel = CStr(Math.Round(mcScour.CSU_PierScour(1, i), 1)) & ", " & CStr(Math.Round(mcScour.Piers_CSU_ScourElev(1, i), 1))
            xPos = dXRightFaceP + ScourLabelOffset / 4
            yPos = mHeight - yP1 - g.MeasureString(YLabel, PicBox.Font).Height / 2
            g.DrawString(YLabel, PicBox.Font, Brushes.Black, xPos, yPos)

            YLabel = "CSU"
            xPos = dXLeftFaceP - g.MeasureString(YLabel, PicBox.Font).Width
            yPos = mHeight - yP1 - g.MeasureString(YLabel, PicBox.Font).Height / 2
            g.DrawString(YLabel, PicBox.Font, Brushes.Black, xPos, yPos)

            'now laursen
            dXLeftFaceP = CSng((dStationLoc - 0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            dXRightFaceP = dXLeftFaceP
            dY1 = xdata.ElevFromStation(dStationLoc - 0)
            yP1 = CSng((dY1 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            dY2 = mcScour.Piers_Laursen_ScourElev(1, i)
            yP2 = CSng((dY2 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(pp, dXLeftFaceP, mHeight - yP1, dXRightFaceP, mHeight - yP2)

            dXLeftFaceP = CSng((dStationLoc - dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yP1 = yP2
            dXRightFaceP = CSng((dStationLoc + dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            g.DrawLine(pp, dXLeftFaceP, mHeight - yP1, dXRightFaceP, mHeight - yP2)
            YLabel = CStr(Math.Round(mcScour.LaursenPierScour(1, i), 1)) & ", " & CStr(Math.Round(mcScour.Piers_Laursen_ScourElev(1, i), 1))
            xPos = dXRightFaceP + ScourLabelOffset / 4
            yPos = mHeight - yP1 - g.MeasureString(YLabel, PicBox.Font).Height / 2
            g.DrawString(YLabel, PicBox.Font, Brushes.Black, xPos, yPos)

            YLabel = "LAR"
            xPos = dXLeftFaceP - g.MeasureString(YLabel, PicBox.Font).Width
            yPos = mHeight - yP1 - g.MeasureString(YLabel, PicBox.Font).Height / 2
            g.DrawString(YLabel, PicBox.Font, Brushes.Black, xPos, yPos)
        Next
        myBrush.Dispose()
        pp.Dispose()

    End Sub
    ''' <summary>
    ''' Printed counterpart of PlotThePiers. It draws the same hatched boxes, scour lines, ticks and
    ''' labels onto the page graphics, measuring and writing text with printFont. It relies on
    ''' pd_PrintPage having set the page scale, plot corners, mHeight and printFont before the call,
    ''' and it runs before that handler disposes printFont.
    ''' </summary>
    Public Sub PrintThePiers(ev As PrintPageEventArgs)
        Dim pp As Pen
        pp = New Pen(Color.Black, 1)
        Dim dDeltaX As Double
        Dim dStationLoc As Double
        Dim iWhichBridge As Integer
        Dim dHitemp As Double
        Dim dXLeftFaceP As Single
        Dim dXRightFaceP As Single
        Dim dY1 As Double
        Dim dY2 As Double
        Dim yP1 As Single
        Dim yP2 As Single
        Dim xPos As Single
        Dim yPos As Single
        Dim YLabel As String
        YLabel = ""

        ' Sorting is redone on each page so SortedIndex matches the ascending order used by the
        ' range loop in pd_PrintPage.
        cPiers.SortAscending()
        Dim myBrush As New HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, Color.White)
        Dim myRectangle As Rectangle
        For i As Integer = 1 To cPiers.NumActivePiers()
            iWhichBridge = cPiers.SortedIndex(i)
            dDeltaX = cPiers.PierWidth(iWhichBridge)
            dDeltaX = dDeltaX / 2
            dStationLoc = cPiers(iWhichBridge)
            dY1 = xdata.ElevFromStation(dStationLoc - dDeltaX)
            dY2 = xdata.ElevFromStation(dStationLoc + dDeltaX)
            ' Base of the hatched box is the lower of the two face ground elevations.
            If dY2 < dY1 Then dY1 = dY2
            dHitemp = cPiers.PierTOP(iWhichBridge)
            dXLeftFaceP = CSng((dStationLoc - dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yP1 = CSng((dY1 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            dXRightFaceP = CSng((dStationLoc + dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yP2 = CSng((dHitemp - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            'crosshatch fill
            myRectangle = New Rectangle
            myRectangle.X = CInt(dXLeftFaceP)
            myRectangle.Y = CInt(mHeight - yP2)
            myRectangle.Width = CInt(dXRightFaceP - dXLeftFaceP)
            myRectangle.Height = CInt(yP2 - yP1)
            ev.Graphics.FillRectangle(myBrush, myRectangle)
            ev.Graphics.DrawRectangle(pp, myRectangle)
            'CSU
            dXLeftFaceP = CSng((dStationLoc - 0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            dXRightFaceP = dXLeftFaceP
            dY1 = xdata.ElevFromStation(dStationLoc - 0)
            yP1 = CSng((dY1 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            dY2 = mcScour.Piers_CSU_ScourElev(1, i)
            yP2 = CSng((dY2 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ev.Graphics.DrawLine(pp, dXLeftFaceP, mHeight - yP1, dXRightFaceP, mHeight - yP2)
            'now intercept elev
            dDeltaX = 0.5
            dXLeftFaceP = CSng((dStationLoc - dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yP1 = yP2
            dXRightFaceP = CSng((dStationLoc + dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ev.Graphics.DrawLine(pp, dXLeftFaceP, mHeight - yP1, dXRightFaceP, mHeight - yP2)

            YLabel = CStr(Math.Round(mcScour.CSU_PierScour(1, i), 1)) & ", " & CStr(Math.Round(mcScour.Piers_CSU_ScourElev(1, i), 1))
            xPos = dXRightFaceP + ScourLabelOffset / 4
            yPos = mHeight - yP1 - ev.Graphics.MeasureString(YLabel, printFont).Height / 2
            ev.Graphics.DrawString(YLabel, printFont, Brushes.Black, xPos, yPos)

            YLabel = "CSU"
            xPos = dXLeftFaceP - ev.Graphics.MeasureString(YLabel, printFont).Width
            yPos = mHeight - yP1 - ev.Graphics.MeasureString(YLabel, printFont).Height / 2
            ev.Graphics.DrawString(YLabel, printFont, Brushes.Black, xPos, yPos)

            'now laursen
            dXLeftFaceP = CSng((dStationLoc - 0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            dXRightFaceP = dXLeftFaceP
            dY1 = xdata.ElevFromStation(dStationLoc - 0)
            yP1 = CSng((dY1 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            dY2 = mcScour.Piers_Laursen_ScourElev(1, i)
            yP2 = CSng((dY2 - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ev.Graphics.DrawLine(pp, dXLeftFaceP, mHeight - yP1, dXRightFaceP, mHeight - yP2)

            dXLeftFaceP = CSng((dStationLoc - dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            yP1 = yP2
            dXRightFaceP = CSng((dStationLoc + dDeltaX - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ev.Graphics.DrawLine(pp, dXLeftFaceP, mHeight - yP1, dXRightFaceP, mHeight - yP2)
            YLabel = CStr(Math.Round(mcScour.LaursenPierScour(1, i), 1)) & ", " & CStr(Math.Round(mcScour.Piers_Laursen_ScourElev(1, i), 1))
            xPos = dXRightFaceP + ScourLabelOffset / 4
            yPos = mHeight - yP1 - ev.Graphics.MeasureString(YLabel, printFont).Height / 2
            ev.Graphics.DrawString(YLabel, printFont, Brushes.Black, xPos, yPos)

            YLabel = "LAR"
            xPos = dXLeftFaceP - ev.Graphics.MeasureString(YLabel, printFont).Width
            yPos = mHeight - yP1 - ev.Graphics.MeasureString(YLabel, printFont).Height / 2
            ev.Graphics.DrawString(YLabel, printFont, Brushes.Black, xPos, yPos)
        Next
        myBrush.Dispose()
        pp.Dispose()

    End Sub
    ''' <summary>
    ''' Screen version of the margin sizing. It measures the top elevation label of each column with
    ''' the panel font through g, padded with extra zeros, to set the left and right margins. It
    ''' depends on g existing and on the y range and grid count being set, so it is only called from
    ''' PlotTheData after SetPlottingRange.
    ''' </summary>
    Public Sub FindPlotMarginsFromData()
        Dim textline As String
        Dim y As Single
        y = 0
        Dim dY As Single
        Dim dyVal As Single

        textline = ""
        dY = (mYDatMax - mYDatMin) / lNumYGridLines
        dyVal = mYDatMin + dLowValleyElev - dY

        For j As Integer = 0 To lNumYGridLines
            dyVal += dY
            textline = FormatNumber(dyVal, 2, TriState.True, TriState.False, TriState.True)
        Next
        ' Adds three characters of room. Example: a top label of "120.00" is measured as
        ' "00120.000"; the right column adds one zero before and two after.
        textline = "00" & textline & "0"
        y = g.MeasureString(textline, PicBox.Font).Width
        mXLeftMargin = y

        dyVal = mYDatMin - dY
        For j As Integer = 0 To lNumYGridLines
            dyVal += dY
            textline = FormatNumber(dyVal, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next
        textline = "0" & textline & "00"
        y = g.MeasureString(textline, PicBox.Font).Width
        mXRightMargin = y
    End Sub
    ''' <summary>
    ''' Resets all three flags, then parses each abutment text. An empty or non-numeric entry such
    ''' as "abc" leaves its flag False and its parsed value unchanged. The missing flag ends up True
    ''' unless both sides parsed, e.g. left "102.5" and right "" gives left True, right False,
    ''' missing True.
    ''' </summary>
    Public Sub CheckAbutmentScourPlotElevations()
        mIsMissingAbutPlotElev = False
        mIsLeftAbutPlotElev = False
        mIsRightAbutPlotElev = False
        If msLeftAbutPlotElev <> "" Then
            If IsNumeric(msLeftAbutPlotElev) Then
                mLeftAbutPlotElev = CDbl(msLeftAbutPlotElev)
                mIsLeftAbutPlotElev = True
            End If
        End If
        If msRightAbutPlotElev <> "" Then
            If IsNumeric(msRightAbutPlotElev) Then
                mRightAbutPlotElev = CDbl(msRightAbutPlotElev)
                mIsRightAbutPlotElev = True
            End If
        End If

        ' The empty Then branch means only the case of both sides valid leaves the missing flag
        ' False.
        If mIsLeftAbutPlotElev And mIsRightAbutPlotElev Then
        Else
            mIsMissingAbutPlotElev = True
        End If
    End Sub
    ''' <summary>
    ''' Tells the user which abutment scour marks were skipped, using the flags from the last
    ''' CheckAbutmentScourPlotElevations call, so it must run after a plot. It stays silent when
    ''' printing or when both elevations were valid. Singular or plural wording follows the count of
    ''' missing sides, e.g. only the right missing gives "Right Abutment  scour  is not plotted
    ''' because ...".
    ''' </summary>
    Public Sub DisplayMessageForMissingAbutmentElevation()
        Dim msg As String
        If mbToPrinter Then Exit Sub
        If mIsMissingAbutPlotElev = False Then Exit Sub
        Dim NumMissingAbut As Integer
        msg = ""
        If mIsLeftAbutPlotElev = False Then
            msg = "Left Abutment "
            NumMissingAbut += 1
        End If
        If mIsRightAbutPlotElev = False Then
            NumMissingAbut += 1
            ' Joins the two names with "and" only when the left name is already in the message.
            If msg <> "" Then
                msg = msg & " and Right Abutment "
            Else
                msg = msg & "Right Abutment "
            End If
        End If
        msg = msg & " scour "
        If NumMissingAbut = 1 Then
            msg = msg & " is not plotted"
        Else
            msg = msg & " are not plotted"
        End If
        msg = msg & " because Elev. value(s) have not been entered for Abutment Scour Plotting in the Bridge Cross-Section form."
        MessageBox.Show(msg)
    End Sub
End Class
