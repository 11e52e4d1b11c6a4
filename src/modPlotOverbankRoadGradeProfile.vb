' Draws a road grade overflow profile, either on the panel PicBox or on a landscape printed page,
' from the points, extents and water-surface lines supplied by mRoadGradeProfile. The caller fills
' the public fields first. PlotTheData or SendToPrinter then gets rounded ranges from
' modTools.SetPlottingRange and stores the plot rectangle and scale factors in module fields. It
' draws the profile, grid, labels and captions, and calls PlotWSLine or PrintWSLine last, which
' read those same fields. Vertical positions are measured upward, in depth above the lowest
' profile elevation, and drawn at mHeight minus y; the left axis shows elevations and the right
' axis depths on the same gridlines.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Module modPlotOverbankRoadGradeProfile
	
    ''' <summary>
    ''' Panel whose size sets the on-screen layout and whose font is used for tick labels, both on
    ''' screen and on the printed page.
    ''' </summary>
    Public PicBox As Panel
	
	
    ''' <summary>
    ''' Font for the printed header and captions; pd_PrintPage recreates it and PrintWSLine also
    ''' reads it, so it must still be alive when PrintWSLine runs.
    ''' </summary>
    Private printFont As Font
	
    ''' <summary>
    ''' Graphics of PicBox created by PlotTheData and disposed at its end; PlotWSLine draws on it,
    ''' so it works only while PlotTheData's Graphics is alive.
    ''' </summary>
    Private g As Graphics


    ''' <summary>
    ''' Selects the LOB- or ROB- prefix of the printed title.
    ''' </summary>
    Public mLOB As Boolean
	
    Dim mYBottomMargin As Single
    Dim mYTopMargin As Single
	
    Dim mXLeftMargin As Single
    Dim mXRightMargin As Single
    Dim mLeftAxisShift As Single
    Dim mRightAxisShift As Single
	
    Dim mTopBorderShift As Single
    Dim mWidth As Single
    Dim mHeight As Single
	
    ''' <summary>
    ''' Only elements 0 and 10 are used: the left and right x of the plot area, and its bottom and
    ''' top y measured upward from the bottom reference.
    ''' </summary>
    Dim mXP() As Single, mYP() As Single
	
    ''' <summary>
    ''' Station range of the plot after SetPlottingRange has rounded it to gridline values.
    ''' </summary>
    Dim mXDatMin As Single
    Dim mXDatMax As Single
    ''' <summary>
    ''' After layout these hold the rounded depth range relative to dLowValleyElev, not elevations.
    ''' </summary>
    Dim mYDatMax As Single
    Dim mYDatMin As Single
	
	
    Dim mNumSegments As Integer
	
    ''' <summary>
    ''' Drawing units per station foot and per foot of depth; a value v maps to (v - min) * factor +
    ''' mXP(0) or mYP(0).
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
	
    Dim mfTitleStartX As Single
    Dim mfTitleStartY As Single
    Dim myaxisxleft As Single
    Public mbToPrinter As Boolean
    ''' <summary>
    ''' Supplies the profile points, extents, skew angle and water-surface lines that are plotted.
    ''' </summary>
    Public mRoadGradeProfile As cRoadGradeProfile
	
    ''' <summary>
    ''' The strings are shown as text only; mdQOTElev is the overflow stage that also widens the
    ''' vertical range and places the water-surface line.
    ''' </summary>
    Public msQOT As String
    Public mdQOTElev As Double
    Public msDesignQ As String
    Public msQBridge As String
    Public msRP As String
    Public mdOTMaxDepth As Double
    ''' <summary>
    ''' When True, the info line, the range widening for mdQOTElev and the water-surface line are
    ''' all left out.
    ''' </summary>
    Public mbPlotProfileOnly As Boolean
	
    ''' <summary>
    ''' Ranges, gridline counts and label digit counts returned by modTools.SetPlottingRange for
    ''' station and for depth.
    ''' </summary>
    Private dXPlotMin As Double
    Private dXPlotMax As Double
    Private lNumXGridLines As Integer
    Private lNumXLabelDigits As Integer
    ''' <summary>
    ''' Lowest profile elevation; subtracted from every elevation so the vertical axis runs in depth
    ''' above it.
    ''' </summary>
    Private dLowValleyElev As Double
    Private dYPlotMin As Double
    Private dYPlotMax As Double
    Private lNumYGridLines As Integer
    Private lNumYLabelDigits As Integer
    ''' <summary>
    ''' Depth range handed to SetPlottingRange; dDmin is negative only when the overflow stage lies
    ''' below the profile minimum.
    ''' </summary>
    Private dDmin As Double
    Private dDMax As Double
	
    ''' <summary>
    ''' Builds a landscape PrintDocument for SelectedPrinter whose page is drawn by pd_PrintPage,
    ''' then shows it in a preview dialog or prints it; any exception is reported in a message box
    ''' instead of being raised.
    ''' </summary>
    Sub SendToPrinter(ByVal DoPreview As Boolean)
		

		
        Try
            Dim pr As New System.Drawing.Printing.PrintDocument
			
            pr.PrinterSettings.PrinterName = SelectedPrinter
            AddHandler pr.PrintPage, New PrintPageEventHandler(AddressOf pd_PrintPage)

            pr.DefaultPageSettings.Landscape = True

            If DoPreview = True Then
                Dim prvw As New PrintPreviewDialog
                prvw.Document = pr
                prvw.ShowDialog()
                prvw.Dispose()
            Else
                pr.Print()
            End If
            ' Disposed after either branch; ShowDialog is modal, so the preview is closed by then.
            pr.Dispose()


        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Renders one printed page: header text at the top, then the same range, profile, grid and
    ''' label steps as PlotTheData, positioned within the page margins and measured with
    ''' ev.Graphics. It sets the layout fields that PrintWSLine reads and calls it before disposing
    ''' printFont.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object,
   ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim aline As Single
        Dim topmargin As Single
        Dim leftmargin As Single

        Dim YPos As Single
        Dim XPos As Single
        Dim NewLine As Single

        Dim xleftaxis As Single
        Dim yaxisydown As Single
        Dim xrightaxis As Single
        Dim hGridShift As Single
        Dim vGridShift As Single
        Dim YLabelStart As Single
        Dim YStop As Single

        Dim penBlack As Pen
        Dim penRed As Pen
        Dim sLabel As String

        Dim sngWidth As Single
        Dim sngHeight As Single


        Dim sOutstr As String

        Dim i As Integer
        Dim j As Integer
        Dim xGridShift As Single
        Dim yGridShift As Single

        Dim x As Single

        Dim y As Single
        Dim YCoord As Single
        Dim xEnd As Single
        Dim YEnd As Single
        Dim yGrid As Single
        Dim xGrid As Single
        Dim sTmpString As String
		
		

        topmargin = ev.MarginBounds.Top
        leftmargin = ev.MarginBounds.Left
        ''''circle radius
        Dim R As Single
        ' R serves as the running y of the header text: it starts half the top margin down, is
        ' advanced after each header row, and finally bounds the top of the plot area.
        R = topmargin / 2
        'Set Pen color
        NewLine = 0

        penBlack = New Pen(Color.Black, 1)
        penRed = New Pen(Color.Red, 2)

        sngWidth = 0
        sngHeight = 0


		
        printFont = New Font("Times New Roman", 10, FontStyle.Bold)


        sOutstr = "ROAD GRADE OVERFLOW PROFILE"
        If mLOB = True Then
            sOutstr = "LOB-" & sOutstr
        Else
            sOutstr = "ROB-" & sOutstr
        End If
		

        sngHeight = ev.Graphics.MeasureString(sOutstr, printFont).Height
        ' Title width plus two digits, used as the x offset of the site ID so the two strings do
        ' not touch.
        sngWidth = ev.Graphics.MeasureString(sOutstr & "00", printFont).Width
		
			
        NewLine = leftmargin
        ev.Graphics.DrawString(sOutstr, printFont, Brushes.Black, NewLine, R)

        ' The bold title font is replaced by a 9-point font that serves the rest of the page and
        ' PrintWSLine.
        printFont.Dispose()
        printFont = New Font("Times New Roman", 9)

        sOutstr = SiteIDString()
        NewLine = leftmargin + sngWidth
        ' Moves R down by the height difference of the two fonts so the smaller site-ID text
        ' shares the title's bottom edge.
        R = R + sngHeight - ev.Graphics.MeasureString(sOutstr, printFont).Height
        ev.Graphics.DrawString(sOutstr, printFont, Brushes.Black, NewLine, R)
        R = R + 1.1 * sngHeight
        If Not mbPlotProfileOnly Then
            sOutstr = "RP = " & msRP
            sOutstr = sOutstr & ", Q = " & msDesignQ
            sOutstr = sOutstr & ", Q-Bridge = " & msQBridge
            sOutstr = sOutstr & ", Q-Overflow = " & msQOT
            sOutstr = sOutstr & ", Overflow Stage = " & FormatNumber(mdQOTElev, 2)
            sOutstr = sOutstr & ", Maximum Overflow Depth = " & FormatNumber(mdOTMaxDepth, 2)
            NewLine = leftmargin
            ev.Graphics.DrawString(sOutstr, printFont, Brushes.Black, NewLine, R)
            R = R + 1.1 * sngHeight
        End If

        ReDim mXP(10)
        ReDim mYP(10)

        ' The rounded station extremes, not the raw profile extremes, become the x data limits.
        modTools.SetPlottingRange(mRoadGradeProfile.Xmin, mRoadGradeProfile.Xmax, _
                                   dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax

        mYDatMin = mRoadGradeProfile.Ymin
        mYDatMax = mRoadGradeProfile.Ymax

        If Not mbPlotProfileOnly Then
            ' Widens the range so the overflow stage fits, putting it 0.1 ft below the minimum or
            ' 1 ft above the maximum.
            If mdQOTElev < mYDatMin Then mYDatMin = CSng(mdQOTElev - 0.1)
            If mdQOTElev > mYDatMax Then mYDatMax = CSng(mdQOTElev + 1)
        End If

        ' Converts to depth above the profile minimum. Example: Ymin 100, Ymax 105 and stage 106
        ' give mYDatMax 107, dDmin 0, dDMax 7; a stage of 99.5 gives mYDatMin 99.4, dDmin -0.6,
        ' dDMax 5. A difference under 0.0001 is treated as exactly 0.
        dDmin = mYDatMin - mRoadGradeProfile.Ymin
        If Abs(dDmin) < 0.0001 Then dDmin = 0
        dDMax = dDmin + (mYDatMax - mYDatMin)

        modTools.SetPlottingRange(dDmin, dDMax, _
                                              dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)

        ' dLowValleyElev becomes the datum, and the next lines replace the data limits with the
        ' rounded depth range, so mYDatMin and mYDatMax hold depths from here on.
        dLowValleyElev = mRoadGradeProfile.Ymin
                
        'Set the picturebox scale limits to the limits set above
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax
		
        sOutstr = ""
        sngWidth = 0.0#
        ' The loop walks the left-axis labels, but sOutstr is overwritten on each pass, so only
        ' the top label remains; it is padded with extra digits to size the left margin. If
        ' SetPlottingRange returned 0 to 8 with 4 gridlines, the step is 2 and the last label is
        ' 108.00 for datum 100.
        YStop = (mYDatMax - mYDatMin) / lNumYGridLines
        YLabelStart = mYDatMin + dLowValleyElev - YStop
        For i = 0 To lNumYGridLines
            YLabelStart = YLabelStart + YStop
            sOutstr = FormatNumber(YLabelStart, 2, True, False, True)
        Next i
        sOutstr = "00" & sOutstr & "0"
        sngWidth = ev.Graphics.MeasureString(sOutstr, PicBox.Font).Width
		
        mXLeftMargin = sngWidth
        ' Same sizing for the right margin, from the top depth label formatted with the returned
        ' digit count.
        YLabelStart = mYDatMin - YStop
        For i = 0 To lNumYGridLines
            YLabelStart = YLabelStart + YStop
            sOutstr = FormatNumber(YLabelStart, lNumYLabelDigits, True, False, True)
        Next i
        sOutstr = "0" & sOutstr & "00"
        sngWidth = ev.Graphics.MeasureString(sOutstr, PicBox.Font).Width
        mXRightMargin = sngWidth

        ' Full page height is the flip reference: each y computed upward is drawn at mHeight minus
        ' y.
        mHeight = ev.PageBounds.Height

        sngWidth = ev.Graphics.MeasureString("Q", printFont).Height

        mYBottomMargin = 2.6 * sngWidth
        mYTopMargin = 2.5 * sngWidth
		
        ' Plot rectangle: left and right edges lie inside the page margins, less the label widths;
        ' the bottom sits mYBottomMargin above the bottom margin line, and the top sits
        ' mYTopMargin below the header row reached by R.
        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
		
        mYP(0) = ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin
        mYP(10) = ev.PageBounds.Height - R - mYTopMargin
        ' A zero-width range in either direction would make these factors non-finite.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
		
        xleftaxis = 0.0#
		
        yaxisydown = 0.0#
        xrightaxis = 0.0#
        sngHeight = 0.0#

        'Draw The Road Grade Profile
        mNumSegments = mRoadGradeProfile.NumDataPoints - 1
		
        ' Segments join consecutive points from index 1 to NumDataPoints - 1; for example, 5
        ' points give mNumSegments 4 and three lines: 1–2, 2–3 and 3–4.
        For i = 1 To mNumSegments - 1
            xleftaxis = (mRoadGradeProfile.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            ' Elevation minus datum gives depth, which is scaled and offset from the plot bottom;
            ' the draw call then flips it.
            yaxisydown = (mRoadGradeProfile.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xrightaxis = (mRoadGradeProfile.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngHeight = (mRoadGradeProfile.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(penRed, xleftaxis, mHeight - yaxisydown, _
                                          xrightaxis, mHeight - sngHeight)
        Next i
		
        'Now draw the grid lines - both vertical and horizontal
        hGridShift = 0.0#
        vGridShift = 0.0#
        ' xGridShift is drawing units per gridline and yGridShift, despite its name, station feet
        ' per gridline; both counters start one step early so the first pass lands on the first
        ' gridline.
        xGridShift = (mXP(10) - mXP(0)) / lNumXGridLines
        yGridShift = (mXDatMax - mXDatMin) / lNumXGridLines
        xleftaxis = mXP(0) - xGridShift
		
        sngHeight = ev.Graphics.MeasureString("0", PicBox.Font).Height
        ' Station labels sit half a text height below the plot bottom, centered on each gridline.
        yaxisydown = mYP(0) - 0.5 * ev.Graphics.MeasureString("0", PicBox.Font).Height
        xrightaxis = mXDatMin - yGridShift
        For i = 0 To lNumXGridLines
            xleftaxis = xleftaxis + xGridShift
            xrightaxis = xrightaxis + yGridShift
            sOutstr = FormatNumber(xrightaxis, lNumXLabelDigits, True, False, True)
            hGridShift = xleftaxis - ev.Graphics.MeasureString(sOutstr, PicBox.Font).Width / 2
            vGridShift = mHeight - yaxisydown
            ev.Graphics.DrawString(sOutstr, PicBox.Font, Brushes.Black, hGridShift, vGridShift)
        Next i
		
        ' Vertical gridlines run from just below the plot bottom to its top; the line after the
        ' loop repeats the last one, at the right edge.
        xleftaxis = mXP(0) - xGridShift
        yaxisydown = mYP(0) - 0.5 * sngHeight + 0.1 * sngHeight
        For i = 0 To lNumXGridLines
            xleftaxis = xleftaxis + xGridShift
            ev.Graphics.DrawLine(penBlack, xleftaxis, mHeight - yaxisydown, xleftaxis, mHeight - mYP(10))
        Next i
        ev.Graphics.DrawLine(penBlack, xleftaxis, mHeight - yaxisydown, xleftaxis, mHeight - mYP(10))
		
        ' sngWidth now holds drawing units per horizontal gridline and YStop depth per gridline.
        sngWidth = (mYP(10) - mYP(0)) / lNumYGridLines
        YStop = (mYDatMax - mYDatMin) / lNumYGridLines
		
        yaxisydown = mYP(0) - sngWidth
		
        sngHeight = ev.Graphics.MeasureString("0", PicBox.Font).Width
		
        xleftaxis = mXP(0)
		
        ' Left labels are elevations (depth plus datum, two decimals), right-aligned one digit
        ' width left of the plot and vertically centered on each gridline.
        YLabelStart = mYDatMin + dLowValleyElev - YStop
        For i = 0 To lNumYGridLines
            YLabelStart = YLabelStart + YStop
            sOutstr = FormatNumber(YLabelStart, 2, True, False, True)
            yaxisydown = yaxisydown + sngWidth
            hGridShift = xleftaxis - ev.Graphics.MeasureString(sOutstr, PicBox.Font).Width - sngHeight
            xGridShift = ev.Graphics.MeasureString(sOutstr, PicBox.Font).Height
            vGridShift = mHeight - (yaxisydown + xGridShift / 2)
            ev.Graphics.DrawString(sOutstr, PicBox.Font, Brushes.Black, hGridShift, vGridShift)
        Next i
		
        yaxisydown = mYP(0) - sngWidth
        xleftaxis = mXP(10) + ev.Graphics.MeasureString("0", PicBox.Font).Width
		
        ' Right labels are depths with the returned digit count, starting one digit width right of
        ' the plot.
        YLabelStart = mYDatMin - YStop
        For i = 0 To lNumYGridLines
            YLabelStart = YLabelStart + YStop
            sOutstr = FormatNumber(YLabelStart, lNumYLabelDigits, True, False, True)
            yaxisydown = yaxisydown + sngWidth
            hGridShift = xleftaxis
            vGridShift = mHeight - (yaxisydown + ev.Graphics.MeasureString(sOutstr, PicBox.Font).Height / 2)
            ev.Graphics.DrawString(sOutstr, PicBox.Font, Brushes.Black, hGridShift, vGridShift)
        Next i
		
        sngHeight = ev.Graphics.MeasureString("0", PicBox.Font).Width
		
        ' Horizontal gridlines overshoot each side of the plot by 0.8 of a digit width, which
        ' marks the ticks.
        xleftaxis = mXP(0) - 0.8 * sngHeight
        xrightaxis = mXP(10) + 0.8 * sngHeight
		
        yaxisydown = mYP(0) - sngWidth
        For i = 0 To lNumYGridLines
            yaxisydown = yaxisydown + sngWidth
            ev.Graphics.DrawLine(penBlack, xleftaxis, mHeight - yaxisydown, xrightaxis, mHeight - yaxisydown)
        Next i
		
        sngWidth = ev.Graphics.MeasureString("S", printFont).Width
        sOutstr = "Station (ft)"
        xleftaxis = (mXP(10) + mXP(0)) / 2 - ev.Graphics.MeasureString(sOutstr, printFont).Width / 2
        ' The station caption is centered under the plot, its top one letter width above the
        ' bottom margin line.
        yaxisydown = ev.PageBounds.Height - ev.MarginBounds.Bottom + 1 * sngWidth
        hGridShift = xleftaxis
        vGridShift = mHeight - yaxisydown
        ev.Graphics.DrawString(sOutstr, printFont, Brushes.Blue, hGridShift, vGridShift)
		
		

        sOutstr = "Elevation (ft)"
        xleftaxis = ev.MarginBounds.Left
        ' The axis captions sit two text heights above the plot top: elevation at the left margin,
        ' the skew angle after it, and depth at the right margin.
        yaxisydown = mYP(10) + 2 * ev.Graphics.MeasureString(sOutstr, printFont).Height
        hGridShift = xleftaxis
        vGridShift = mHeight - yaxisydown
        ev.Graphics.DrawString(sOutstr, printFont, Brushes.Blue, hGridShift, vGridShift)

        sOutstr = "Flow Skew (degrees):" & mRoadGradeProfile.SkewAngleDegrees.ToString
        xleftaxis = ev.MarginBounds.Left + 2 * ev.Graphics.MeasureString("Elevation (ft)", printFont).Width
        yaxisydown = mYP(10) + 2 * ev.Graphics.MeasureString(sOutstr, printFont).Height
        hGridShift = xleftaxis
        vGridShift = mHeight - yaxisydown
        ev.Graphics.DrawString(sOutstr, printFont, Brushes.Black, hGridShift, vGridShift)


        sOutstr = "Depth (ft)"
        xleftaxis = ev.MarginBounds.Right - ev.Graphics.MeasureString(sOutstr, printFont).Width
        sngHeight = ev.Graphics.MeasureString(sOutstr, printFont).Height
        yaxisydown = mYP(10) + 2 * sngHeight
        hGridShift = xleftaxis
        vGridShift = mHeight - yaxisydown
        ev.Graphics.DrawString(sOutstr, printFont, Brushes.Blue, hGridShift, vGridShift)

        ' PrintWSLine needs printFont and the layout fields, so it runs before they are released.
        If Not mbPlotProfileOnly Then
            PrintWSLine(ev)
        End If
        penBlack.Dispose()
        penRed.Dispose()
        printFont.Dispose()
		
    End Sub

    ''' <summary>
    ''' Draws the water-surface lines for the overflow stage on the printed page, using the plot
    ''' fields set by pd_PrintPage. A cWSLine receives the stage and is filled by GetWSPlotLines;
    ''' each line's values 1 to 4 are read as start station, start elevation, end station and end
    ''' elevation. With no lines, a horizontal line at the stage spans the whole plot, with a
    ''' different caption.
    ''' </summary>
    Public Sub PrintWSLine(ByVal ev As PrintPageEventArgs)
        Dim i As Integer
        Dim penBridge As Pen
        Dim penWS As Pen
		
        Dim xrightaxis As Single
        Dim hGridShift As Single
        Dim vGridShift As Single
        Dim yaxisydown As Single
        Dim xleftaxis As Single
        Dim sngHeight As Single
        Dim sTmpString As String
        sTmpString = ""
        Dim sWSLabel As String

        Dim WSLine As cWSLine
		
        WSLine = New cWSLine
		
        WSLine.WSElev = mdQOTElev
        mRoadGradeProfile.GetWSPlotLines(WSLine)
		
        penBridge = New Pen(Color.Red, 1.5)
        penWS = New Pen(Color.Blue, 2)
        For i = 1 To WSLine.NumberOfLines
            xleftaxis = (WSLine.GetLinePoint(i, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yaxisydown = (WSLine.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xrightaxis = (WSLine.GetLinePoint(i, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngHeight = (WSLine.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			
            ev.Graphics.DrawLine(penWS, xleftaxis, mHeight - yaxisydown, xrightaxis, mHeight - sngHeight)
        Next i
		
        If WSLine.NumberOfLines > 0 Then
			
            i = 1
            sTmpString = "Overflow Stage (Bridge Stage + h*)"
            ' The caption is centered on the midpoint station of the first line and lifted 1.2
            ' text heights above its start elevation.
            xleftaxis = ((WSLine.GetLinePoint(i, 1) + WSLine.GetLinePoint(i, 3)) / 2 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yaxisydown = (WSLine.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            hGridShift = xleftaxis - ev.Graphics.MeasureString(sTmpString, printFont).Width / 2
            vGridShift = mHeight - yaxisydown - 1.2 * ev.Graphics.MeasureString(sTmpString, printFont).Height
            ev.Graphics.DrawString(sTmpString, printFont, Brushes.Black, hGridShift, vGridShift)
		
				
        Else 'Plot a line at the stage-discharge stage.
            xleftaxis = mXP(0)
            yaxisydown = (mdQOTElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xrightaxis = mXP(10)
            sngHeight = (mdQOTElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			
            ev.Graphics.DrawLine(penWS, xleftaxis, mHeight - yaxisydown, xrightaxis, mHeight - sngHeight)
            sTmpString = "Stage at Road Profile (Bridge Stage + h*)"
            hGridShift = (mXP(0) + mXP(10)) / 2 - ev.Graphics.MeasureString(sTmpString, printFont).Width / 2
            vGridShift = mHeight - yaxisydown - 1.1 * ev.Graphics.MeasureString(sTmpString, printFont).Height
            ev.Graphics.DrawString(sTmpString, printFont, Brushes.Black, hGridShift, vGridShift)
        End If
    End Sub

    ''' <summary>
    ''' Screen counterpart of pd_PrintPage: the same range and depth logic, but sized from the panel
    ''' and drawn on a Graphics created from PicBox and disposed at the end.
    ''' </summary>
    Sub PlotTheData()
		

        g = PicBox.CreateGraphics

        'Set pen color and width for
        Dim penBlack As New Pen(Color.Black, 1)

        Dim penRed As New Pen(Color.Red, 2)
        Dim penGreen As New Pen(Color.LawnGreen, 2)
		

        ReDim mXP(10)
        ReDim mYP(10)


        modTools.SetPlottingRange(mRoadGradeProfile.Xmin, mRoadGradeProfile.Xmax, _
                                   dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax

        mYDatMin = mRoadGradeProfile.Ymin
        mYDatMax = mRoadGradeProfile.Ymax

        If Not mbPlotProfileOnly Then
            If mdQOTElev < mYDatMin Then mYDatMin = CSng(mdQOTElev - 0.1)
            If mdQOTElev > mYDatMax Then mYDatMax = CSng(mdQOTElev + 1)
        End If

        dDmin = mYDatMin - mRoadGradeProfile.Ymin
        If Abs(dDmin) < 0.0001 Then dDmin = 0
        dDMax = dDmin + (mYDatMax - mYDatMin)

        modTools.SetPlottingRange(dDmin, dDMax, _
                                              dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)

        dLowValleyElev = mRoadGradeProfile.Ymin
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax

        mWidth = PicBox.Width
        ' Panel height is the flip reference for every y drawn below.
        mHeight = PicBox.Height
        Dim sngWidth As Single
        Dim sngHeight As Single
        Dim sOutstr As String
        sOutstr = ""
        Dim aline As Single
        sngWidth = 0.0#
        Dim YPos As Single
        Dim XStart As Single
        Dim YStart As Single
        Dim LineSpacing As Single
        Dim YLabelStart As Single
        Dim i As Integer
        Dim j As Integer
        Dim yShift As Single
        Dim xleftaxis As Single
        Dim yaxisydown As Single
        Dim xrightaxis As Single
        Dim hGridShift As Single
        Dim xGridShift As Single
        Dim vGridShift As Single
        Dim yGridShift As Single
        Dim yGridShift1 As Single
        Dim YtwipsperUnit As Single
        Dim FrameLefttoAxis As Single
        Dim FrameBottomtoAxis As Single
        Dim sTmpstring As String

        YStart = (mYDatMax - mYDatMin) / lNumYGridLines
        YLabelStart = mYDatMin + dLowValleyElev - YStart
        For i = 0 To lNumYGridLines
            YLabelStart = YLabelStart + YStart
            sOutstr = FormatNumber(YLabelStart, 2, True, False, True)

        Next i
        sOutstr = "00" & sOutstr & "0"
        sngWidth = g.MeasureString(sOutstr, PicBox.Font).Width
        mXLeftMargin = sngWidth

        YLabelStart = mYDatMin - YStart
        For i = 0 To lNumYGridLines
            YLabelStart = YLabelStart + YStart
            sOutstr = FormatNumber(YLabelStart, lNumYLabelDigits, True, False, True)

        Next i
        sOutstr = "0" & sOutstr & "00"
        sngWidth = g.MeasureString(sOutstr, PicBox.Font).Width
        mXRightMargin = sngWidth

        sngHeight = g.MeasureString("Q", PicBox.Font).Height
		
        ' Margins are multiples of the panel font height: 3.6 below, for the station labels and
        ' caption, and 3 above, for the captions.
        mYBottomMargin = 3.6 * sngHeight
        mYTopMargin = 3 * sngHeight

        ' The plot area is placed directly in panel coordinates, with y measured upward from the
        ' panel bottom.
        mXP(0) = mXLeftMargin
        mXP(10) = mWidth - mXRightMargin

        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin

        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
        xleftaxis = 0.0#

        yaxisydown = 0.0#
        xrightaxis = 0.0#
        yGridShift = 0.0#
        mNumSegments = mRoadGradeProfile.NumDataPoints - 1
        'Draw The Road Grade Profile
        For i = 1 To mNumSegments - 1
            xleftaxis = (mRoadGradeProfile.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yaxisydown = (mRoadGradeProfile.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xrightaxis = (mRoadGradeProfile.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yGridShift = (mRoadGradeProfile.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			

            g.DrawLine(penRed, xleftaxis, mHeight - yaxisydown, _
                       xrightaxis, mHeight - yGridShift)
        Next i

        'Now draw the grid lines - both vertical and horizontal
        hGridShift = 0.0#
        vGridShift = 0.0#
        xGridShift = (mXP(10) - mXP(0)) / lNumXGridLines
        yGridShift = (mXDatMax - mXDatMin) / lNumXGridLines
        xleftaxis = mXP(0) - xGridShift
        sngHeight = g.MeasureString("0", PicBox.Font).Height
        yaxisydown = mYP(0) - 0.5 * g.MeasureString("0", PicBox.Font).Height
        xrightaxis = mXDatMin - yGridShift
        For i = 0 To lNumXGridLines
		
            xleftaxis = xleftaxis + xGridShift
            xrightaxis = xrightaxis + yGridShift
            sOutstr = FormatNumber(xrightaxis, lNumXLabelDigits, True, False, True)
            hGridShift = xleftaxis - g.MeasureString(sOutstr, PicBox.Font).Width / 2
            vGridShift = mHeight - yaxisydown
            g.DrawString(sOutstr, PicBox.Font, Brushes.Black, hGridShift, vGridShift)
			
        Next i
        xleftaxis = mXP(0) - xGridShift
        yaxisydown = mYP(0) - 0.5 * sngHeight + 0.1 * sngHeight
        For i = 0 To lNumXGridLines
            xleftaxis = xleftaxis + xGridShift
            g.DrawLine(penBlack, xleftaxis, mHeight - yaxisydown, xleftaxis, mHeight - mYP(10))
        Next i
        g.DrawLine(penBlack, xleftaxis, mHeight - yaxisydown, xleftaxis, mHeight - mYP(10))
        yGridShift1 = (mYP(10) - mYP(0)) / lNumYGridLines
		
        YStart = (mYDatMax - mYDatMin) / lNumYGridLines
		
        yaxisydown = mYP(0) - yGridShift1
        sngWidth = g.MeasureString("0", PicBox.Font).Width
        xleftaxis = mXP(0)
        YLabelStart = mYDatMin + dLowValleyElev - YStart
        For i = 0 To lNumYGridLines
            YLabelStart = YLabelStart + YStart
            sOutstr = FormatNumber(YLabelStart, 2, True, False, True)
            yaxisydown = yaxisydown + yGridShift1
            hGridShift = xleftaxis - g.MeasureString(sOutstr, PicBox.Font).Width - sngWidth
            sngHeight = g.MeasureString(sOutstr, PicBox.Font).Height
            vGridShift = mHeight - (yaxisydown + sngHeight / 2)
            g.DrawString(sOutstr, PicBox.Font, Brushes.Black, hGridShift, vGridShift)
        Next i
		
        yaxisydown = mYP(0) - yGridShift1
        xleftaxis = mXP(10) + g.MeasureString("0", PicBox.Font).Width
		
        YLabelStart = mYDatMin - YStart
        For i = 0 To lNumYGridLines
            YLabelStart = YLabelStart + YStart
            sOutstr = FormatNumber(YLabelStart, lNumYLabelDigits, True, False, True)
            yaxisydown = yaxisydown + yGridShift1
            hGridShift = xleftaxis
            vGridShift = mHeight - (yaxisydown + g.MeasureString(sOutstr, PicBox.Font).Height / 2)
            g.DrawString(sOutstr, PicBox.Font, Brushes.Black, hGridShift, vGridShift)
        Next i
		
        xGridShift = g.MeasureString("0", PicBox.Font).Width
		
        ' Here yaxisydown holds the right x end of each horizontal gridline, and vGridShift its
        ' upward y.
        xleftaxis = mXP(0) - 0.8 * xGridShift
        yaxisydown = mXP(10) + 0.8 * xGridShift
        vGridShift = mYP(0) - yGridShift1
        For i = 0 To lNumYGridLines
            vGridShift = vGridShift + yGridShift1
            g.DrawLine(penBlack, xleftaxis, mHeight - vGridShift, yaxisydown, mHeight - vGridShift)
        Next i
		
        sngHeight = g.MeasureString("S", PicBox.Font).Width
        sOutstr = "Station (ft)"
        xleftaxis = (mXP(10) + mXP(0)) / 2 - g.MeasureString(sOutstr, PicBox.Font).Width / 2
        ' The station caption's top is two letter widths above the panel bottom.
        vGridShift = 2 * sngHeight
        hGridShift = xleftaxis
        vGridShift = mHeight - vGridShift
        g.DrawString(sOutstr, PicBox.Font, Brushes.Blue, hGridShift, vGridShift)
		
		
        sOutstr = "Elevation (ft)"
        xleftaxis = g.MeasureString("00", PicBox.Font).Width
        vGridShift = mYP(10) + 2 * g.MeasureString(sOutstr, PicBox.Font).Height
        hGridShift = xleftaxis
        vGridShift = mHeight - vGridShift
        g.DrawString(sOutstr, PicBox.Font, Brushes.Blue, hGridShift, vGridShift)
        If Not mbPlotProfileOnly Then
		
            sTmpstring = "RP = " & msRP
            sTmpstring = sTmpstring & ", Q = " & msDesignQ
            sTmpstring = sTmpstring & ", Q-Bridge = " & msQBridge
            sTmpstring = sTmpstring & ", Q-Overflow = " & msQOT
            sTmpstring = sTmpstring & ", Overflow Stage = " & FormatNumber(mdQOTElev, 2)
            sTmpstring = sTmpstring & ", Maximum Overflow Depth = " & FormatNumber(mdOTMaxDepth, 2)
            ' The info string is drawn on the caption row, one digit past the end of the Elevation
            ' caption.
            hGridShift = xleftaxis + g.MeasureString(sOutstr & "0", PicBox.Font).Width
            g.DrawString(sTmpstring, PicBox.Font, Brushes.Black, hGridShift, vGridShift)
        End If
        sOutstr = "Depth (ft)"
        xleftaxis = mWidth - g.MeasureString(sOutstr, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        sngHeight = g.MeasureString(sOutstr, PicBox.Font).Height
        vGridShift = mYP(10) + 2 * sngHeight
        hGridShift = xleftaxis
        vGridShift = mHeight - vGridShift
        g.DrawString(sOutstr, PicBox.Font, Brushes.Blue, hGridShift, vGridShift)
		
        ' PlotWSLine draws on g, so it must run before g is disposed below.
        If Not mbPlotProfileOnly Then
            PlotWSLine()
        End If
		
        g.Dispose()
        penBlack.Dispose()
        penRed.Dispose()
        penGreen.Dispose()
		
    End Sub

    ''' <summary>
    ''' Screen twin of PrintWSLine, drawing on g with the panel font. It relies on g and the layout
    ''' fields set by PlotTheData, and it reads the line values and chooses the caption in the same
    ''' way.
    ''' </summary>
    Public Sub PlotWSLine()
        Dim i As Integer
        Dim penBridge As Pen
        Dim penWS As Pen
		
        Dim xrightaxis As Single
        Dim hGridShift As Single
        Dim vGridShift As Single
        Dim yaxisydown As Single
        Dim xleftaxis As Single
        Dim sngHeight As Single
        Dim sTmpString As String
        sTmpString = ""
        Dim sWSLabel As String

        Dim WSLine As cWSLine
		
        WSLine = New cWSLine
		
        WSLine.WSElev = mdQOTElev
        mRoadGradeProfile.GetWSPlotLines(WSLine)
		
        penBridge = New Pen(Color.Red, 1.5)
        penWS = New Pen(Color.Blue, 2)
        For i = 1 To WSLine.NumberOfLines
            xleftaxis = (WSLine.GetLinePoint(i, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yaxisydown = (WSLine.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xrightaxis = (WSLine.GetLinePoint(i, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngHeight = (WSLine.GetLinePoint(i, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			
            g.DrawLine(penWS, xleftaxis, mHeight - yaxisydown, xrightaxis, mHeight - sngHeight)
        Next i
		
        If WSLine.NumberOfLines > 0 Then
			
            i = 1
            sTmpString = "Overflow Stage (Bridge Stage + h*)"
            xleftaxis = ((WSLine.GetLinePoint(i, 1) + WSLine.GetLinePoint(i, 3)) / 2 - mXDatMin) * mXTwipsPerUnit + mXP(0)
            yaxisydown = (WSLine.GetLinePoint(i, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            hGridShift = xleftaxis - g.MeasureString(sTmpString, PicBox.Font).Width / 2
            vGridShift = mHeight - yaxisydown - 1.2 * g.MeasureString(sTmpString, PicBox.Font).Height
            g.DrawString(sTmpString, PicBox.Font, Brushes.Black, hGridShift, vGridShift)
		
				
        Else 'Plot a line at the stage-discharge stage.
            xleftaxis = mXP(0)
            yaxisydown = (mdQOTElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            xrightaxis = mXP(10)
            sngHeight = (mdQOTElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
			
            g.DrawLine(penWS, xleftaxis, mHeight - yaxisydown, xrightaxis, mHeight - sngHeight)
            sTmpString = "Stage at Road Profile (Bridge Stage + h*)"
            hGridShift = (mXP(0) + mXP(10)) / 2 - g.MeasureString(sTmpString, PicBox.Font).Width / 2
            vGridShift = mHeight - yaxisydown - 1.1 * g.MeasureString(sTmpString, PicBox.Font).Height
            g.DrawString(sTmpString, PicBox.Font, Brushes.Black, hGridShift, vGridShift)
        End If
    End Sub
	
End Module
