''' <summary>
''' Draws a valley cross-section plot with station across the bottom, elevation labels on the left,
''' depth-above-lowest-point labels on the right and, optionally, the water-surface line at the
''' stage. It can draw onto a panel or onto a landscape printed page. Callers set mcValleyXSec, the
''' display strings and PlotWSLine first. PlotTheData2 then paints PicBox, and SendToPrinter runs
''' pd_PrintPage through a PrintDocument. Both paths recompute the shared range, margin and scale
''' fields on each call: SetPlottingRange rounds the extents, margins are sized from measured label
''' text, and y values are measured upward from the plot bottom, then flipped with mHeight minus y
''' because graphics y grows downward.
''' </summary>
Module modPlotValleyStageCalc
    '
    Public ActivePlot As Boolean
    ''' <summary>
    ''' Target panel for PlotTheData2; its Width, Height and Font set the plot size and label font,
    ''' so it must be assigned before that call.
    ''' </summary>
    Public PicBox As System.Windows.Forms.Panel

    ''' <summary>
    ''' Water-surface elevation as text; it is shown in the parameter line and handed to the
    ''' water-surface object, and PlotTheData2 converts it with CDbl, so there it must be numeric.
    ''' </summary>
    Public Stage As String
    ''' <summary>
    ''' Q, RP and Depth are only shown as text in the parameter line.
    ''' </summary>
    Public Q As String
    Public RP As String
    Public Depth As String
    ''' <summary>
    ''' When True, both drawing paths also draw the water-surface segments for Stage, labelled
    ''' "Valley Stage".
    ''' </summary>
    Public PlotWSLine As Boolean
    Public ToPrinter As Boolean



    ''' <summary>
    ''' Only elements 0 and 10 are set: left and right plot edges in mXP, bottom and top edges in
    ''' mYP, with y measured upward from the bottom of the drawing area.
    ''' </summary>
    Dim mXP() As Single
    Dim mYP() As Single
    '
    Dim dDmin As Double
    Dim dDMax As Double
    '
    Dim dXPlotMin As Double, dXPlotMax As Double
    Dim lNumXGridLines As Integer, lNumXLabelDigits As Integer
    Dim dYPlotMin As Double, dYPlotMax As Double
    Dim lNumYGridLines As Integer, lNumYLabelDigits As Integer
    '
    Dim mXDatMin As Single
    Dim mXDatMax As Single
    Dim mYDatMax As Single
    Dim mYDatMin As Single
    ''' <summary>
    ''' Space kept around the plot box, sized from measured text so tick labels and titles fit.
    ''' </summary>
    Dim mYBottomMargin As Single
    Dim mYTopMargin As Single
    Dim mXLeftMargin As Single
    Dim mXRightMargin As Single
    Dim mWidth As Single
    ''' <summary>
    ''' Full drawing height used to flip upward y values into graphics coordinates.
    ''' </summary>
    Dim mHeight As Single
    ''' <summary>
    ''' Drawing units per foot on each axis: plot box size divided by axis span.
    ''' </summary>
    Dim mXTwipsPerUnit As Single
    Dim mYTwipsPerUnit As Single
    Dim mNumSegments As Integer
    ''' <summary>
    ''' Cross-section being plotted; it supplies extents, points and water-surface segments, and
    ''' must be set before either drawing path runs.
    ''' </summary>
    Public mcValleyXSec As cXSectionData
    '
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        '================================================================================
        Try
            ' Builds a one-page landscape job for the printer named by SelectedPrinter. The job is
            ' shown in a preview dialog or sent straight to the printer, and any exception is
            ' shown in a message box instead of propagating.
            Dim printD As New System.Drawing.Printing.PrintDocument
            printD.PrinterSettings.PrinterName = SelectedPrinter
            ' pd_PrintPage does all the drawing; without this handler nothing is put on the page.
            AddHandler printD.PrintPage, AddressOf pd_PrintPage
            printD.DefaultPageSettings.Landscape = True
            If DoPreview = True Then
                Dim printP As New PrintPreviewDialog
                printP.Document = printD
                ' ShowDialog blocks while the preview raises PrintPage to render, so the document
                ' is disposed only after the dialog closes.
                printP.ShowDialog()
                printP.Dispose()
            Else
                printD.Print()
            End If
            printD.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Renders the plot on one page. A header goes above the margin rectangle, then the box,
    ''' profile, labels, grid, titles and optional water line are drawn as in PlotTheData2, but
    ''' positioned from the page bounds and set in 9-point Times New Roman.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        '=================================================================================================================
        Dim k As Integer

        Dim Pen1 As Pen
        Dim Pen2 As Pen

        Dim XText As Single, YText As Single
        Dim Font As System.Drawing.Font
        Dim Text As String, NumText As String
        Dim Y2 As Single, X2 As Single
        Dim DummyString As String
        Dim XTextHt As Single, YTextHt As Single
        'I after the x means current segment
        Dim XI As Single, YI As Single
        'I +1 after the x means next segment = last
        Dim XILast As Single, YILast As Single
        Dim XTextWid As Single
        Dim DXPixels As Single, DXDat As Single
        Dim DYPixels As Single, DYDat As Single
        '
        Dim XTextLen As Single
        Dim YTickTwips As Single
        Dim XTickValue As Single
        Dim YTickValue As Single
        Dim ycurrtext As Single
        Dim xtext2 As Single
        Dim ycurrtext2 As Single
        Dim cws As cWSLine
        Dim X1 As Single
        Dim x1values As Single
        Dim y1values As Single
        Dim xplot As Single
        Dim yplot As Single
        Dim X_title As Single
        Dim r As System.Drawing.Rectangle

        r = ev.MarginBounds

        YText = r.Top
        XText = r.Left

        ' The header starts halfway down the top margin.
        ycurrtext = YText / 2
        '
        xtext2 = 0
        YTextHt = 0

        XTextLen = 0

        Font = New System.Drawing.Font("Times New Roman", 10)

        Text = "VALLEY STAGE"
        YTextHt = ev.Graphics.MeasureString(Text, Font).Height
        ' The title width plus two zeros sets where the site ID starts, leaving a gap after the
        ' title.
        XTextLen = ev.Graphics.MeasureString(Text & "00", Font).Width
        xtext2 = XText
        ev.Graphics.DrawString(Text, Font, Brushes.Black, xtext2, ycurrtext, StringFormat.GenericTypographic)

        Font = New System.Drawing.Font("Times New Roman", 9)

        Text = SiteIDString()

        xtext2 = XText + XTextLen

        ev.Graphics.DrawString(Text, Font, Brushes.Black, xtext2, ycurrtext, StringFormat.GenericTypographic)

        YTextHt = ev.Graphics.MeasureString(Text, Font, 10000, StringFormat.GenericTypographic).Height

        ' Move down 1.2 line heights for the parameter line; ycurrtext later limits the top of the
        ' plot box.
        ycurrtext = ycurrtext + 1.2 * YTextHt

        Text = "RP = " & RP & " years, Q = " & Q & " cfs, Stage = " & Stage & " ft., Depth = " & Depth & " ft."
        YTextHt = ev.Graphics.MeasureString(Text, Font).Height
        xtext2 = XText
        ev.Graphics.DrawString(Text, Font, Brushes.Black, xtext2, ycurrtext)

        ycurrtext = ycurrtext + 1.1 * YTextHt


        Pen1 = New Pen(Color.Black, 1)
        Pen2 = New Pen(Color.Black, 2)


        ReDim mXP(10)
        ReDim mYP(10)
        dDmin = 0
        ' Depth runs from the lowest point, so elevations are shifted down by Ymin everywhere
        ' below.
        dDMax = mcValleyXSec.Ymax - mcValleyXSec.Ymin
        SetPlottingRange(mcValleyXSec.Xmin(), mcValleyXSec.Xmax(), dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax
        NumText = ""
        XTextWid = 0
        ' Step between horizontal grid values. Only the last (highest) label survives the loop,
        ' and padded it sizes the left margin. For example, Ymin 100 and depth 0 to 10 with 5
        ' lines gives step 2, labels 100.00 to 110.00, and measured text "00110.000".
        YTickTwips = (mYDatMax - mYDatMin) / lNumYGridLines
        YTickValue = mYDatMin + mcValleyXSec.Ymin - YTickTwips
        '
        For k = 0 To lNumYGridLines
            YTickValue = YTickValue + YTickTwips
            NumText = Format(YTickValue, "###,####,###,##0.00")
        Next k
        NumText = "00" & NumText & "0"
        XTextWid = ev.Graphics.MeasureString(NumText, Font).Width
        mXLeftMargin = XTextWid
        ' Same width search for the right-hand depth labels, which start at 0 and use
        ' lNumYLabelDigits decimals.
        YTickValue = -YTickTwips
        '
        For k = 0 To lNumYGridLines
            YTickValue = YTickValue + YTickTwips
            NumText = FormatNumber(YTickValue, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next k
        NumText = "0" & NumText & "00"
        XTextWid = ev.Graphics.MeasureString(NumText, Font).Width
        mXRightMargin = XTextWid
        YTextHt = ev.Graphics.MeasureString("Q", Font).Height
        ' The bottom margin leaves room for x tick labels; the top margin leaves room for the
        ' elevation and depth titles.
        mYBottomMargin = 2.6 * YTextHt
        mYTopMargin = 3 * YTextHt
        '
        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        mHeight = ev.PageBounds.Height
        ' Heights are measured up from the page bottom: the box bottom sits mYBottomMargin above
        ' the bottom margin line, and the box top sits mYTopMargin below the header text.
        mYP(0) = ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin
        mYP(10) = ev.PageBounds.Height - ycurrtext - mYTopMargin
        '
        '
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
        '
        '
        ev.Graphics.DrawLine(Pen1, mXP(0), mHeight - mYP(0), mXP(10), mHeight - mYP(0))
        ev.Graphics.DrawLine(Pen1, mXP(0), mHeight - mYP(10), mXP(10), mHeight - mYP(10))
        ev.Graphics.DrawLine(Pen1, mXP(0), mHeight - mYP(0), mXP(0), mHeight - mYP(10))
        ev.Graphics.DrawLine(Pen1, mXP(10), mHeight - mYP(0), mXP(10), mHeight - mYP(10))
        '
        ' DRAW THE DATA
        '
        With mcValleyXSec
            mNumSegments = .NumDataPoints - 1
            '
            Dim SegPen As New Pen(Color.Red, 2)
            ' Joins points k and k+1 for k from 1 to NumDataPoints-2, so points 1 through
            ' NumDataPoints-1 are connected; with fewer than three points no segment is drawn.
            For k = 1 To mNumSegments - 1
                XI = (.GetPointX(k) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                ' Elevation becomes depth above Ymin, is offset from the axis minimum, scaled,
                ' then raised by the box bottom.
                YI = (.GetPointY(k) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
                XILast = (.GetPointX(k + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YILast = (.GetPointY(k + 1) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
                ev.Graphics.DrawLine(SegPen, XI, mHeight - YI, XILast, mHeight - YILast)
            Next k
            SegPen.Dispose()
            '
            DXPixels = (mXP(10) - mXP(0)) / lNumXGridLines
            DXDat = (mXDatMax - mXDatMin) / lNumXGridLines
            XI = mXP(0) - DXPixels
            XTextHt = ev.Graphics.MeasureString("0", Font).Height
            ' Labels hang half a text height below the bottom axis, each centred on its tick.
            YI = mYP(0) - 0.5 * XTextHt
            XTickValue = mXDatMin - DXDat
            '
            For k = 0 To lNumXGridLines
                XI = XI + DXPixels
                XTickValue = XTickValue + DXDat
                Text = FormatNumber(XTickValue, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
                xplot = XI - ev.Graphics.MeasureString(Text, Font).Width / 2
                yplot = mHeight - YI
                ev.Graphics.DrawString(Text, Font, Brushes.Black, xplot, yplot)
            Next k
            '
            ' ======== DRAW VERTICAL GRID LINES ===========================
            '
            XI = mXP(0) - DXPixels
            ' Vertical grid lines start 0.4 text height below the axis, so they form tick marks,
            ' and run up to the box top.
            YI = mYP(0) - 0.5 * XTextHt + 0.1 * XTextHt

            For k = 0 To lNumXGridLines
                XI = XI + DXPixels
                ev.Graphics.DrawLine(Pen1, XI, mHeight - YI, XI, mHeight - mYP(10))
            Next k

            DYPixels = (mYP(10) - mYP(0)) / lNumYGridLines
            DYDat = (mYDatMax - mYDatMin) / lNumYGridLines
            YI = mYP(0) - DYPixels
            XTextWid = ev.Graphics.MeasureString("0", Font).Width
            XText = mXP(0)
            ' Left labels show elevation (depth plus Ymin), right-aligned one character width left
            ' of the box and vertically centred on each grid line.
            YTickValue = mYDatMin + mcValleyXSec.Ymin - DYDat

            For k = 0 To lNumYGridLines
                YTickValue = YTickValue + DYDat
                NumText = Format(YTickValue, "###,####,###,##0.00")
                YI = YI + DYPixels
                XPlot = XText - ev.Graphics.MeasureString(NumText, Font).Width - XTextWid
                YTextHt = ev.Graphics.MeasureString(NumText, Font).Height
                YPlot = mHeight - (YI + YTextHt / 2)
                ev.Graphics.DrawString(NumText, Font, Brushes.Black, XPlot, YPlot)
            Next k
            '
            ' READ Y Axis TEXT
            '
            YI = mYP(0) - DYPixels
            ' Right labels show depth from 0, left-aligned one character width right of the box.
            XText = mXP(10)
            '
            XTextWid = ev.Graphics.MeasureString("0", Font).Width
            XText = XText + XTextWid
            '
            YTickValue = -DYDat
            '
            For k = 0 To lNumYGridLines
                YTickValue = YTickValue + DYDat
                NumText = FormatNumber(YTickValue, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
                YI = YI + DYPixels
                XPlot = XText
                YPlot = mHeight - (YI + ev.Graphics.MeasureString(NumText, Font).Height / 2)
                ev.Graphics.DrawString(NumText, Font, Brushes.Black, XPlot, YPlot)
            Next k
            '
            XTextWid = ev.Graphics.MeasureString("0", Font).Width

            ' Horizontal grid lines overhang both sides by 0.8 character width as tick marks.
            X1 = mXP(0) - 0.8 * XTextWid
            X2 = mXP(10) + 0.8 * XTextWid

            YI = mYP(0) - DYPixels

            For k = 0 To lNumYGridLines
                YI = YI + DYPixels
                ev.Graphics.DrawLine(Pen1, X1, mHeight - YI, X2, mHeight - YI)
            Next k
            '
            XTextLen = ev.Graphics.MeasureString("S", Font).Width

            Text = "Station (ft)"

            X_title = (mXP(10) + mXP(0)) / 2

            xtext2 = X_title - ev.Graphics.MeasureString(Text, Font).Width / 2

            ' mHeight minus this value equals MarginBounds.Bottom minus one "S" width, so the
            ' station title's top sits that far above the bottom margin line.
            ycurrtext2 = ev.PageBounds.Height - ev.MarginBounds.Bottom + 1 * XTextLen

            ev.Graphics.DrawString(Text, Font, Brushes.Blue, xtext2, mHeight - ycurrtext2)

            Text = "Elevation (ft)"

            xtext2 = ev.MarginBounds.Left

            ' Axis titles sit two text heights above the box top: elevation at the left margin,
            ' depth right-aligned at the right margin.
            ycurrtext2 = mYP(10) + 2.0 * ev.Graphics.MeasureString(Text, Font).Height

            ev.Graphics.DrawString(Text, Font, Brushes.Blue, xtext2, mHeight - ycurrtext2)

            Text = "Depth (ft)"
            '
            xtext2 = ev.MarginBounds.Right - ev.Graphics.MeasureString(Text, Font).Width
            '
            YTextHt = ev.Graphics.MeasureString(Text, Font).Height
            ycurrtext2 = mYP(10) + 2.0 * YTextHt

            ev.Graphics.DrawString(Text, Font, Brushes.Blue, xtext2, mHeight - ycurrtext2)
            '
            If PlotWSLine = True Then

                cws = New cWSLine
                ' The stage text goes to the water-surface object, which GetWSPlotLines fills with
                ' segments; point columns 1 to 4 are used as x1, y1, x2, y2.
                cws.WSElev = Stage

                mcValleyXSec.GetWSPlotLines(cws)

                For k = 1 To cws.NumberOfLines
                    x1values = (cws.GetLinePoint(k, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                    y1values = (cws.GetLinePoint(k, 2) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
                    X2 = (cws.GetLinePoint(k, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                    Y2 = (cws.GetLinePoint(k, 4) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
                    '
                    '
                    ev.Graphics.DrawLine(New Pen(Color.Blue, 2), x1values, mHeight - y1values, X2, mHeight - Y2)
                Next

                ' The label is centred over the first segment's midpoint, with its bottom edge at
                ' the height of the segment's first end.
                If cws.NumberOfLines > 0 Then
                    k = 1
                    DummyString = "Valley Stage"
                    '
                    xplot = ((cws.GetLinePoint(k, 1) + cws.GetLinePoint(k, 3)) / 2 - mXDatMin) * mXTwipsPerUnit + mXP(0)
                    yplot = (cws.GetLinePoint(k, 2) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
                    '
                    xplot = xplot - ev.Graphics.MeasureString(DummyString, Font).Width / 2
                    yplot = mHeight - yplot - ev.Graphics.MeasureString(DummyString, Font).Height
                    ev.Graphics.DrawString(DummyString, Font, Brushes.Black, xplot, yplot)

                End If

            End If
            'mcValleyXSec
        End With

    End Sub

    ''' <summary>
    ''' Draws the same plot directly onto PicBox with the panel's font. Refresh first clears earlier
    ''' drawing, the box is placed from the panel size instead of page margins, and the parameter
    ''' line shares the row of the elevation title instead of a header.
    ''' </summary>
    Public Sub PlotTheData2()
        '======================
        PicBox.Refresh()
        Dim G As Graphics = PicBox.CreateGraphics()
        Dim Pen1 As New Pen(Color.Black, 1)
        Dim Pen2 As New Pen(Color.Red, 2)
        Dim Pen3 As New Pen(Color.Blue, 2)
        Dim k As Integer
        Dim XTextWid As Single
        ReDim mXP(10)
        ReDim mYP(10)
        dDmin = 0
        dDMax = mcValleyXSec.Ymax - mcValleyXSec.Ymin
        SetPlottingRange(mcValleyXSec.Xmin(), mcValleyXSec.Xmax(), dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax
        ' Raises the top of the depth axis when the stage is deeper, so the water line stays
        ' inside the box. For example, Ymin 100, axis max 10 and Stage 112.5 make mYDatMax 12.5.
        ' CDbl throws if Stage is not numeric.
        If CDbl(Stage) - mcValleyXSec.Ymin > mYDatMax Then
            mYDatMax = CDbl(Stage) - mcValleyXSec.Ymin
        End If
        mWidth = PicBox.Width
        mHeight = PicBox.Height
        '
        Dim XText As Single
        Dim YText As Single
        Dim Text As String
        Dim NumText As String = ""
        Dim XTextHt As Single
        Dim XTextLen As Single
        Dim YTextHt As Single
        Dim YTextLen As Single
        Dim YTickTwips As Single
        Dim XI As Single, YI As Single
        Dim ileft As Single, XILast As Single, YILast As Single
        Dim XTickValue As Single, YTickValue As Single
        Dim DXPixels As Single, DXDat As Single
        Dim DYPixels As Single, DYDat As Single
        Dim cws As cWSLine
        Dim x2 As Single
        Dim xplot As Single
        Dim yplot As Single
        Dim x_title As Single
        Dim y_title As Single

        ' Widest left and right labels size the side margins, as in pd_PrintPage.
        YTickTwips = (mYDatMax - mYDatMin) / lNumYGridLines
        YTickValue = mYDatMin + mcValleyXSec.Ymin - YTickTwips
        '
        For k = 0 To lNumYGridLines
            YTickValue = YTickValue + YTickTwips
            NumText = Format(YTickValue, "###,####,###,##0.00")
        Next k
        NumText = "00" & NumText & "0"
        XTextLen = G.MeasureString(NumText, PicBox.Font).Width
        mXLeftMargin = XTextLen
        YTickValue = -YTickTwips
        '
        For k = 0 To lNumYGridLines
            YTickValue = YTickValue + YTickTwips
            NumText = FormatNumber(YTickValue, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next k
        NumText = "0" & NumText & "00"
        XTextLen = G.MeasureString(NumText, PicBox.Font).Width
        mXRightMargin = XTextLen

        YTextHt = G.MeasureString("Q", PicBox.Font).Height
        ' 3.6 line heights here against 2.6 on the page, because the station title is drawn inside
        ' the panel rather than below a page margin.
        mYBottomMargin = 3.6 * YTextHt
        mYTopMargin = 3 * YTextHt
        ' Box edges measured from the panel's left and bottom edges.
        mXP(0) = mXLeftMargin
        mXP(10) = mWidth - mXRightMargin
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
        G.DrawLine(Pen1, mXP(0), mHeight - mYP(0), mXP(10), mHeight - mYP(0))
        G.DrawLine(Pen1, mXP(0), mHeight - mYP(10), mXP(10), mHeight - mYP(10))
        G.DrawLine(Pen1, mXP(0), mHeight - mYP(0), mXP(0), mHeight - mYP(10))
        G.DrawLine(Pen1, mXP(10), mHeight - mYP(0), mXP(10), mHeight - mYP(10))
        '
        ' DRAW THE DATA
        '
        With mcValleyXSec
            mNumSegments = .NumDataPoints - 1
            '
            For k = 1 To mNumSegments - 1
                XI = (.GetPointX(k) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YI = (.GetPointY(k) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
                XILast = (.GetPointX(k + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                YILast = (.GetPointY(k + 1) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
                G.DrawLine(Pen2, XI, mHeight - YI, XILast, mHeight - YILast)
            Next k
            '
            DXPixels = (mXP(10) - mXP(0)) / lNumXGridLines
            DXDat = (mXDatMax - mXDatMin) / lNumXGridLines
            ' ileft walks the x tick positions, starting one step before the left edge.
            ileft = mXP(0) - DXPixels
            XTextHt = G.MeasureString("0", PicBox.Font).Height
            YI = mYP(0) - 0.5 * XTextHt
            XTickValue = mXDatMin - DXDat
            '
            For k = 0 To lNumXGridLines
                ileft = ileft + DXPixels
                XTickValue = XTickValue + DXDat
                Text = FormatNumber(XTickValue, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
                xplot = ileft - G.MeasureString(Text, PicBox.Font).Width / 2
                yplot = mHeight - YI
                G.DrawString(Text, PicBox.Font, Brushes.Black, xplot, yplot)
            Next k
            '
            ' ======== DRAW VERTICAL GRID LINES ===========================
            '
            ileft = mXP(0) - DXPixels
            YI = mYP(0) - 0.5 * XTextHt + 0.1 * XTextHt
            '
            For k = 0 To lNumXGridLines
                ileft = ileft + DXPixels
                G.DrawLine(Pen1, ileft, mHeight - YI, ileft, mHeight - mYP(10))
            Next k
            '
            DYPixels = (mYP(10) - mYP(0)) / lNumYGridLines
            DYDat = (mYDatMax - mYDatMin) / lNumYGridLines
            YI = mYP(0) - DYPixels
            XTextWid = G.MeasureString("0", PicBox.Font).Width
            XText = mXP(0)
            YTickValue = mYDatMin + mcValleyXSec.Ymin - DYDat
            '
            For k = 0 To lNumYGridLines
                YTickValue = YTickValue + DYDat
                NumText = Format(YTickValue, "###,####,###,##0.00")
                YI = YI + DYPixels
                XPlot = XText - G.MeasureString(NumText, PicBox.Font).Width - XTextWid
                YTextHt = G.MeasureString(NumText, PicBox.Font).Height
                YPlot = mHeight - (YI + YTextHt / 2)
                G.DrawString(NumText, PicBox.Font, Brushes.Black, XPlot, YPlot)
            Next k
            '
            ' READ Y Axis TEXT
            '
            YI = mYP(0) - DYPixels
            XText = mXP(10)
            '
            XTextWid = G.MeasureString("0", PicBox.Font).Width
            XText = XText + XTextWid
            '
            YTickValue = -DYDat
            '
            For k = 0 To lNumYGridLines
                YTickValue = YTickValue + DYDat
                NumText = FormatNumber(YTickValue, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
                YI = YI + DYPixels
                XPlot = XText
                YPlot = mHeight - (YI + G.MeasureString(NumText, PicBox.Font).Height / 2)
                G.DrawString(NumText, PicBox.Font, Brushes.Black, XPlot, YPlot)
            Next k
            '
            XTextWid = G.MeasureString("0", PicBox.Font).Width

            XText = mXP(0) - 0.8 * XTextWid
            x2 = mXP(10) + 0.8 * XTextWid

            YI = mYP(0) - DYPixels

            For k = 0 To lNumYGridLines
                YI = YI + DYPixels
                G.DrawLine(Pen1, XText, mHeight - YI, x2, mHeight - YI)
            Next k
            '
            YTextLen = G.MeasureString("S", PicBox.Font).Width

            Text = "Station (ft)"

            X_title = (mXP(10) + mXP(0)) / 2

            XText = X_title - G.MeasureString(Text, PicBox.Font).Width / 2

            ' The station title's top sits two "S" widths above the panel bottom.
            Y_title = 2 * YTextLen

            G.DrawString(Text, PicBox.Font, Brushes.Blue, XText, mHeight - Y_title)


            Text = "Elevation (ft)"

            XText = G.MeasureString("00", PicBox.Font).Width

            Y_title = mYP(10) + 2.0 * G.MeasureString(Text, PicBox.Font).Height

            G.DrawString(Text, PicBox.Font, Brushes.Blue, XText, mHeight - Y_title)
            'Plot WS Elevation Text
            '
            XText = G.MeasureString("00Elevation (ft)" & "000", PicBox.Font).Width
            '
            Text = "RP = " & RP & " years, Q = " & Q & " cfs, Stage = " & Stage & " ft., Depth = " & Depth & " ft."

            G.DrawString(Text, PicBox.Font, Brushes.Black, XText, mHeight - Y_title)

            Text = "Depth (ft)"
            '
            XText = mWidth - G.MeasureString(Text, PicBox.Font).Width - G.MeasureString("00", PicBox.Font).Width

            YTextHt = G.MeasureString(Text, PicBox.Font).Height

            Y_title = mYP(10) + 2.0 * YTextHt

            G.DrawString(Text, PicBox.Font, Brushes.Blue, XText, mHeight - Y_title)
            '
            If PlotWSLine = True Then

                cws = New cWSLine
                cws.WSElev = Stage

                mcValleyXSec.GetWSPlotLines(cws)

                For k = 1 To cws.NumberOfLines
                    XI = (cws.GetLinePoint(k, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                    YI = (cws.GetLinePoint(k, 2) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
                    XILast = (cws.GetLinePoint(k, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
                    YILast = (cws.GetLinePoint(k, 4) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
                    G.DrawLine(Pen3, XI, mHeight - YI, XILast, mHeight - YILast)
                Next

                Text = ""

                ' The label is centred over the first water segment, with its bottom edge at that
                ' segment's first-end height.
                If cws.NumberOfLines > 0 Then
                    k = 1
                    Text = "Valley Stage"
                    '
                    xplot = ((cws.GetLinePoint(k, 1) + cws.GetLinePoint(k, 3)) / 2 - mXDatMin) * mXTwipsPerUnit + mXP(0)
                    yplot = (cws.GetLinePoint(k, 2) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
                    '
                    XText = xplot - G.MeasureString(Text, PicBox.Font).Width / 2
                    YText = mHeight - yplot - G.MeasureString(Text, PicBox.Font).Height
                    G.DrawString(Text, PicBox.Font, Brushes.Black, XText, YText)
                End If
            End If
            'mcValleyXSec
        End With
        ' A Graphics from CreateGraphics belongs to the caller, so it is released here.
        G.Dispose()


    End Sub


End Module
