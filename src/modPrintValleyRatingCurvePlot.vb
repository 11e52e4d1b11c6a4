''' <summary>
''' Prints one landscape page with the valley rating curve: discharge along the bottom, depth on the
''' right axis and the matching elevation on the left. mXRateCurve must be set before SendToPrinter,
''' which shows a message instead of printing when there are no plot points, and otherwise sends the
''' page through a preview dialog or the selected printer. The PrintPage handler draws a title
''' block, then sizes the plot box from the label widths. It then draws the border, the curve, the
''' staggered grid labels and the axis titles. The module-level fields hold the box edges and scales
''' for that page.
''' </summary>
Module modPrintValleyRatingCurvePlot

    Public mXRateCurve As cRatingCurve

    'axis stuff
    Private mNumPoints As Integer
    Private mXP() As Single
    Private mYP() As Single

    'for the data  
    Private mXDatMin As Single
    Private mXDatMax As Single
    Private mYDatMax As Single
    Private mYDatMin As Single
    Private mWidth As Single
    Private mHeight As Single
    Private mXLeftMargin As Single
    Private mXRightMargin As Single
    Private mYBottomMargin As Single
    Private mYTopMargin As Single
    Private mXTwipsPerUnit As Single
    Private mYTwipsPerUnit As Single

    Public Sub SendToPrinter(ByVal DoPreview As Boolean)

        ' With no plot points there is nothing to draw, so no print job is created; the point
        ' arrays used later are read from index 1 up to NumPlotPoints.
        If mXRateCurve.NumPlotPoints < 1 Then
            MessageBox.Show("No data points to plot.")
            Exit Sub
        End If
        ' sends the output to the printer (screen, default printer)
        Try

            Dim pd As New Printing.PrintDocument
            pd.PrinterSettings.PrinterName = SelectedPrinter
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pd.DefaultPageSettings.Landscape = True
            If DoPreview Then
                Dim ppd As New PrintPreviewDialog
                ppd.Document = pd
                ppd.ShowDialog()
                ppd.Dispose()
            Else
                pd.Print()
            End If
            ' The document is disposed after either path, once any preview dialog has been closed
            ' and disposed.
            pd.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, _
                             ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        ' create the plot here

        Dim xDatMax, xDatMin, yDatMax, yDatMin As Double
        Dim yRange As Double
        Dim ix, iy, nx, ny, nxDec, nyDec As Integer
        Dim PenAxis As Pen
        Dim PenLine As Pen
        Dim thisX1, thisX2, thisY1 As Single
        Dim PlotWidth, PlotHeight, PlotOriginX, PlotOriginY As Single
        Dim thisprintx, thisprinty As Single
        Dim fMyFont As Font
        Dim fXEdge, fVeg As Single
        Dim s1 As String
        Dim thisi As Integer
        Dim XSpacing, YSpacing As Single
        Dim XGridStep, YGridStep, xp, yp As Single
        Dim mYMinElev, mYMaxElev As Single
        Dim SS As String

        Dim xtopmargin As Single = ev.MarginBounds.Top

        Dim xleftmargin As Single = ev.MarginBounds.Left

        Dim theight As Single
        Dim hHalf As Single
        ' The title starts halfway into the top margin, e.g. a top margin of 100 puts it at 50;
        ' btop then moves down past each title line.
        Dim btop As Single = xtopmargin / 2
        Dim ileft As Single
        Dim ok As Single
        Dim jtop As Single

        'these are for the plot
        ileft = 0
        ok = 0
        hHalf = 0

        fMyFont = New Font("Times New Roman", 10.0!)
        SS = "VALLEY RATING CURVE"
        hHalf = ev.Graphics.MeasureString(SS, fMyFont, 10000, StringFormat.GenericTypographic).Height
        ileft = xleftmargin
        ev.Graphics.DrawString(SS, fMyFont, Brushes.Black, ileft, btop, StringFormat.GenericTypographic)


        '   now go down two lines
        btop = btop + (1.1 * hHalf)


        fMyFont.Dispose()
        fMyFont = New Font("Times New Roman", 9.0!)
        SS = SiteIDString()
        ev.Graphics.DrawString(SS, fMyFont, Brushes.Black, ileft, btop, StringFormat.GenericTypographic)

        hHalf = ev.Graphics.MeasureString(SS, fMyFont, 10000, StringFormat.GenericTypographic).Height
        btop = btop + (1.1 * hHalf)
        ' btop marks the bottom of the title block, pushed down to at least the top margin, and
        ' later limits how high the plot box reaches.
        If btop < xtopmargin Then btop = xtopmargin

        'this is where the plot gets drawn
        ReDim mXP(10)
        ' Only index 0 (left edge, bottom edge) and index 10 (right edge, top edge) of these
        ' arrays are read in this method.
        ReDim mYP(10)

        ' Both axis ranges come from the first and last plotted points only; the code below uses
        ' nx and ny as grid division counts and nxDec and nyDec as label decimals.
        mNumPoints = mXRateCurve.NumPlotPoints()

        '    get the range of x.  flow here is in English units
        SetPlottingRange(mXRateCurve.PlotQ(1), mXRateCurve.PlotQ(mNumPoints), xDatMin, xDatMax, nx, nxDec)

        '    get the range of y.
        SetPlottingRange(mXRateCurve.PlotDepth(1), mXRateCurve.PlotDepth(mNumPoints), yDatMin, yDatMax, ny, nyDec)

        mXDatMin = xDatMin
        mYDatMin = yDatMin
        mXDatMax = xDatMax
        mYDatMax = yDatMax

        ' A zero or negative span ends the page after the title block, before any scale is divided
        ' by it.
        If (mXDatMax - mXDatMin) <= 0 Then fMyFont.Dispose() : Exit Sub
        If (mYDatMax - mYDatMin) <= 0 Then fMyFont.Dispose() : Exit Sub
        ' All vertical positions below are distances up from the page bottom, turned into drawing
        ' coordinates as mHeight minus the value because the Graphics y axis grows downward.
        mHeight = ev.PageBounds.Height

        s1 = ""
        fXEdge = 0
        ' The left axis shows elevation, the cross-section's minimum elevation plus the depth
        ' range; e.g. MinElev 100 with depths 0 to 10 gives 100 to 110.
        mYMinElev = mXRateCurve.XSection.MinElev + yDatMin
        yRange = yDatMax - yDatMin
        mYMaxElev = mYMinElev + yRange

        ' Only the last label, the top elevation, survives the loop; padded with zeros it sizes
        ' the left margin, e.g. 110.00 is measured as 00110.000.
        YGridStep = (mYMaxElev - mYMinElev) / ny
        yp = mYMinElev - YGridStep
        For iy = 0 To ny
            yp = yp + YGridStep
            s1 = FormatNumber(yp, 2, TriState.True, TriState.False, TriState.True)
        Next
        '   put a 0 on both ends
        s1 = "00" & s1 & "0"
        fXEdge = ev.Graphics.MeasureString(s1, fMyFont, 10000, StringFormat.GenericTypographic).Width
        mXLeftMargin = fXEdge

        YGridStep = (mYDatMax - mYDatMin) / ny
        yp = mYDatMin - YGridStep
        For iy = 0 To ny
            yp = yp + YGridStep
            s1 = FormatNumber(yp, nyDec, TriState.True, TriState.False, TriState.True)
        Next
        '   put a 0 on both ends
        s1 = "0" & s1 & "00"
        ' The same padding on the top depth label, at the label decimals, sizes the margin that
        ' holds the depth labels right of the box.
        fXEdge = ev.Graphics.MeasureString(s1, fMyFont, 10000, StringFormat.GenericTypographic).Width
        mXRightMargin = fXEdge
        '    get the height of the y axis label
        theight = ev.Graphics.MeasureString("Q", fMyFont, 10000, StringFormat.GenericTypographic).Height
        ' 4.6 line heights below the box leave room for the two staggered rows of discharge labels
        ' and the Q title; two lines above hold the Stage, Depth and step size titles.
        mYBottomMargin = 4.6 * theight
        mYTopMargin = (2 * theight)

        '    set the bottom, top, left and right edges
        'we need the margin bounds not the marginoffset
        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        ' The box sits inside the margin bounds, shrunk on the left by the elevation label width
        ' and on the right by the depth label width.
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        ' Bottom edge, as a distance up from the page bottom: the gap under the bottom margin plus
        ' the room for the labels.
        mYP(0) = (ev.PageBounds.Height - ev.MarginBounds.Bottom) + mYBottomMargin
        ' Top edge, measured the same way, ends two line heights below the title block.
        mYP(10) = ev.PageBounds.Height - btop - mYTopMargin


        '    draw a border rectangle on the printer
        PenAxis = New Pen(Color.Black, 0.5)

        ' Four lines form the border, each y flipped through mHeight.
        ev.Graphics.DrawLine(PenAxis, mXP(0), mHeight - mYP(0), mXP(10), mHeight - mYP(0))
        ev.Graphics.DrawLine(PenAxis, mXP(0), mHeight - mYP(10), mXP(10), mHeight - mYP(10))
        ev.Graphics.DrawLine(PenAxis, mXP(0), mHeight - mYP(0), mXP(0), mHeight - mYP(10))
        ev.Graphics.DrawLine(PenAxis, mXP(10), mHeight - mYP(0), mXP(10), mHeight - mYP(10))
        '    get the plotting scales 
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        ' Scales are drawing units per data unit; e.g. a box 800 wide over discharges 0 to 400
        ' gives 2 per ft^3/s, and a point maps to (value - min) * scale + edge.
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
        '    this is the zero line.
        If yDatMin <= 0 AndAlso yDatMax >= 0 Then
            ' A horizontal line marks depth zero only when the depth range spans it.
            jtop = (0 - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(PenAxis, mXP(0), mHeight - jtop, mXP(10), mHeight - jtop)

        End If

        '    draw in the actual rating curve
        PenLine = New Pen(Color.Red, 2)
        ' Consecutive points are joined by straight red segments in their stored order, so a
        ' single point draws no curve.
        For thisi = 1 To mNumPoints - 1
            thisX1 = (mXRateCurve.PlotQ(thisi) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            jtop = (mXRateCurve.PlotDepth(thisi) - mYDatMin) * mYTwipsPerUnit + mYP(0)
            thisX2 = (mXRateCurve.PlotQ(thisi + 1) - mXDatMin) _
                  * mXTwipsPerUnit + mXP(0)
            Dim jtop2 As Single = (mXRateCurve.PlotDepth(thisi + 1) - mYDatMin) _
                  * mYTwipsPerUnit + mYP(0)

            ev.Graphics.DrawLine(PenLine, thisX1, mHeight - jtop, thisX2, mHeight - jtop2)
        Next

        '    put the grid in.  first for the x directions
        XSpacing = (mXP(10) - mXP(0)) / nx

        XGridStep = (mXDatMax - mXDatMin) / nx
        ' Each pass adds one step before drawing, so starting one step early makes the first tick
        ' land on the left edge with the value mXDatMin.
        thisX1 = mXP(0) - XSpacing

        '   adjust the vertical position of the grid reference marks
        theight = ev.Graphics.MeasureString("0", fMyFont, 10000, StringFormat.GenericTypographic).Height
        ' Label tops sit half a line below the bottom edge.
        jtop = mYP(0) - (0.5 * theight)
        xp = mXDatMin - XGridStep
        Dim changection As Integer = -1
        For ix = 0 To nx
            thisX1 = thisX1 + XSpacing
            xp = xp + XGridStep
            s1 = FormatNumber(xp, nxDec, TriState.True, TriState.False, TriState.True)
            fXEdge = ev.Graphics.MeasureString(s1, fMyFont, 10000, StringFormat.GenericTypographic).Width
            thisprintx = thisX1 - (fXEdge / 2)
            'labels alternate between two rows
            thisprinty = jtop
            ' changection is 0 on even ticks and 1, then reset to -1, on odd ticks, so every other
            ' label drops 1.2 lines lower; with ticks 0, 100, 200 only the 100 label sits on the
            ' lower row.
            changection = changection + 1
            If changection = 1 Then
                thisprinty = jtop - (1.2 * theight)
                changection = -1
            End If
            thisprinty = mHeight - thisprinty
            ev.Graphics.DrawString(s1, fMyFont, Brushes.Black, thisprintx, thisprinty, StringFormat.GenericTypographic)
        Next ix


        '   draw the hatch marks.
        thisX1 = mXP(0) - XSpacing
        ' Tick lines start 0.1 line above each label top, on the same alternating rows, and run up
        ' to the top edge, so each grid line reaches its own label.
        jtop = mYP(0) - (0.5 * theight) + (0.1 * theight)
        changection = -1
        For ix = 0 To nx
            thisX1 = thisX1 + XSpacing
            thisprinty = jtop
            changection = changection + 1
            If changection = 1 Then
                thisprinty = jtop - (1.2 * theight) + (0.1 * theight)
                changection = -1
            End If
            ev.Graphics.DrawLine(PenAxis, thisX1, mHeight - thisprinty, thisX1, mHeight - mYP(10))
        Next ix

        '   now draw the label along the y axis
        YSpacing = (mYP(10) - mYP(0)) / (ny)
        ' Same start-one-step-early pattern as the discharge axis, stepping up from the bottom
        ' edge.
        YGridStep = (mYDatMax - mYDatMin) / (ny)
        jtop = mYP(0) - YSpacing
        fXEdge = ev.Graphics.MeasureString("0", fMyFont, 10000, StringFormat.GenericTypographic).Width
        ' Depth labels start one 0 width right of the right edge, each centred vertically on its
        ' grid line.
        thisX1 = mXP(10) + fXEdge
        yp = mYDatMin - YGridStep
        For iy = 0 To ny
            yp = yp + YGridStep
            s1 = FormatNumber(yp, nyDec, TriState.True, TriState.False, TriState.True)
            jtop = jtop + YSpacing
            thisprintx = thisX1
            theight = ev.Graphics.MeasureString(s1, fMyFont, 10000, StringFormat.GenericTypographic).Height
            thisprinty = mHeight - (jtop + (theight / 2))
            ev.Graphics.DrawString(s1, fMyFont, Brushes.Black, thisprintx, thisprinty, StringFormat.GenericTypographic)
        Next iy
        '   draw the hatch marks
        thisX1 = mXP(0) - (0.8 * fXEdge)
        ' fXEdge still holds the width of 0, so the horizontal grid lines stick out 0.8 of a digit
        ' past both sides of the box.
        thisX2 = mXP(10) + (0.8 * fXEdge)
        jtop = mYP(0) - YSpacing
        For iy = 0 To ny
            jtop = jtop + YSpacing
            ev.Graphics.DrawLine(PenAxis, thisX1, mHeight - jtop, thisX2, mHeight - jtop)
        Next

        '    finally, put the titles
        '    along the x axis
        s1 = "Stage (ft)"
        thisprintx = ev.Graphics.MeasureString("00", fMyFont, 10000, StringFormat.GenericTypographic).Width
        fVeg = ev.Graphics.MeasureString(s1, fMyFont, 10000, StringFormat.GenericTypographic).Height
        ' Stage titles the left elevation labels and sits two line heights above the box, at the
        ' left margin.
        jtop = mYP(10) + (2 * fVeg)
        thisprintx = ev.MarginBounds.Left
        thisprinty = mHeight - jtop
        ev.Graphics.DrawString(s1, fMyFont, Brushes.Blue, thisprintx, thisprinty, StringFormat.GenericTypographic)

        s1 = "Step Size (ft): " & mXRateCurve.StepSize.ToString
        ' The step size text starts twice its own width right of the left edge, e.g. text 60 wide
        ' starts 120 past the edge, and sits 1.1 lines above the box.
        thisX1 = mXP(0) + (2 * ev.Graphics.MeasureString(s1, fMyFont, 10000, StringFormat.GenericTypographic).Width)
        fVeg = ev.Graphics.MeasureString(s1, fMyFont, 10000, StringFormat.GenericTypographic).Height
        jtop = mYP(10) + (1.1 * fVeg)
        thisprintx = thisX1
        thisprinty = mHeight - jtop
        ev.Graphics.DrawString(s1, fMyFont, Brushes.Black, thisprintx, thisprinty, StringFormat.GenericTypographic)


        '   now draw the labels along the y axis for the elevations
        YSpacing = (mYP(10) - mYP(0)) / (ny)
        ' Elevation labels reuse the depth grid spacing, so each grid line shows depth on the
        ' right and MinElev plus that depth on the left, always with two decimals.
        mYMinElev = mXRateCurve.XSection.MinElev + yDatMin
        yRange = yDatMax - yDatMin
        mYMaxElev = mYMinElev + yRange
        YGridStep = (mYMaxElev - mYMinElev) / ny
        jtop = mYP(0) - YSpacing
        thisX1 = mXP(0)
        yp = mYMinElev - YGridStep
        For iy = 0 To ny
            yp = yp + YGridStep
            s1 = FormatNumber(yp, 2, TriState.True, TriState.False, TriState.True)
            jtop = jtop + YSpacing
            ' Each elevation label is right-aligned to end one 0 width left of the box edge.
            thisprintx = thisX1 - ev.Graphics.MeasureString(s1, fMyFont).Width - ev.Graphics.MeasureString("0", fMyFont).Width
            theight = ev.Graphics.MeasureString(s1, fMyFont).Height
            thisprinty = mHeight - (jtop + (theight / 2))
            ev.Graphics.DrawString(s1, fMyFont, Brushes.Black, thisprintx, thisprinty)
        Next iy

        'on the right hand side of the y axis
        s1 = "Depth (ft)"
        ' Right-aligned to the right margin, two lines above the box like the Stage title.
        thisprintx = ev.MarginBounds.Right - ev.Graphics.MeasureString(s1, fMyFont).Width
        theight = ev.Graphics.MeasureString(s1, fMyFont).Height
        jtop = mYP(10) + (2 * theight)
        thisprinty = mHeight - jtop
        ev.Graphics.DrawString(s1, fMyFont, Brushes.Blue, thisprintx, thisprinty)

        '   title along the bottom
        s1 = "Q (ft^3/s)"
        ' Centred under the box, 1.5 lines above the bottom margin edge, which puts it below the
        ' lower row of discharge labels.
        thisprintx = ((mXP(10)) + (mXP(0))) / 2 - ev.Graphics.MeasureString(s1, fMyFont).Width / 2
        jtop = ((ev.PageBounds.Height - ev.MarginBounds.Bottom) + (1.5 * theight))
        thisprinty = mHeight - jtop
        ev.Graphics.DrawString(s1, fMyFont, Brushes.Blue, thisprintx, thisprinty)

        PenAxis.Dispose()
        PenLine.Dispose()
        fMyFont.Dispose()

    End Sub
End Module
