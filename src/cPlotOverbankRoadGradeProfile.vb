' Draws a road overflow profile chart, either onto the PicBox panel (PlotTheData, which calls
' PlotWSLine) or onto a landscape printed page (SendToPrinter, whose PrintPage handler calls
' PrintWSLine). The chart shows the road profile line, a station and elevation/depth grid and,
' unless mbPlotProfileOnly is set, the overflow water surface and a parameter line. Both paths
' fill the same shared fields: rounded axis ranges from SetPlottingRange, the chart corners in
' mXP(0)/mXP(10) and mYP(0)/mYP(10), the scales and mHeight. The water-surface helpers read those
' fields, so they only work after the plotting method has set them. The vertical axis is laid out
' as depth above the lowest road elevation, and chart y values count upward from the bottom and
' are flipped with mHeight - y just before drawing.
Imports System.Drawing.Printing

Public Class cPlotOverbankRoadGradeProfile
    ''' <summary>
    ''' Its Font is used for the axis labels on both paths, including the printed page.
    ''' </summary>
    Public PicBox As Panel 'the whole picture box - for trapezoid plotting
    ''' <summary>
    ''' Replaced and disposed inside pd_PrintPage; PrintWSLine reads it while that handler is still
    ''' running.
    ''' </summary>
    Dim printFont As Font
    ''' <summary>
    ''' Created from PicBox at the start of PlotTheData and disposed at its end; PlotWSLine draws
    ''' with it, so it is only usable during PlotTheData.
    ''' </summary>
    Dim g As System.Drawing.Graphics

    ''' <summary>
    ''' True prefixes the printed title with LOB-, False with ROB-; the screen chart has no title.
    ''' </summary>
    Public mLOB As Boolean

    ''' <summary>
    ''' Set as a multiple of the label height: 2.6 on the printed page, 3.6 on screen.
    ''' </summary>
    Dim mYBottomMargin As Single 'Y value of the starting point for the bottom axis
    Dim mYTopMargin As Single 'yvalue of top axis
    Dim mXLeftMargin As Single

    Dim mXRightMargin As Single

    Dim mLeftAxisShift As Single 'So lablels dont hit the vertical axis line
    Dim mRightAxisShift As Single

    Dim mTopBorderShift As Single 'so the title does not go off of page

    Dim mWidth As Single ' width of the picture
    Dim mHeight As Single 'height of the picture

    ''' <summary>
    ''' Chart corners: index 0 is the left (mXP) and bottom (mYP) edge, index 10 the right and top
    ''' edge; the other indexes are not set. Y values count upward from the bottom of the drawing
    ''' area.
    ''' </summary>
    Dim mXP() As Single
    Dim mYP() As Single

    ''' <summary>
    ''' After SetPlottingRange these hold the rounded axis range; the Y pair then holds depths above
    ''' dLowValleyElev, not elevations.
    ''' </summary>
    Dim mXDatMin As Single 'minimum X and Y values plotted
    Dim mXDatMax As Single 'maximum X and Y values plotted
    Dim mYDatMax As Single
    Dim mYDatMin As Single
    Dim mNumSegments As Integer 'number of segments assuming 2 points per segment

    ''' <summary>
    ''' A data value v maps to (v - min) * scale + mXP(0) or mYP(0); Y values are depths at that
    ''' point.
    ''' </summary>
    Dim mXTwipsPerUnit As Single 'scales plotted point to real world coordinates
    Dim mYTwipsPerUnit As Single 'scales plotted point to real world coordinates

    Dim mMannNX() As Single 'starting and ending X coord for plotting Mannings N values
    Dim mMannNY() As Single 'starting and ending Y coord for plotting Mannings N values

    Dim mMannNLabel() As String

    Dim mMannNHBarShift As Single 'horizontal shift value for printing mann Ns
    Dim mMannNVTopShift As Single 'vertical shift value (from top y point for printing mann Ns
    Dim mMannNVBottomShift As Single 'vertical shift value (from bottom Y point)

    Dim mOBShift As Single 'Y Shift for label and x axis

    Dim mfTitleStartX As Single
    Dim mfTitleStartY As Single
    Dim myaxisxleft As Single

    Public mbToPrinter As Boolean

    ''' <summary>
    ''' Supplies the station/elevation points, their extents and the water-surface segments; it must
    ''' be set before either plotting path runs.
    ''' </summary>
    Public mRoadGradeProfile As cRoadGradeProfile

    ''' <summary>
    ''' The string members are pasted into the parameter line as they are, while the two Double
    ''' members are formatted to 2 decimals; mdQOTElev is also the water-surface elevation that is
    ''' drawn.
    ''' </summary>
    Public msQOT As String
    Public mdQOTElev As Double
    Public msDesignQ As String
    Public msQBridge As String
    Public msRP As String
    Public mdOTMaxDepth As Double
    ''' <summary>
    ''' When True, the stage does not widen the Y range, and neither the parameter line nor the
    ''' water surface is drawn.
    ''' </summary>
    Public mbPlotProfileOnly As Boolean

    Dim dXPlotMin As Double
    Dim dXPlotMax As Double
    Dim lNumXGridLines As Integer
    Dim lNumXLabelDigits As Integer
    ''' <summary>
    ''' Lowest road elevation (Ymin); it is subtracted from every elevation before scaling and added
    ''' back for the left-axis labels.
    ''' </summary>
    Dim dLowValleyElev As Double
    Dim dYPlotMin As Double
    Dim dYPlotMax As Double
    Dim lNumYGridLines As Integer
    Dim lNumYLabelDigits As Integer
    Dim dDmin As Double 'minimum depth relative to 0 elevation
    Dim dDMax As Double 'maximum depth relative to 0 elevation


    ''' <summary>
    ''' Builds a landscape PrintDocument for SelectedPrinter and leaves page drawing to
    ''' pd_PrintPage. With DoPreview it shows a modal preview dialog instead of printing. Any
    ''' exception is only reported in a message box, so a failed print still returns normally.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)

        'sends the graphic to the printer
        Try
            Dim pd As New System.Drawing.Printing.PrintDocument
            pd.PrinterSettings.PrinterName = SelectedPrinter
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pd.DefaultPageSettings.Landscape = True
            If DoPreview = True Then ' preview graphic on screen
                Dim oPrintPreview As New PrintPreviewDialog
                oPrintPreview.Document = pd
                oPrintPreview.ShowDialog()
                oPrintPreview.Dispose()
                ' The preview path disposes both objects here because Exit Sub skips the disposal
                ' that follows Print.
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
    ''' Draws one page: a title block at the top, then the chart below it, repeating PlotTheData's
    ''' layout in page units. It sets every shared scale field itself, which PrintWSLine depends on
    ''' at the end. HasMorePages is left unset, so one page is printed.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As [Object], ByVal ev As PrintPageEventArgs)
        Dim VertMargin As Single = ev.MarginBounds.Top
        Dim HorMargin As Single = ev.MarginBounds.Left
        Dim entitle As Single 'Y coord of end of title
        Dim dW, dH As Single 'dW = plotter width in twips twips
        Dim AxisPen As Pen
        Dim myPen As Pen
        Dim xst, yst As Single 'staring X and Y coords
        Dim s As String 'working string
        Dim xen, yen As Single 'ending Xand Y coords
        Dim parwid As Single ' paramter lable width
        Dim yxsheight As Single 'y cross section axid label height
        Dim yxsheightf As Single
        Dim lwidth As Single
        Dim minWidth As Single

        Dim myaxisxleft As Single
        Dim myaxistweenskip As Single
        Dim lasttweenxy As Single
        Dim qlabelheight As Single
        Dim qlabel As String
        Dim myyaxis As Single
        Dim twidth As Single 'temporary width storage
        Dim lineheight As Single
        Dim twipsx As Single
        Dim twipsy As Single
        Dim plotylabel As String

        Dim strl As String
        Dim strY As String
        Dim tHeight As Single 'last row label height
        Dim strlableS As String
        Dim ystl As Single
        Dim mydh As Single
        Dim tstr As String
        Dim yaxis2y As Single
        Dim yaxis2starty As Single
        Dim mybottomskip As Single
        Dim tempstr As String
        Dim i As Integer
        Dim j As Integer
        Dim xdiameter As Single
        Dim xaxisy As Single

        Dim delY As Single
        Dim delX As Single
        Dim delD As Single
        Dim numContourLines As Integer
        Dim xstep As Single
        Dim ystep As Single
        Dim xwidth As Single
        Dim lineY As Single
        Dim numRows As Integer
        Dim strsta As String
        Dim strElev As String
        Dim ystemp As Single
        Dim ystaold As Single
        Dim yselevold As Single

        ' tMargin is the running y of the next title line, measured down from the page top. It
        ' starts halfway into the top margin and later fixes the top of the chart.
        Dim tMargin As Single = VertMargin / 2 'for printing the title and site id

        dH = 0

        myPen = New Pen(Color.Black, 1)
        AxisPen = New Pen(Color.Red, 2)
        twipsx = 0.0!
        twipsy = 0.0!
        printFont = New Font("Times New Roman", 10, FontStyle.Bold)
        strl = "ROAD GRADE OVERFLOW PROFILE"
        If mLOB = True Then
            strl = "LOB-" & strl
        Else
            strl = "ROB-" & strl
        End If
        ' The title height sets the line spacing. The width of the title plus two zeros gives the
        ' x where the site ID starts, leaving a gap after the title.
        tHeight = ev.Graphics.MeasureString(strl, printFont).Height
        lwidth = ev.Graphics.MeasureString(strl & "00", printFont).Width
        twipsx = HorMargin
        ev.Graphics.DrawString(strl, printFont, Brushes.Black, twipsx, tMargin)

        'print site id below title

        printFont.Dispose()
        printFont = New Font("Times New Roman", 9)
        strl = SiteIDString()
        twipsx = HorMargin + lwidth
        ' Moves the smaller 9-point site ID down so that its bottom lines up with the bottom of
        ' the bold title.
        tMargin = tMargin + tHeight - ev.Graphics.MeasureString(strl, printFont).Height
        ev.Graphics.DrawString(strl, printFont, Brushes.Black, twipsx, tMargin)

        'write the parameter variables below it
        tMargin = tMargin + 1.1 * tHeight
        ' In profile-only mode the parameter line and its extra 1.1 title-height step are skipped,
        ' which moves the chart top up.
        If mbPlotProfileOnly = False Then

            strl = "RP(years)=" & msRP
            strl = strl & ", Q(cfs)=" & msDesignQ
            strl = strl & ", Q-Bridge(cfs)=" & msQBridge
            strl = strl & ", Q-Overflow(cfs)=" & msQOT
            strl = strl & ", Overflow Stage(ft)=" & FormatNumber(mdQOTElev, 2)
            strl = strl & ", Maximum Overflow Depth(ft)=" & FormatNumber(mdOTMaxDepth, 2)
            twipsx = HorMargin
            ev.Graphics.DrawString(strl, printFont, Brushes.Black, twipsx, tMargin)
            tMargin = tMargin + 1.1 * tHeight

        End If

        ReDim mXP(10)
        ReDim mYP(10)

        'find the min and max X values
        SetPlottingRange(mRoadGradeProfile.Xmin, mRoadGradeProfile.Xmax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        ' The X axis uses the rounded range from SetPlottingRange, not the raw station extents.
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax

        'find the min and max y values in the cross section and the BFPs
        mYDatMin = mRoadGradeProfile.Ymin
        mYDatMax = mRoadGradeProfile.Ymax
        ' Widens the raw elevation range so the overflow stage stays on the chart, with 0.1 ft of
        ' room below or 1.0 ft above. Example: a road from 100 to 104 with stage 105 gives 100 to
        ' 106.
        If mbPlotProfileOnly = False Then
            If mdQOTElev < mYDatMin Then mYDatMin = mdQOTElev - 0.1
            If mdQOTElev > mYDatMax Then mYDatMax = mdQOTElev + 1.0
        End If

        ' Converts to depth above the lowest road point. dDmin is 0 unless the stage is below the
        ' road, where it turns negative: stage 99 on a road starting at 100 gives -1.1. Tiny
        ' rounding residues are forced to exactly 0. In the 100..106 example the depth range is
        ' 0..6.
        dDmin = mYDatMin - mRoadGradeProfile.Ymin
        If Math.Abs(dDmin) < 0.0001 Then dDmin = 0.0
        dDMax = dDmin + (mYDatMax - mYDatMin)

        'make sure we plot something if the roadway is horizontal
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        ' From here on mYDatMin and mYDatMax hold depths; adding dLowValleyElev turns them back
        ' into elevations.
        dLowValleyElev = mRoadGradeProfile.Ymin

        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax

        'find the width of the max y axis label
        strY = ""
        lineheight = 0.0!
        ' Only the last label survives the loop, the top gridline as an elevation with 2 decimals.
        ' Its width, padded with three zeros, becomes the left margin.
        delY = (mYDatMax - mYDatMin) / lNumYGridLines
        lineY = mYDatMin + dLowValleyElev - delY
        For i = 0 To lNumYGridLines
            lineY = lineY + delY
            strY = FormatNumber(lineY, 2, TriState.True, TriState.False, TriState.True)
        Next
        strY = "00" & strY & "0"
        lineheight = ev.Graphics.MeasureString(strY, PicBox.Font).Width
        mXLeftMargin = lineheight


        'find the max x label
        lineY = mYDatMin - delY
        ' Same measurement for the right-hand depth labels, which use lNumYLabelDigits decimals.
        For i = 0 To lNumYGridLines
            lineY = lineY + delY
            strY = FormatNumber(lineY, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next
        strY = "0" & strY & "00"
        lineheight = ev.Graphics.MeasureString(strY, PicBox.Font).Width
        mXRightMargin = lineheight

        ' Chart y values count up from the page bottom; mHeight flips them into page coordinates
        ' when drawing.
        mHeight = ev.PageBounds.Height
        yxsheight = ev.Graphics.MeasureString("Q", printFont).Height
        mYBottomMargin = 2.6! * yxsheight

        mYTopMargin = 2.5! * yxsheight

        'draw bottom y axis line
        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        ' The chart bottom sits 2.6 label heights above the page's bottom margin line, which
        ' leaves room for the station labels above the axis title.
        mYP(0) = ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin


        ' The chart top sits 2.5 label heights below the end of the title block (tMargin).
        mYP(10) = ev.PageBounds.Height - tMargin - mYTopMargin


        'find the xtwipsperunit
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        xst = 0.0!
        yst = 0.0!
        xen = 0.0!
        yen = 0.0!
        ' The loop joins point i to point i + 1 for i from 1 to NumDataPoints - 2, so the last
        ' point joined is NumDataPoints - 1. The indexing of GetPointX and GetPointY belongs to
        ' cRoadGradeProfile.
        mNumSegments = mRoadGradeProfile.NumDataPoints - 1

        'draw the road profile
        For i = 1 To mNumSegments - 1
            ' Elevations are shifted by dLowValleyElev into depths before scaling. They are drawn
            ' at mHeight - y because page y grows downward.
            xst = (mRoadGradeProfile.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yst = (mRoadGradeProfile.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xen = (mRoadGradeProfile.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yen = (mRoadGradeProfile.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(AxisPen, xst, mHeight - yst, xen, mHeight - yen)
        Next i

        'draw the vertical gridlines for the cross section
        xst = 0.0!
        yst = 0.0!
        ' lNumXGridLines + 1 station labels are placed at equal steps from the left edge, each
        ' centred on its gridline and half a digit height below the axis.
        xstep = (mXP(10) - mXP(0)) / lNumXGridLines
        delX = (mXDatMax - mXDatMin) / lNumXGridLines
        xst = mXP(0) - xstep
        yxsheightf = ev.Graphics.MeasureString("0", PicBox.Font).Height
        yst = mYP(0) - 0.5 * ev.Graphics.MeasureString("0", PicBox.Font).Height
        lineY = mXDatMin - delX
        For i = 0 To lNumXGridLines
            xst = xst + xstep
            lineY = lineY + delX
            strlableS = FormatNumber(lineY, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            xen = xst - ev.Graphics.MeasureString(strlableS, PicBox.Font).Width / 2.0!
            yen = mHeight - yst
            ev.Graphics.DrawString(strlableS, PicBox.Font, System.Drawing.Brushes.Black, xen, yen)
        Next

        ' The vertical gridlines start just below the axis and run to the chart top. After the
        ' loop xst stands at the right edge, so the extra call redraws that last line.
        xst = mXP(0) - xstep
        yst = mYP(0) - 0.5 * yxsheightf + 0.1 * yxsheightf
        For i = 0 To lNumXGridLines
            xst = xst + xstep
            ev.Graphics.DrawLine(myPen, xst, mHeight - yst, xst, mHeight - mYP(10))
        Next
        'last line at the end of the axis
        ev.Graphics.DrawLine(myPen, xst, mHeight - yst, xst, mHeight - mYP(10))


        'draw the Y gridlines and elevation labels
        xstep = (mYP(10) - mYP(0)) / lNumYGridLines
        ' xstep is reused from here as the vertical step between horizontal gridlines, and the
        ' grid-line loop below relies on it. Left labels show elevation (depth plus
        ' dLowValleyElev, 2 decimals), set one digit width left of the axis and centred vertically
        ' on each line.
        delY = (mYDatMax - mYDatMin) / lNumYGridLines
        yst = mYP(0) - xstep
        lineY = mYDatMin + dLowValleyElev - delY
        lineheight = ev.Graphics.MeasureString("0", PicBox.Font).Width
        xst = mXP(0)
        For i = 0 To lNumYGridLines
            lineY = lineY + delY
            strY = FormatNumber(lineY, 2, TriState.True, TriState.False, TriState.True)
            yst = yst + xstep
            xen = xst - ev.Graphics.MeasureString(strY, PicBox.Font).Width - lineheight
            yxsheightf = ev.Graphics.MeasureString(strY, PicBox.Font).Height
            yen = mHeight - (yst + yxsheightf / 2.0!)
            ev.Graphics.DrawString(strY, PicBox.Font, System.Drawing.Brushes.Black, xen, yen)
        Next
        ' Right labels show the same lines as depth with lNumYLabelDigits decimals, one digit
        ' width right of the axis. Example: for depths 0..6 above a low road at 100, the bottom
        ' line reads 100.00 on the left and 0 on the right.
        yst = mYP(0) - xstep
        xst = mXP(10) + ev.Graphics.MeasureString("0", PicBox.Font).Width
        lineY = mYDatMin - delY
        For i = 0 To lNumYGridLines
            lineY = lineY + delY
            strY = FormatNumber(lineY, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            yst = yst + xstep
            xen = xst
            yen = mHeight - (yst + ev.Graphics.MeasureString(strY, PicBox.Font).Height / 2.0!)
            ev.Graphics.DrawString(strY, PicBox.Font, System.Drawing.Brushes.Black, xen, yen)
        Next

        'draw the horizontal grid lines
        lineheight = ev.Graphics.MeasureString("0", PicBox.Font).Width
        ' The horizontal lines overshoot both axes by 0.8 of a digit width, so they work as tick
        ' marks.
        xst = mXP(0) - 0.8 * lineheight
        xen = mXP(10) + 0.8 * lineheight
        yst = mYP(0) - xstep
        For i = 0 To lNumYGridLines
            yst = yst + xstep
            ev.Graphics.DrawLine(myPen, xst, mHeight - yst, xen, mHeight - yst)
        Next

        'draw the horizontal axis label
        yxsheightf = ev.Graphics.MeasureString("S", printFont).Width
        ' The axis title is centred under the chart, one S-width below the page's bottom margin
        ' line. Its y is computed bottom-up and then flipped.
        strl = "Station (ft)"
        twipsx = (mXP(10) + mXP(0)) / 2.0! - ev.Graphics.MeasureString(strl, printFont).Width / 2.0!
        twipsy = ev.PageBounds.Height - ev.MarginBounds.Bottom + 1.0 * yxsheightf

        xst = twipsx
        yst = mHeight - twipsy
        ev.Graphics.DrawString(strl, printFont, System.Drawing.Brushes.Blue, xst, yst)

        'draw the vertical axis label under the y axis
        strl = "Elevation (ft)"
        ' The Elevation and Depth titles sit two text heights above the chart top, at the left and
        ' right page margins, over their label columns.
        twipsx = ev.MarginBounds.Left
        twipsy = mYP(10) + 2.0 * ev.Graphics.MeasureString(strl, printFont).Height
        xst = twipsx
        yst = mHeight - twipsy
        ev.Graphics.DrawString(strl, printFont, System.Drawing.Brushes.Blue, xst, yst)

        'write the Depth (ft) label also
        strl = "Depth (ft)"
        twipsx = ev.MarginBounds.Right - ev.Graphics.MeasureString(strl, printFont).Width
        yxsheightf = ev.Graphics.MeasureString(strl, printFont).Height
        twipsy = mYP(10) + 2.0 * yxsheightf
        xst = twipsx
        yst = mHeight - twipsy
        ev.Graphics.DrawString(strl, printFont, System.Drawing.Brushes.Blue, xst, yst)

        ' PrintWSLine must run here, while printFont is still the 9-point font and before it is
        ' disposed below.
        If mbPlotProfileOnly = False Then
            PrintWSLine(ev)
        End If

        myPen.Dispose()
        AxisPen.Dispose()
        printFont.Dispose()
    End Sub
    ''' <summary>
    ''' Asks the road profile for the water-surface segments at mdQOTElev and draws them in blue
    ''' with the chart's scaling. It reads the scales, mHeight and printFont set by pd_PrintPage, so
    ''' it is only meaningful when called from that handler.
    ''' </summary>
    Public Sub PrintWSLine(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        'plots the Water surface Line intersection with cross section
        Dim myPen As Pen
        Dim myLinePen As Pen
        Dim i As Integer
        Dim x1 As Single
        Dim x2 As Single
        Dim xmid As Single
        Dim y1 As Single
        Dim y2 As Single
        Dim xst As Single
        Dim yen As Single
        Dim s As String

        myPen = New Pen(Color.Red, 1.5)
        myLinePen = New Pen(Color.Blue, 2)
        s = ""

        ' GetWSPlotLines fills wsl from its WSElev. Each line i gives station and elevation pairs
        ' through GetLinePoint(i, 1..4), as x1, y1, x2, y2.
        Dim wsl As New cWSLine
        wsl.WSElev = mdQOTElev
        mRoadGradeProfile.GetWSPlotLines(wsl)

        For i = 1 To wsl.NumberOfLines
            x1 = (wsl.GetLinePoint(i, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)

            y1 = (wsl.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            x2 = (wsl.GetLinePoint(i, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2 = (wsl.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(myLinePen, x1, mHeight - y1, x2, mHeight - y2)
        Next i

        ' When there are segments, the stage label is centred over the midpoint station of the
        ' first one, 1.2 text heights above its starting y.
        If wsl.NumberOfLines > 0 Then
            'just write the stage next to the first line segment

            i = 1
            s = "Overflow Stage (Bridge Stage + h*)"
            x1 = ((wsl.GetLinePoint(i, 1) + wsl.GetLinePoint(i, 3)) / 2.0 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1 = (wsl.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xst = x1 - ev.Graphics.MeasureString(s, printFont).Width / 2.0!
            yen = mHeight - y1 - 1.2 * ev.Graphics.MeasureString(s, printFont).Height
            ev.Graphics.DrawString(s, printFont, System.Drawing.Brushes.Black, xst, yen)

        Else

            'draw an elevation line along the cross section and note the intersection with the road profile
            x1 = mXP(0)
            y1 = (mdQOTElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x2 = mXP(10)
            y2 = (mdQOTElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(myLinePen, x1, mHeight - y1, x2, mHeight - y2)
            s = "Stage at Road Profile (Bridge Stage + h*)"
            xst = (mXP(0) + mXP(10)) / 2.0! - ev.Graphics.MeasureString(s, printFont).Width / 2.0!
            yen = mHeight - y1 - 1.1 * ev.Graphics.MeasureString(s, printFont).Height
            ev.Graphics.DrawString(s, printFont, System.Drawing.Brushes.Black, xst, yen)
        End If

    End Sub

    ''' <summary>
    ''' Draws the chart onto PicBox using its Font and size. It uses the same range, scaling and
    ''' grid steps as pd_PrintPage, but with margins in panel pixels and no title block. Drawing
    ''' goes straight to a Graphics from CreateGraphics, so the panel does not keep the image when
    ''' it repaints.
    ''' </summary>
    Public Sub PlotTheData()
        g = PicBox.CreateGraphics
        Dim AxisPen As New Pen(Color.Black, 1)
        Dim myPen As New Pen(Color.Red, 2)
        Dim newpen As New Pen(Color.LawnGreen, 2)

        ' New arrays are made on each call; only indexes 0 and 10 are used.
        mXP = New Single(10) {}
        mYP = New Single(10) {}

        'find the min and max X values
        SetPlottingRange(mRoadGradeProfile.Xmin, mRoadGradeProfile.Xmax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax

        'find the min and max y values in the cross section and the BFPs
        mYDatMin = mRoadGradeProfile.Ymin
        mYDatMax = mRoadGradeProfile.Ymax
        ' Same stage-driven widening and depth conversion as pd_PrintPage, so the screen and the
        ' paper show the same axes.
        If mbPlotProfileOnly = False Then
            If mdQOTElev < mYDatMin Then mYDatMin = mdQOTElev - 0.1
            If mdQOTElev > mYDatMax Then mYDatMax = mdQOTElev + 1.0
        End If

        dDmin = mYDatMin - mRoadGradeProfile.Ymin
        If Math.Abs(dDmin) < 0.0001 Then dDmin = 0.0
        dDMax = dDmin + (mYDatMax - mYDatMin)

        'make sure we plot something if the roadway is horizontal
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        dLowValleyElev = mRoadGradeProfile.Ymin


        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax


        ' Panel size in pixels; mHeight flips the bottom-up chart coordinates.
        mWidth = PicBox.Width
        mHeight = PicBox.Height

        Dim xst As Single
        Dim yst As Single
        Dim xen As Single
        Dim yen As Single
        Dim nowpoint As Single
        Dim dmyaxis As Single
        Dim lineheight As Single
        Dim strl As String
        Dim mydh As Single
        Dim mydw As Single
        Dim s As String
        Dim strlable As String
        Dim parwid As Single
        Dim ystart As Single
        Dim strY As String
        Dim tstr As String
        Dim strsta As String
        Dim mypb As Single
        Dim yaxis2y As Single
        Dim yaxis2starty As Single
        Dim mxxsheight As Single
        Dim strlableS As String
        Dim xb(4) As Single
        Dim xvalue As Single
        Dim nx As Integer
        Dim igc As Integer
        Dim ys(20) As Single
        Dim y1 As Single
        Dim mybottomskip As Single
        Dim tempstr As String
        Dim ta As String
        Dim lLowerYAxisLine As Single
        Dim idig As Integer
        Dim i As Integer
        Dim j As Integer
        Dim iyc As Integer
        Dim wsindex As Integer
        Dim myycrosssectionbottom As Single
        Dim ny As Integer
        Dim yc(550) As Single
        Dim xdiameter As Single 'width used for drawing test pit diameter
        Dim xaxisy As Single 'point at which the starting X axis is drawn - for sampling
        Dim currentFont As Font
        Dim currentFontSize As Integer
        Dim sLandUseString As String
        Dim sSoilString As String
        Dim sAssumedFillString As String
        Dim sInSituString As String
        Dim iNumLayersBelow As Integer
        Dim iLayerCount As Integer
        Dim xWidth As Single
        Dim iDataPoint As Integer
        Dim Label1 As String
        Dim Label2 As String
        Dim iLabelLength As Integer
        Dim tHeight As Single
        Dim fmtDate As String
        Dim delY As Single
        Dim delX As Single
        Dim delD As Single
        Dim numContourLines As Integer
        Dim xstep As Single
        Dim ystep As Single
        Dim lineY As Single
        Dim numRows As Integer
        Dim ystemp As Single
        Dim ystaold As Single
        Dim yselevold As Single
        Dim strElev As String
        Dim strTemp As String

        ' find the left margin from the Y axis
        strY = ""
        lineheight = 0.0!
        ' The left margin is the padded width of the topmost elevation label, the only one the
        ' loop leaves in strY.
        delY = (mYDatMax - mYDatMin) / lNumYGridLines
        lineY = mYDatMin + dLowValleyElev - delY
        For i = 0 To lNumYGridLines
            lineY = lineY + delY
            strY = FormatNumber(lineY, 2, TriState.True, TriState.False, TriState.True)
        Next
        strY = "00" & strY & "0"
        lineheight = g.MeasureString(strY, PicBox.Font).Width
        mXLeftMargin = lineheight

        'find the width of the max y axis label
        lineY = mYDatMin - delY
        For i = 0 To lNumYGridLines
            lineY = lineY + delY
            strY = FormatNumber(lineY, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next
        strY = "0" & strY & "00"
        lineheight = g.MeasureString(strY, PicBox.Font).Width
        mXRightMargin = lineheight

        mydh = g.MeasureString("Q", PicBox.Font).Height
        ' Margins are set in label heights: 3.6 below for the station labels and axis title, and 3
        ' above for the Elevation/Depth titles and the parameter line.
        mYBottomMargin = 3.6 * mydh
        mYTopMargin = 3 * mydh

        'draw bottom y axis line
        mXP(0) = mXLeftMargin
        ' Unlike the printed page, the chart edges are measured from the panel edges, with y
        ' counted up from the panel bottom.
        mXP(10) = mWidth - mXRightMargin
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin


        'find the xtwipsperunit
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        xst = 0.0!
        yst = 0.0!
        xen = 0.0!
        yen = 0.0!
        ' Same point-joining loop and depth scaling as the printed page.
        mNumSegments = mRoadGradeProfile.NumDataPoints - 1

        'draw the road profile
        For i = 1 To mNumSegments - 1
            xst = (mRoadGradeProfile.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yst = (mRoadGradeProfile.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xen = (mRoadGradeProfile.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yen = (mRoadGradeProfile.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(myPen, xst, mHeight - yst, xen, mHeight - yen)
        Next i

        'draw the vertical gridlines for the cross section
        xst = 0.0!
        yst = 0.0!
        xstep = (mXP(10) - mXP(0)) / lNumXGridLines
        delX = (mXDatMax - mXDatMin) / lNumXGridLines
        xst = mXP(0) - xstep
        mydh = g.MeasureString("0", PicBox.Font).Height
        yst = mYP(0) - 0.5 * g.MeasureString("0", PicBox.Font).Height
        lineY = mXDatMin - delX
        For i = 0 To lNumXGridLines
            xst = xst + xstep
            lineY = lineY + delX
            strlableS = FormatNumber(lineY, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            xen = xst - g.MeasureString(strlableS, PicBox.Font).Width / 2.0!
            yen = mHeight - yst
            g.DrawString(strlableS, PicBox.Font, System.Drawing.Brushes.Black, xen, yen)
        Next

        xst = mXP(0) - xstep
        yst = mYP(0) - 0.5 * mydh + 0.1 * mydh
        For i = 0 To lNumXGridLines
            xst = xst + xstep
            g.DrawLine(AxisPen, xst, mHeight - yst, xst, mHeight - mYP(10))
        Next
        'last line at the end of the axis
        g.DrawLine(AxisPen, xst, mHeight - yst, xst, mHeight - mYP(10))


        'draw the Y gridlines and elevation labels
        xstep = (mYP(10) - mYP(0)) / lNumYGridLines
        delY = (mYDatMax - mYDatMin) / lNumYGridLines
        yst = mYP(0) - xstep
        lineY = mYDatMin + dLowValleyElev - delY
        lineheight = g.MeasureString("0", PicBox.Font).Width
        xst = mXP(0)
        For i = 0 To lNumYGridLines
            lineY = lineY + delY
            strY = FormatNumber(lineY, 2, TriState.True, TriState.False, TriState.True)
            yst = yst + xstep
            xen = xst - g.MeasureString(strY, PicBox.Font).Width - lineheight
            mydh = g.MeasureString(strY, PicBox.Font).Height
            yen = mHeight - (yst + mydh / 2.0!)
            g.DrawString(strY, PicBox.Font, System.Drawing.Brushes.Black, xen, yen)
        Next
        yst = mYP(0) - xstep
        xst = mXP(10) + g.MeasureString("0", PicBox.Font).Width
        lineY = mYDatMin - delY
        For i = 0 To lNumYGridLines
            lineY = lineY + delY
            strY = FormatNumber(lineY, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            yst = yst + xstep
            xen = xst
            yen = mHeight - (yst + g.MeasureString(strY, PicBox.Font).Height / 2.0!)
            g.DrawString(strY, PicBox.Font, System.Drawing.Brushes.Black, xen, yen)
        Next

        'draw the horizontal grid lines
        lineheight = g.MeasureString("0", PicBox.Font).Width
        xst = mXP(0) - 0.8 * lineheight
        xen = mXP(10) + 0.8 * lineheight
        yst = mYP(0) - xstep
        For i = 0 To lNumYGridLines
            yst = yst + xstep
            g.DrawLine(AxisPen, xst, mHeight - yst, xen, mHeight - yst)
        Next

        'draw the horizontal axis label
        mydh = g.MeasureString("S", PicBox.Font).Width
        strl = "Station (ft)"
        xst = (mXP(10) + mXP(0)) / 2.0! - g.MeasureString(strl, PicBox.Font).Width / 2.0!
        ' The station title sits two S-widths above the panel bottom.
        yst = 2.0 * mydh
        xen = xst
        yen = mHeight - yst
        g.DrawString(strl, PicBox.Font, System.Drawing.Brushes.Blue, xen, yen)

        'draw the vertical axis label under the y axis
        strl = "Elevation (ft)"
        xst = g.MeasureString("00", PicBox.Font).Width
        yst = mYP(10) + 2.0 * g.MeasureString(strl, PicBox.Font).Height
        xen = xst
        yen = mHeight - yst
        g.DrawString(strl, PicBox.Font, System.Drawing.Brushes.Blue, xen, yen)

        'write the parameter variables next to the elevation label
        If mbPlotProfileOnly = False Then

            ' The parameter line shares the Elevation title's baseline and starts one character
            ' after that title.
            tstr = "RP(years)=" & msRP
            tstr = tstr & ", Q(cfs)=" & msDesignQ
            tstr = tstr & ", Q-Bridge(cfs)=" & msQBridge
            tstr = tstr & ", Q-Overflow(cfs)=" & msQOT
            tstr = tstr & ", Overflow Stage(ft)=" & FormatNumber(mdQOTElev, 2)
            tstr = tstr & ", Maximum Overflow Depth(ft)=" & FormatNumber(mdOTMaxDepth, 2)
            ' xst still holds the Elevation title's x here, so the offset is that title's width
            ' plus one zero.
            xst = xst + g.MeasureString(strl & "0", PicBox.Font).Width
            g.DrawString(tstr, PicBox.Font, System.Drawing.Brushes.Black, xst, yen)

        End If


        'write the Depth (ft) label also
        strl = "Depth (ft)"
        ' The Depth title is right-aligned two digit widths in from the panel edge.
        xst = mWidth - g.MeasureString(strl, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width

        mydh = g.MeasureString(strl, PicBox.Font).Height
        yst = mYP(10) + 2.0 * mydh
        xen = xst
        yen = mHeight - yst
        g.DrawString(strl, PicBox.Font, System.Drawing.Brushes.Blue, xen, yen)
        ' PlotWSLine draws with g, so it must run before g is disposed on the next line.
        If mbPlotProfileOnly = False Then
            PlotWSLine()
        End If

        g.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the water surface on screen with g and PicBox.Font. It must be called from within
    ''' PlotTheData, while g is live and the scale fields and mHeight are set.
    ''' </summary>
    Public Sub PlotWSLine()
        'plots the Water surface Line intersection with the road profile
        Dim myPen As Pen
        Dim myLinePen As Pen
        Dim i As Integer
        Dim x1 As Single
        Dim x2 As Single
        Dim xmid As Single
        Dim y1 As Single
        Dim y2 As Single
        Dim xst As Single
        Dim yen As Single
        Dim s As String

        myPen = New Pen(Color.Red, 1.5)
        myLinePen = New Pen(Color.Blue, 2)
        s = ""

        Dim wsl As New cWSLine
        wsl.WSElev = mdQOTElev
        ' Fills wsl with the segments for mdQOTElev, read back through GetLinePoint as x1, y1, x2,
        ' y2 in stations and elevations.
        mRoadGradeProfile.GetWSPlotLines(wsl)

        For i = 1 To wsl.NumberOfLines
            x1 = (wsl.GetLinePoint(i, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)

            y1 = (wsl.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

            x2 = (wsl.GetLinePoint(i, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y2 = (wsl.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(myLinePen, x1, mHeight - y1, x2, mHeight - y2)
        Next i

        ' The stage label is centred over the first segment's midpoint station, 1.2 text heights
        ' above its starting y.
        If wsl.NumberOfLines > 0 Then
            'just write the stage next to the first line segment

            i = 1
            s = "Overflow Stage (Bridge Stage + h*)"
            x1 = ((wsl.GetLinePoint(i, 1) + wsl.GetLinePoint(i, 3)) / 2.0 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            y1 = (wsl.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xst = x1 - g.MeasureString(s, PicBox.Font).Width / 2.0!
            yen = mHeight - y1 - 1.2 * g.MeasureString(s, PicBox.Font).Height
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, xst, yen)

        Else

            'draw an elevation line along the cross section and note the intersection with the road profile
            x1 = mXP(0)
            ' When there are no segments, a horizontal stage line spans the chart from mXP(0) to
            ' mXP(10) and is labelled at its centre.
            y1 = (mdQOTElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            x2 = mXP(10)
            y2 = (mdQOTElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(myLinePen, x1, mHeight - y1, x2, mHeight - y2)
            s = "Stage at Road Profile (Bridge Stage + h*)"
            xst = (mXP(0) + mXP(10)) / 2.0! - g.MeasureString(s, PicBox.Font).Width / 2.0!
            yen = mHeight - y1 - 1.1 * g.MeasureString(s, PicBox.Font).Height
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, xst, yen)
        End If

    End Sub

End Class
