Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing

''' <summary>
''' Draws one bridge cross-section from the caller-set xdata, cPiers and PlotPiers, either on PicBox
''' or on a printed page. Both routines recompute and overwrite the shared range and scale fields,
''' so whichever ran last owns them. Vertical positions are measured upward from the bottom and
''' flipped with mHeight - y only when drawing.
''' </summary>
Module modPlotBridgeCrossSection
    '#######################################################################################################################################################
    '    THESE VARIABLES ARE SET BY THE CALLING PROCESS
    Public xdata As cBridgeXSection
    Public PlotPiers As Boolean 'plot piers on cross-section or not
    Public PicBox As Panel
    ''' <summary>
    ''' cPiers is read only when PlotPiers is True. xdata must be set before either routine runs.
    ''' </summary>
    Public cPiers As cPiers
    '    END OF CALLER SET
    '#######################################################################################################################################################

    '#######################################################################################################################################################
    '    PRIVATE VARIABLES
    '    PLOT AREA PARAMETERS
    Private mYBottomMargin As Single 'length above bottom border of graph for X axis
    Private mYTopMargin As Single     'length below top border of graph for Y axis
    Private mXLeftMargin As Single      'length to right of left border of graph for Y axis
    Private mXRightMargin As Single       'length to left of right border of graph coordinate
    Private mLeftAxisShift As Single
    Private mRightAxisShift As Single
    Private mTopBorderShift As Single
    Private mWidth As Single              'canvas width
    Private mHeight As Single
    Private mXP() As Single         'canvas coordinates
    Private mYP() As Single

    'data ranges
    Private mXDatMin As Single
    Private mXDatMax As Single
    Private mYDatMax As Single
    Private mYDatMin As Single

    Private mNumSegments As Integer        'number segments of channel actually plotted.
    Private mXTwipsPerUnit As Single        'conversion factor between canvas units and model units
    Private mYTwipsPerUnit As Single        '

    Private mMannNX() As Single         'canvas coordinates
    Private mMannNY() As Single
    Private mMannNLabel() As String
    Private mMannNHBarShift As Single
    Private mMannNVTopShift As Single
    Private mMannNVBottomShift As Single
    Private mOBShift As Single
    '    PLOT PARAMETERS
    Private dXPlotMin As Double
    Private dXPlotMax As Double
    Private lNumXGridLines As Integer
    Private lNumXLabelDigits As Integer
    Private dLowValleyElev As Double 'in model units - subtracted from elevations to give depths
    Private dYPlotMin As Double
    Private dYPlotMax As Double
    Private lNumYGridLines As Integer
    Private lNumYLabelDigits As Integer
    '    DEPTH RANGE, controlled here
    Private dDmin As Double
    Private dDMax As Double
    '    END OF PRIVATE VARIABLES
    '#######################################################################################################################################################

    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try
            Dim pd As New PrintDocument()
            pd.PrinterSettings.PrinterName = SelectedPrinter
            AddHandler pd.PrintPage, New PrintPageEventHandler(AddressOf pd_PrintPage)

            ' Set before Print or preview, so the page bounds handed to pd_PrintPage are
            ' landscape.
            pd.DefaultPageSettings.Landscape = True

            If DoPreview Then
                Dim ppvw As New PrintPreviewDialog()

                ppvw.Document = pd
                ppvw.ShowDialog()
            Else
                pd.Print()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lays out the page from MarginBounds in this order: title and site line at the top, then the
    ''' plot box and axis labels, the ground line, the lower deck and, if asked, the piers.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, _
            ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim dElevs() As Double
        Dim telev As Double, tstation As Double, tdepth As Double, tbotelev As Double, ttopelev As Double
        'coordinates for drawing on the page
        Dim XA As Single, YA As Single, XB As Single, YB As Single
        Dim XX1 As Single, YY1 As Single, XX2 As Single, YY2 As Single
        Dim i As Integer, iloc As Integer
        Dim TopMargin As Single, LeftMargin As Single
        Dim rrect As Rectangle
        Dim hbr As HatchBrush
        Dim deck() As Double
        Dim pen As Pen, penS As Pen
        LeftMargin = ev.MarginBounds.Left
        TopMargin = ev.MarginBounds.Top
        Dim SmallBuff As Single, LargeFontHt As Single, LargeFontWd As Single
        Dim Buff As Single, BuffX As Single
        Dim BuffXS As Single, BuffYS As Single 'used in piers
        ' The title starts half the top margin down from the page top.
        SmallBuff = TopMargin / 2
        BuffXS = 0
        pen = New Pen(Color.Black, 1)
        penS = New Pen(Color.Black, 2)
        LargeFontWd = 0
        LargeFontHt = 0
        Dim font As Font = New Font("Times New Roman", 10, FontStyle.Bold)
        Dim mmess As String
        mmess = "BRIDGE CROSS-SECTION"
        If (PlotPiers) Then mmess = "BRIDGE CROSS-SECTION WITH PIERS"
        LargeFontHt = ev.Graphics.MeasureString(mmess, font).Height
        ' The "00" widens the measured title, so the site line starts two digits' width after it.
        LargeFontWd = ev.Graphics.MeasureString(mmess & "00", font).Width
        BuffXS = LeftMargin
        ev.Graphics.DrawString(mmess, font, Brushes.Black, BuffXS, SmallBuff)
        font.Dispose()
        font = New Font("Times New Roman", 9)
        mmess = SiteIDString()
        BuffXS = LeftMargin + LargeFontWd
        ' Shifting down by the height difference puts the smaller site line's bottom level with
        ' the title's bottom.
        SmallBuff = SmallBuff + LargeFontHt - ev.Graphics.MeasureString(mmess, font).Height
        ev.Graphics.DrawString(mmess, font, Brushes.Black, BuffXS, SmallBuff)
        ' SmallBuff now holds the height used by the heading. The plot box is placed below it.
        SmallBuff = SmallBuff + 1.1 * LargeFontHt
        ReDim mXP(10)
        ReDim mYP(10)
        mNumSegments = xdata.NumDataPoints() - 1
        'store these values for future reference: dLowValleyElev will be subtracted from elevations,
        'and the dXPLotMin line becomes the y axis. Also, the coordinate system for piers and section both have the same X and Y data.
        SetPlottingRange(xdata.Xmin(), xdata.Xmax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        ' The depth axis starts at 0, the lowest ground point. For example, Ymin 100.0 and Ymax
        ' 112.5 give dDMax 12.5.
        dDmin = 0
        dDMax = xdata.Ymax() - xdata.Ymin()
        Dim newstring As String = ""
        If PlotPiers Then
            cPiers.SortAscending()

            For i = 1 To cPiers.NumActivePiers()
                iloc = cPiers.SortedIndex(i)
                ' Raises the depth range so the highest pier top plus 0.1 ft stays inside the
                ' plot. For example, a top at 115.0 over a low point of 100.0 gives 15.1.
                If (cPiers.PierTOP(iloc) + 0.1 - xdata.Ymin()) > dDMax Then
                    dDMax = cPiers.PierTOP(iloc) + 0.1 - xdata.Ymin() 'this is where the pier top will go on plot coordinates
                End If
            Next
        End If
        dLowValleyElev = xdata.Ymin()
        'store these values for future reference: dLowValleyElev will be subtracted from elevations.
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mXDatMin = CSng(dXPlotMin)
        mXDatMax = CSng(dXPlotMax)
        mYDatMin = CSng(dYPlotMin)
        mYDatMax = CSng(dYPlotMax)
        '    SET LABELS AND DIMENSIONS FOR PLOT COORDINATES

        Dim YStep As Single, XStep As Single, YStepModel As Single, XStepModel As Single
        Dim dum As Single
        BuffX = 0
        'first find the maximum string size
        YStepModel = CSng((mYDatMax - mYDatMin) / lNumYGridLines)
        dum = mYDatMin + dLowValleyElev - YStepModel
        For i = 0 To lNumYGridLines
            dum = dum + YStepModel
            newstring = FormatNumber(dum, 2, TriState.True, TriState.False, TriState.True)
        Next i
        newstring = "00" & newstring & "0"
        BuffX = ev.Graphics.MeasureString(newstring, font).Width
        'set the margin distance
        mXLeftMargin = BuffX
        'now scale
        dum = mYDatMin - YStepModel
        ' The right margin works the same way, using depth values with lNumYLabelDigits as the
        ' depth labels do.
        For i = 0 To lNumYGridLines
            dum = dum + YStepModel
            newstring = FormatNumber(dum, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next i
        newstring = "0" & newstring & "00"
        BuffX = ev.Graphics.MeasureString(newstring, font).Width
        mXRightMargin = BuffX
        'now get the height of the page
        mHeight = ev.PageBounds.Height
        'set bottom line for plot.
        Buff = ev.Graphics.MeasureString("Q", font).Height
        mYBottomMargin = 2.6 * Buff
        mYTopMargin = 3 * Buff
        'set limits for plot coordinates
        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        ' mYP is measured up from the page bottom. With a page height of 850 and
        ' MarginBounds.Bottom 800, mYP(0) = 50 + mYBottomMargin, so mHeight - mYP(0) puts the axis
        ' mYBottomMargin above the bottom margin.
        mYP(0) = ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin
        ' On the page the top border lands at SmallBuff + mYTopMargin. This keeps the heading
        ' clear and leaves room for the axis titles drawn two lines above the box.
        mYP(10) = ev.PageBounds.Height - SmallBuff - mYTopMargin
        ' Canvas units per foot. For example, a box from 100 to 900 over stations 0 to 400 gives 2
        ' per foot, so station 150 lands at 100 + 150*2 = 400. SetPlottingRange must return max >
        ' min: the Single division gives Infinity or NaN, not an exception, when they are equal.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)
        'now put in the four border lines

        ev.Graphics.DrawLine(pen, mXP(0), mHeight - mYP(0), mXP(10), mHeight - mYP(0))
        ev.Graphics.DrawLine(pen, mXP(0), mHeight - mYP(10), mXP(10), mHeight - mYP(10))
        ev.Graphics.DrawLine(pen, mXP(0), mHeight - mYP(0), mXP(0), mHeight - mYP(10))
        ev.Graphics.DrawLine(pen, mXP(10), mHeight - mYP(0), mXP(10), mHeight - mYP(10))
        'now plot the x-section top elevations
        Using segPen As New Pen(Color.Red, 2)
            For i = 1 To mNumSegments - 1
                XA = CSng(((xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit) + mXP(0))
                ' Elevation minus dLowValleyElev is depth, so the lowest ground point sits at depth 0.
                YA = CSng(((xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)))
                XB = CSng(((xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit) + mXP(0))
                YB = CSng(((xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)))
                ev.Graphics.DrawLine(segPen, XA, mHeight - YA, XB, mHeight - YB)
            Next i
        End Using
        'now do the X-axis values
        XStepModel = CSng((mXP(10) - mXP(0)) / lNumXGridLines)
        XStep = CSng((mXDatMax - mXDatMin) / lNumXGridLines)
        XA = mXP(0) - XStepModel
        'get height
        Buff = ev.Graphics.MeasureString("0", font).Height
        ' After the flip, each label's top sits half a text line below the axis.
        YA = mYP(0) - 0.5 * Buff
        BuffX = mXDatMin - XStep
        For i = 0 To lNumXGridLines
            XA = XA + XStepModel
            BuffX = BuffX + XStep
            newstring = FormatNumber(BuffX, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            ' Centres each station label on its grid line.
            BuffXS = XA - ev.Graphics.MeasureString(newstring, font).Width / 2
            BuffYS = mHeight - YA
            ev.Graphics.DrawString(newstring, font, Brushes.Black, BuffXS, BuffYS)
        Next i
        'draw verticals
        XA = mXP(0) - XStepModel
        ' Verticals start 0.4 line below the axis, so they show as ticks, and stop at the top
        ' border.
        YA = mYP(0) - 0.5 * Buff + 0.1 * Buff
        For i = 0 To lNumXGridLines
            XA = XA + XStepModel
            ev.Graphics.DrawLine(pen, XA, mHeight - YA, XA, mHeight - mYP(10))
        Next i
        'do main Y-axis -- mYP(0) corresponds to dYPlotMin, mYP(10) corresponds to dYPlotMAX
        YStepModel = CSng((mYP(10) - mYP(0)) / lNumYGridLines)
        YStep = CSng(((mYDatMax - mYDatMin) / lNumYGridLines))
        YA = mYP(0) - YStepModel
        BuffX = ev.Graphics.MeasureString("0", font).Width    'find buff
        XA = mXP(0)
        ' Left labels add dLowValleyElev back so they read as elevations. The right side labels
        ' the same grid lines as depths.
        dum = mYDatMin + dLowValleyElev - YStep
        For i = 0 To lNumYGridLines
            dum = dum + YStep
            newstring = Format(dum, "###,####,###,##0.00")
            YA = YA + YStepModel
            BuffXS = XA - ev.Graphics.MeasureString(newstring, font).Width - BuffX
            Buff = ev.Graphics.MeasureString(newstring, font).Height
            ' Centres each label vertically on its grid line.
            BuffYS = mHeight - (YA + Buff / 2)
            ev.Graphics.DrawString(newstring, font, Brushes.Black, BuffXS, BuffYS)
        Next i
        'LABEL Y-AXIS, SIDE 1, LABELS DEPTH
        YA = mYP(0) - YStepModel
        XA = mXP(10) + ev.Graphics.MeasureString("0", font).Width    'find buff
        dum = mYDatMin - YStep
        For i = 0 To lNumYGridLines
            dum = dum + YStep
            newstring = FormatNumber(dum, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            YA = YA + YStepModel
            BuffXS = XA
            BuffYS = mHeight - (YA + ev.Graphics.MeasureString(newstring, font).Height / 2)
            ev.Graphics.DrawString(newstring, font, Brushes.Black, BuffXS, BuffYS)
        Next i
        'draw horizontals
        BuffX = ev.Graphics.MeasureString("0", font).Width
        ' Horizontals extend 0.8 character width past both borders as ticks.
        XA = CSng(mXP(0) - 0.8 * BuffX)
        XB = CSng(mXP(10) + 0.8 * BuffX)
        YA = mYP(0) - YStepModel
        For i = 0 To lNumYGridLines
            YA = YA + YStepModel
            ev.Graphics.DrawLine(pen, XA, mHeight - YA, XB, mHeight - YA)
        Next i
        Buff = ev.Graphics.MeasureString("S", font).Width
        newstring = "Station (ft)"
        XA = (mXP(10) + mXP(0)) / 2 - ev.Graphics.MeasureString(newstring, font).Width / 2
        YA = ev.PageBounds.Height - ev.MarginBounds.Bottom + 1 * Buff
        BuffXS = XA
        BuffYS = mHeight - YA
        ev.Graphics.DrawString(newstring, font, Brushes.Blue, BuffXS, BuffYS)
        newstring = "Elevation (ft)"
        XA = ev.MarginBounds.Left
        YA = mYP(10) + 2 * ev.Graphics.MeasureString(newstring, font).Height
        BuffXS = XA
        BuffYS = mHeight - YA
        ev.Graphics.DrawString(newstring, font, Brushes.Blue, BuffXS, BuffYS)
        newstring = "Depth (ft)"
        XA = ev.MarginBounds.Right - ev.Graphics.MeasureString(newstring, font).Width
        Buff = ev.Graphics.MeasureString(newstring, font).Height
        YA = CSng(mYP(10) + 2 * Buff)
        BuffXS = XA
        BuffYS = mHeight - YA
        ev.Graphics.DrawString(newstring, font, Brushes.Blue, BuffXS, BuffYS)
        'lower deck data
        ReDim deck(1)
        ' deck(0), deck(1) and deck(2), deck(3) are read as station and elevation at the two ends,
        ' so LowerDeckData must fill at least four entries.
        If (xdata.ValidDeckData()) Then
            xdata.LowerDeckData(deck)
            XA = CSng(((deck(0) - mXDatMin) * mXTwipsPerUnit) + mXP(0))
            YA = CSng(((deck(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)))
            XB = CSng(((deck(2) - mXDatMin) * mXTwipsPerUnit) + mXP(0))
            YB = CSng(((deck(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)))
            ev.Graphics.DrawLine(New Pen(Color.Green, 2), XA, mHeight - YA, XB, mHeight - YB)
        End If
        ' Without piers the page is complete here.
        If (Not PlotPiers) Then
            pen.Dispose()
            penS.Dispose()
            font.Dispose()
            Exit Sub
        End If
        ' PLOT THE PIER ELEVATIONS
        telev = 0
        ttopelev = 0
        tstation = 0
        tbotelev = 0
        tdepth = 0
        cPiers.SortAscending()
        hbr = New HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, Color.White)
        For i = 1 To cPiers.NumActivePiers()
            iloc = cPiers.SortedIndex(i) 'pier index for rectangle coordinates
            ' The pier spans half its width on either side of its station.
            tdepth = cPiers.PierWidth(iloc) 'use tdepth here for width
            tdepth = tdepth / 2
            tstation = cPiers(iloc) 'always in station
            ' Ground elevation is taken at both pier faces. The lower of the two becomes the pier
            ' bottom, so the hatching reaches the ground on the low side.
            tbotelev = xdata.ElevFromStation((tstation - tdepth))
            ttopelev = xdata.ElevFromStation((tstation + tdepth))
            If (ttopelev < tbotelev) Then tbotelev = ttopelev
            telev = cPiers.PierTOP(iloc)

            'XX1, YY1 is the lower left corner of the pier rectangle in canvas units
            'XX2 and YY2 are upper right of rectangle
            XX1 = CSng((tstation - tdepth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YY1 = CSng((tbotelev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            XX2 = CSng((tstation + tdepth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YY2 = CSng((telev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            'fill routine has begin point on canvas as upper left point, then specified width and height
            rrect.X = XX1
            rrect.Y = mHeight - YY2
            rrect.Width = XX2 - XX1
            rrect.Height = YY2 - YY1
            ev.Graphics.FillRectangle(hbr, rrect)
            ev.Graphics.DrawRectangle(pen, rrect)
        Next i
        hbr.Dispose()
        pen.Dispose()
        penS.Dispose()
        font.Dispose()
    End Sub

    ''' <summary>
    ''' Screen version of the same plot, sized to PicBox and using its font. Margins are measured
    ''' from the panel edges rather than from page margins.
    ''' </summary>
    Public Sub PlotTheBridgeCrossSection()
        '===================================================================================================================================================================================
        'PLOTS THE BRIDGE CROSS-SECTION, INCLUDING THE LOWER DECK AND THE PIERS
        '===================================================================================================================================================================================
        PicBox.Refresh()
        ' Refresh clears the old drawing first. Lines drawn through CreateGraphics last only until
        ' the panel next repaints.
        Dim g As Graphics = PicBox.CreateGraphics
        Dim rrect As Rectangle
        Dim hbr As HatchBrush
        Dim tpen, penX, penS As Pen
        penX = New Pen(Color.Black, 1)
        tpen = New Pen(Color.Red, 2)
        penS = New Pen(Color.LawnGreen, 2)
        Dim XA, XB, YA, YB As Single, i As Integer, iloc As Integer
        Dim XX1, YY1, XX2, YY2 As Single
        ReDim mXP(10)
        ReDim mYP(10)
        mNumSegments = xdata.NumDataPoints() - 1
        'store these values for future reference: dLowValleyElev will be subtracted from elevations,
        'and the dXPLotMin line becomes the y axis. Also, the coordinate system for piers and section both have the same X and Y data.
        SetPlottingRange(xdata.Xmin(), xdata.Xmax(), dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        dDmin = 0
        dDMax = xdata.Ymax() - xdata.Ymin()
        Dim YStep As Single, XStep As Single, YStepModel As Single, XStepModel As Single
        Dim newstring As String

        Dim dum As Single
        Dim deck() As Double
        If PlotPiers Then
            cPiers.SortAscending()
            For i = 1 To cPiers.NumActivePiers()
                iloc = cPiers.SortedIndex(i)
                If (cPiers.PierTOP(iloc) + 0.1 - xdata.Ymin()) > dDMax Then
                    dDMax = cPiers.PierTOP(iloc) + 0.1 - xdata.Ymin() 'this is where the pier top will go on plot coordinates
                End If
            Next
        End If
        dLowValleyElev = xdata.Ymin()
        'store these values for future reference: dLowValleyElev will be subtracted from elevations.
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mXDatMin = CSng(dXPlotMin)
        mXDatMax = CSng(dXPlotMax)
        mYDatMin = CSng(dYPlotMin)
        mYDatMax = CSng(dYPlotMax)
        mWidth = PicBox.Width
        mHeight = PicBox.Height

        '    SET LABELS AND DIMENSIONS FOR PLOT COORDINATES

        Dim BuffX As Single, BuffY As Single
        Dim BuffXS As Single, BuffYS As Single 'used in piers
        '    FIND LABEL WIDTHS AND RESET PLOTAREA LEFT BOUNDARY

        BuffX = 0
        newstring = ""
        'first find the maximum string size
        YStepModel = CSng((mYDatMax - mYDatMin) / lNumYGridLines)
        dum = mYDatMin + dLowValleyElev - YStepModel
        For i = 0 To lNumYGridLines
            dum = dum + YStepModel
            newstring = FormatNumber(dum, 2, TriState.True, TriState.False, TriState.True)
        Next i
        newstring = "00" & newstring & "0"
        BuffX = g.MeasureString(newstring, PicBox.Font).Width
        'set the margin distance
        mXLeftMargin = BuffX
        'now scale
        dum = mYDatMin - YStepModel
        For i = 0 To lNumYGridLines
            dum = dum + YStepModel
            newstring = FormatNumber(dum, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next i
        newstring = "0" & newstring & "00"
        BuffX = g.MeasureString(newstring, PicBox.Font).Width
        mXRightMargin = BuffX
        'set bottom line for plot.
        BuffY = g.MeasureString("Q", PicBox.Font).Height
        ' A bottom margin of 3.6 lines leaves room below the axis for the station labels and for
        ' the Station title, placed 2 character widths above the panel bottom.
        mYBottomMargin = 3.6 * BuffY
        mYTopMargin = 3 * BuffY

        'set limits for plot coordinates
        mXP(0) = mXLeftMargin
        mXP(10) = mWidth - mXRightMargin
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin

        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        'now put in the four border lines

        g.DrawLine(penX, mXP(0), mHeight - mYP(0), mXP(10), mHeight - mYP(0))
        g.DrawLine(penX, mXP(0), mHeight - mYP(10), mXP(10), mHeight - mYP(10))
        g.DrawLine(penX, mXP(0), mHeight - mYP(0), mXP(0), mHeight - mYP(10))
        g.DrawLine(penX, mXP(10), mHeight - mYP(0), mXP(10), mHeight - mYP(10))

        For i = 1 To mNumSegments - 1
            XA = CSng(((xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit) + mXP(0))
            YA = CSng(((xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)))
            XB = CSng(((xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit) + mXP(0))
            YB = CSng(((xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)))
            g.DrawLine(tpen, XA, mHeight - YA, XB, mHeight - YB)
        Next i
        'now do the X-axis values

        XStepModel = CSng((mXP(10) - mXP(0)) / lNumXGridLines)
        XStep = CSng((mXDatMax - mXDatMin) / lNumXGridLines)
        XA = mXP(0) - XStepModel
        'get height
        BuffY = g.MeasureString("0", PicBox.Font).Height
        YA = mYP(0) - 0.5 * BuffY
        BuffX = mXDatMin - XStep
        For i = 0 To lNumXGridLines
            XA = XA + XStepModel
            BuffX = BuffX + XStep
            newstring = FormatNumber(BuffX, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            BuffXS = XA - g.MeasureString(newstring, PicBox.Font).Width / 2
            BuffYS = mHeight - YA
            g.DrawString(newstring, PicBox.Font, Brushes.Black, BuffXS, BuffYS)
        Next i
        'draw verticals
        XA = mXP(0) - XStepModel
        YA = mYP(0) - 0.5 * BuffY + 0.1 * BuffY
        For i = 0 To lNumXGridLines
            XA = XA + XStepModel
            g.DrawLine(penX, XA, mHeight - YA, XA, mHeight - mYP(10))
        Next i

        'do main Y-axis -- mYP(0) corresponds to dYPlotMin, mYP(10) corresponds to dYPlotMAX
        YStepModel = CSng((mYP(10) - mYP(0)) / lNumYGridLines)
        YStep = CSng(((mYDatMax - mYDatMin) / lNumYGridLines))
        YA = mYP(0) - YStepModel
        BuffX = g.MeasureString("0", PicBox.Font).Width    'find buff
        XA = mXP(0)
        dum = mYDatMin + dLowValleyElev - YStep
        For i = 0 To lNumYGridLines
            dum = dum + YStep
            newstring = Format(dum, "###,####,###,##0.00")
            YA = YA + YStepModel
            BuffXS = XA - g.MeasureString(newstring, PicBox.Font).Width - BuffX
            BuffY = g.MeasureString(newstring, PicBox.Font).Height
            BuffYS = mHeight - (YA + BuffY / 2)
            g.DrawString(newstring, PicBox.Font, Brushes.Black, BuffXS, BuffYS)

        Next i

        'LABEL Y-AXIS, SIDE 1, LABELS DEPTH
        YA = mYP(0) - YStepModel
        XA = mXP(10) + g.MeasureString("0", PicBox.Font).Width    'find buff
        dum = mYDatMin - YStep
        For i = 0 To lNumYGridLines
            dum = dum + YStep
            newstring = FormatNumber(dum, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            YA = YA + YStepModel
            BuffXS = XA
            BuffYS = mHeight - (YA + g.MeasureString(newstring, PicBox.Font).Height / 2)
            g.DrawString(newstring, PicBox.Font, Brushes.Black, BuffXS, BuffYS)
        Next i
        'draw horizontals
        BuffX = g.MeasureString("0", PicBox.Font).Width
        XA = CSng(mXP(0) - 0.8 * BuffX)
        XB = CSng(mXP(10) + 0.8 * BuffX)
        YA = mYP(0) - YStepModel
        For i = 0 To lNumYGridLines
            YA = YA + YStepModel
            g.DrawLine(penX, XA, mHeight - YA, XB, mHeight - YA)
        Next i
        BuffY = g.MeasureString("S", PicBox.Font).Width
        newstring = "Station (ft)"
        XA = (mXP(10) + mXP(0)) / 2 - g.MeasureString(newstring, PicBox.Font).Width / 2
        YA = 2 * BuffY
        BuffXS = XA
        BuffYS = mHeight - YA
        g.DrawString(newstring, PicBox.Font, Brushes.Blue, BuffXS, BuffYS)
        newstring = "Elevation (ft)"
        XA = g.MeasureString("00", PicBox.Font).Width
        YA = mYP(10) + 2 * g.MeasureString(newstring, PicBox.Font).Height
        BuffXS = XA
        BuffYS = mHeight - YA
        g.DrawString(newstring, PicBox.Font, Brushes.Blue, BuffXS, BuffYS)
        newstring = "Depth (ft)"
        XA = mWidth - g.MeasureString(newstring, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        BuffY = g.MeasureString(newstring, PicBox.Font).Height
        YA = CSng(mYP(10) + 2 * BuffY)
        BuffXS = XA
        BuffYS = mHeight - YA
        g.DrawString(newstring, PicBox.Font, Brushes.Blue, BuffXS, BuffYS)
        ReDim deck(1)
        If (xdata.ValidDeckData()) Then
            xdata.LowerDeckData(deck)
            XA = CSng(((deck(0) - mXDatMin) * mXTwipsPerUnit) + mXP(0))
            YA = CSng(((deck(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)))
            XB = CSng(((deck(2) - mXDatMin) * mXTwipsPerUnit) + mXP(0))
            YB = CSng(((deck(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)))
            g.DrawLine(penS, XA, mHeight - YA, XB, mHeight - YB)
        End If
        ' The Graphics from CreateGraphics is disposed on both exits.
        If (Not PlotPiers) Then
            g.Dispose()
            Exit Sub
        End If
        Dim telev As Double, tstation As Double, tdepth As Double, tbotelev As Double, ttopelev As Double
        telev = 0
        ttopelev = 0
        tstation = 0
        tbotelev = 0
        tdepth = 0
        cPiers.SortAscending()
        hbr = New HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, Color.White)
        For i = 1 To cPiers.NumActivePiers()
            iloc = cPiers.SortedIndex(i) 'pier index for rectangle coordinates
            tdepth = cPiers.PierWidth(iloc) 'use tdepth here for width
            tdepth = tdepth / 2
            tstation = cPiers.PierStation(iloc) 'always in station
            tbotelev = xdata.ElevFromStation((tstation - tdepth))
            ttopelev = xdata.ElevFromStation((tstation + tdepth))
            If (ttopelev < tbotelev) Then tbotelev = ttopelev
            telev = cPiers.PierTOP(iloc)
            'XX1, YY1 is the lower left corner of the pier rectangle in canvas units
            'XX2 and YY2 are upper right of rectangle
            XX1 = CSng((tstation - tdepth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YY1 = CSng((tbotelev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            XX2 = CSng((tstation + tdepth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YY2 = CSng((telev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            'fill routine has begin point on canvas as upper left point, then specified width and height
            rrect.X = CSng(XX1)
            rrect.Y = CSng(mHeight - YY2)
            rrect.Width = CSng(XX2 - XX1)
            rrect.Height = CSng(YY2 - YY1)
            g.FillRectangle(hbr, rrect)
            g.DrawRectangle(penX, rrect)
        Next i
        g.Dispose()
    End Sub

End Module
