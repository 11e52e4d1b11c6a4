' Draws a bridge cross-section scour plot, either onto the PicBox panel through PlotTheData or
' onto one printed landscape page through SendToPrinter and its PrintPage handler. Both paths run
' the same steps. They read the abutment plotting elevations, size the X and Y ranges from the
' section, pier tops and scour elevations, and size the side margins from the Y labels. They then
' map data to drawing units and draw the ground line, grid, labels, deck, piers and the
' contraction and abutment scour marks. Module fields carry the scale, margins and plot corners
' from each main routine to its helpers, so the helpers only work after that routine has set them.
' PicBox, mcScour, xdata and cPiers must be assigned before any drawing.
Option Strict Off
Option Explicit On

Imports System

Imports System.Drawing
Imports System.Math
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing.Text


Module modScourPlot
    ''' <summary>
    ''' Panel drawn on by PlotTheData. Its width and height set the plot area, and its Font is used
    ''' for every screen label, so it must be assigned before any screen drawing.
    ''' </summary>
    Public PicBox As Panel
    'all graphics - used in all plotting routines
    Private g As Graphics

    ''' <summary>
    ''' Font for printed text. It is created and replaced inside pd_PrintPage and disposed at its
    ''' end. PrintThePiers and FindPrintMarginsFromData read it, so they only work while a page is
    ''' being drawn.
    ''' </summary>
    Private printFont As Font
    ''' <summary>
    ''' Raw text of the left elevation. CheckAbutmentScourPlotElevations parses it, and the drawing
    ''' code converts it again with CDbl, but only when that parse succeeded.
    ''' </summary>
    Public msLeftAbutPlotElev As String 'abutment elevation to plot the scour
    ''' <summary>
    ''' Right-side counterpart, handled by the same rules as the left string.
    ''' </summary>
    Public msRightAbutPlotElev As String 'abutment elevation to plot the scour
    ''' <summary>
    ''' Parsed values of the two strings; each one means something only while its matching flag
    ''' below is True.
    ''' </summary>
    Private mLeftAbutPlotElev As Double, mRightAbutPlotElev As Double
    ''' <summary>
    ''' Set by CheckAbutmentScourPlotElevations. A side is drawn and widens the Y range only when
    ''' its flag is True. The missing flag is True when either side is absent, and it drives
    ''' DisplayMessageForMissingAbutmentElevation.
    ''' </summary>
    Private mIsLeftAbutPlotElev As Boolean, mIsRightAbutPlotElev As Boolean, mIsMissingAbutPlotElev As Boolean
    ''' <summary>
    ''' Room in drawing units between the plot bottom and the bottom bound, set from the text height
    ''' on each draw: 3.6 heights on screen, 2.6 heights on the page.
    ''' </summary>
    Private mYBottomMargin As Single
    Private mYTopMargin As Single
    ''' <summary>
    ''' Room for the left Y labels, measured by the margin routines before the corners in mXP are
    ''' set.
    ''' </summary>
    Private mXLeftMargin As Single
    Private mXRightMargin As Single
    Private mLeftAxisShift As Single
    Private mRightAxisShift As Single
    Private mTopBorderShift As Single
    ''' <summary>
    ''' Panel width; only the screen path sets and uses it.
    ''' </summary>
    Private mWidth As Single
    ''' <summary>
    ''' Height used to flip Y. Every point is computed upward from the bottom and then drawn at
    ''' mHeight minus that value, because drawing Y grows downward. It holds the panel height on
    ''' screen and the page height when printing.
    ''' </summary>
    Private mHeight As Single

    ''' <summary>
    ''' Only elements 0 and 10 are ever used: mXP(0) is the left end and mXP(10) the right end of
    ''' the plot area, in drawing units.
    ''' </summary>
    Private mXP() As Single ' PIXEL array of X coordinates
    ''' <summary>
    ''' mYP(0) is the bottom and mYP(10) the top of the plot area, both measured upward before the
    ''' mHeight flip.
    ''' </summary>
    Private mYP() As Single ' PIXEL array of y coordinates
    ''' <summary>
    ''' Single copies of the rounded plotting range; every data-to-drawing conversion subtracts
    ''' these minimums.
    ''' </summary>
    Private mXDatMin As Single 'data value Min X on graph
    Private mXDatMax As Single 'data value Max X on graph
    Private mYDatMax As Single 'data value Max Y on graph
    Private mYDatMin As Single 'data value Min Y on graph

    ''' <summary>
    ''' Number of ground-line segments, one less than the section's point count.
    ''' </summary>
    Private mNumSegments As Integer
    ''' <summary>
    ''' Drawing units per foot along X: (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin). A station x maps
    ''' to (x - mXDatMin) * this + mXP(0); e.g. 800 units over 0 to 200 ft gives 4 per foot, so
    ''' station 50 maps to mXP(0) + 200.
    ''' </summary>
    Private mXTwipsPerUnit As Single
    ''' <summary>
    ''' Same idea for Y. For example, a plot area 400 units tall over 90 to 110 ft gives 20 per
    ''' foot, so elevation 100 sits 200 units above mYP(0).
    ''' </summary>
    Private mYTwipsPerUnit As Single
    Private mMannNX() As Single
    Private mMannNY() As Single
    Private mMannNLabel() As String
    Private mMannNHBarShift As Single
    Private mMannNVTopShift As Single
    Private mMannNVBottomShift As Single
    Private mOBShift As Single
    'xdata properties
    Private dXPlotMin As Double
    Private dXPlotMax As Double
    ''' <summary>
    ''' Grid interval count produced along with the X range; the label loops run from 0 to this
    ''' count, so there is one more label than there are intervals.
    ''' </summary>
    Private lNumXGridLines As Integer
    Private lNumXLabelDigits As Integer

    ''' <summary>
    ''' Base subtracted from every elevation before mapping. Each plot sets it to 0, so it does not
    ''' move anything, and the left Y labels add it back.
    ''' </summary>
    Private dLowValleyElev As Double
    Private dYPlotMin As Double
    Private dYPlotMax As Double
    Private lNumYGridLines As Integer
    Private lNumYLabelDigits As Integer
    ''' <summary>
    ''' Lowest and highest elevations to show, widened by pier tops and by every scour elevation
    ''' before the Y range is rounded.
    ''' </summary>
    Private dDmin As Double
    Private dDMax As Double
    ''' <summary>
    ''' When True, DisplayMessageForMissingAbutmentElevation returns without showing anything.
    ''' </summary>
    Public mbToPrinter As Boolean
    ''' <summary>
    ''' Width of the digit 0 in the current font; a quarter of it is the gap between a scour tick's
    ''' right end and its value label.
    ''' </summary>
    Private ScourLabelOffset As Single

    ''' <summary>
    ''' Scour results shown on the plot; every value is read from entry 1 of its array, as (1) or
    ''' (1, k).
    ''' </summary>
    Public mcScour As cScour
    Public xdata As cBridgeXSection
    Public cPiers As cPiers
    ''' <summary>
    ''' Only decides whether pier tops and pier scour elevations widen the Y range; the pier drawing
    ''' helpers are called whether or not it is set.
    ''' </summary>
    Public bPlotPiers As Boolean
    ''' <summary>
    ''' Prints one landscape page on the printer named in modPrinters, or shows it in a modal
    ''' preview when DoPreview is True. The Using blocks dispose the document and the dialog. Any
    ''' exception reaching this method is shown in a message box instead of being passed to the
    ''' caller.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)

        Try
            'create new instance of PrintDocument object to print
            Using pd As New System.Drawing.Printing.PrintDocument
                pd.PrinterSettings.PrinterName = modPrinters.SelectedPrinter
                'create event handler for PrintPage event
                'the PrintPage event is raised for each page to be printed
                AddHandler pd.PrintPage, AddressOf pd_PrintPage
                ' Landscape gives the cross-section the wider side of the paper.
                pd.DefaultPageSettings.Landscape = True
                'add the code to open a print preview window or send it to the printer
                If DoPreview Then
                    ' The preview dialog raises PrintPage itself to render, so the same handler
                    ' draws both the preview and the real printout.
                    Using dlg As New PrintPreviewDialog
                        dlg.Document = pd
                        dlg.ShowDialog()
                    End Using
                Else
                    pd.Print()
                End If
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    'This is the pd Print subroutine
    Private Sub pd_PrintPage(ByVal sender As Object,
           ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        ' Builds the printed page in page units. Title lines go in the space above the top margin,
        ' then the same plot as PlotTheData is placed inside ev.MarginBounds and drawn with
        ' printFont. The title position, scale fields, corners and printFont set here are all read
        ' later by PrintThePiers, so the order of steps matters.
        Dim dStart As Double
        Dim dLeftLowElev As Double, dRightLowElev As Double
        Dim dLowerDeckElev() As Double, dLowWaterElev As Double, dStationMain As Double
        Dim dDepth As Double
        Dim dDensity As Double, ds As Double, dXP3 As Single, dXR As Single, dYR As Single
        Dim dXP As Single, dYP As Single
        Dim k As Integer, kk As Integer, ind As Integer, i As Integer
        Dim XStart As Single

        '-------------------------------------------------------------------------------
        ' Create pens to draw with
        '-------------------------------------------------------------------------------
        Dim myPen As Pen = New Pen(Color.Black, 1) 'Axes lines and text
        Dim DataPen As Pen = New Pen(Color.Red, 2) 'Data Left Ditch thalweg
        Dim DeckPen As Pen = New Pen(Color.LawnGreen, 2) 'Data Deck
        Dim bluePen As Pen = New Pen(Color.Red, 1) ' for labels etc
        Dim DashPen As Pen = New Pen(Color.Blue, 1) 'for brink points
        Dim BankPen As Pen = New Pen(Color.Black, 2)

        Dim X As Single, XR As Single
        Dim XP As Single, YP As Single, XPA As Single, XPB As Single, YPB As Single
        Dim XLabel As Single, YLabel As Single
        Dim s As String
        Dim sString As String
        Dim YPageBottom As Single
        Dim dXMain As Double
        Dim sTitleline As String
        Dim XPageTitleLeft As Single
        Dim YPageTitletop As Single
        Dim TextHeight As Single
        Dim TextWidth As Single


        ' The top margin is the band the title lines are packed into; the title starts halfway
        ' down it and the plot starts below the last title line.
        YPageBottom = ev.MarginBounds.Top ' get margins for printing

        XStart = ev.MarginBounds.Left
        ' Add Page Title and location details
        '----------------------------------
        YPageTitletop = YPageBottom / 2

        '-----------------------------------------------------------------

        XPageTitleLeft = 0
        TextWidth = 0
        TextHeight = 0
        ' Bold title font. After the title it is replaced by a 9-point regular font, which is used
        ' for all remaining page text, including the pier labels.
        printFont = New Font("Times New Roman", 10, FontStyle.Bold)
        sTitleline = ""

        'print scourPlot Title
        If mcScour.ScourWithOverTopping Then
            sTitleline = "Bridge Scour - WITH Overtopping:"
        Else
            sTitleline = "Bridge Scour - NO Overtopping:"
        End If

        ' The title's height and width are kept so the site ID can follow straight after the title
        ' and the next lines can be spaced at 1.1 title heights.
        TextHeight = ev.Graphics.MeasureString(sTitleline, printFont).Height
        TextWidth = ev.Graphics.MeasureString(sTitleline & "", printFont).Width
        XPageTitleLeft = XStart

        ev.Graphics.DrawString(sTitleline, printFont, System.Drawing.Brushes.Black, XPageTitleLeft, YPageTitletop)

        printFont.Dispose()
        printFont = New Font("Times New Roman", 9)
        sTitleline = modSiteIdentification.SiteIDString()
        ' The site ID starts exactly where the bold title ends.
        XPageTitleLeft = XStart + TextWidth
        ' Lowers the smaller site ID by the difference in text heights, so its bottom lines up
        ' with the bottom of the larger bold title.
        YPageTitletop = YPageTitletop + TextHeight - ev.Graphics.MeasureString(sTitleline, printFont).Height
        ev.Graphics.DrawString(sTitleline, printFont, System.Drawing.Brushes.Black, XPageTitleLeft, YPageTitletop)
        ' Steps 1.1 title heights down. After the next line YPageTitletop sits just under the
        ' title block and decides where the plot top goes.
        YPageTitletop = CSng(YPageTitletop + 1.1 * TextHeight)
        ' Return period and discharge from entry 1, with the discharge rounded to a whole number.
        sTitleline = "RP = " & mcScour.FW_RP(1) & " Q = " & CStr(Math.Round(mcScour.FW_Q(1), 0))
        XPageTitleLeft = XStart
        ev.Graphics.DrawString(sTitleline, printFont, System.Drawing.Brushes.Black, XPageTitleLeft, YPageTitletop)
        YPageTitletop = CSng(YPageTitletop + 1.1 * TextHeight)

        '----------
        ind = 0
        k = 0

        ' Refreshes the abutment flags and parsed elevations from the strings before the range or
        ' the drawing uses any of them.
        CheckAbutmentScourPlotElevations()


        ' Measured with the 9-point page font, so the label gaps scale with the printed text.
        ScourLabelOffset = ev.Graphics.MeasureString("0", printFont).Width 'small offset from last point
        ReDim mXP(10)
        ReDim mYP(10)
        ' The ground loop below uses this count to draw one line per pair of neighbouring points.
        mNumSegments = xdata.NumDataPoints - 1

        ' Load form-level regular and irregular data arrays
        '--------------------------------------------------

        SetPlottingRange(xdata.Xmin - 10, xdata.Xmax + 10, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        ' The X range set just above pads the section by 10 ft on each side, so the abutment marks
        ' drawn 5 ft outside the section ends stay inside the plot. The Y limits start from the
        ' section's own lowest and highest points.
        dDmin = xdata.Ymin
        dDMax = xdata.Ymax
        'the piers and their scour elevations widen the Y limits
        If bPlotPiers Then
            ' Each active pier can raise the top to 0.1 ft above its top and lower the bottom to
            ' its CSU or Laursen scour elevation. The scour arrays are read by loop position k,
            ' and the pier top by the sorted index.
            For k = 1 To cPiers.NumActivePiers
                ind = cPiers.SortedIndex(k)
                If cPiers.PierTOP(ind) + 0.1 > dDMax Then dDMax = cPiers.PierTOP(ind) + 0.1
                If mcScour.Piers_CSU_ScourElev(1, k) < dDmin Then dDmin = mcScour.Piers_CSU_ScourElev(1, k)
                If mcScour.Piers_Laursen_ScourElev(1, k) < dDmin Then dDmin = mcScour.Piers_Laursen_ScourElev(1, k)
            Next k
        End If
        'Scour Elevations
        If mcScour.LiveBed Then
            ' Contraction scour elevation is the lowest ground point minus the live-bed or
            ' clear-water depth. For example, Ymin 95 with depth 3 puts the line at 92, and dStart
            ' 87 keeps 5 ft of room below it.
            dStart = xdata.Ymin - mcScour.LiveBedYs(1) - 5
            dLowWaterElev = xdata.Ymin - mcScour.LiveBedYs(1)
            dDepth = mcScour.LiveBedYs(1)
        Else
            dStart = xdata.Ymin - mcScour.ClearWaterYs(1) - 5
            dLowWaterElev = xdata.Ymin - mcScour.ClearWaterYs(1)
            dDepth = mcScour.ClearWaterYs(1)
        End If
        ' Only lowers the bottom limit; a shallower scour leaves the earlier limit in place.
        If dStart < dDmin Then dDmin = dStart
        'scour elevation limitation
        '---------------------------
        'Left Abutment Elev
        If mIsLeftAbutPlotElev Then
            ' Only the deeper of the Froehlich and HIRE depths sets the limit, again with 5 ft
            ' spare. For example, elevation 100 with Froehlich 8 and HIRE 6 gives dStart 87.
            If mcScour.ys_Froehlich_LA(1) > mcScour.HIRE_LA_ys(1) Then
                dStart = mLeftAbutPlotElev - mcScour.ys_Froehlich_LA(1) - 5
            Else
                dStart = mLeftAbutPlotElev - mcScour.HIRE_LA_ys(1) - 5
            End If
            If dStart < dDmin Then dDmin = dStart
        End If

        'Right Abutment Elev
        If mIsRightAbutPlotElev Then
            ' Same rule for the right abutment, using its own two depths.
            If mcScour.ys_Froehlich_RA(1) > mcScour.HIRE_RA_ys(1) Then
                dStart = mRightAbutPlotElev - mcScour.ys_Froehlich_RA(1) - 5
            Else
                dStart = mRightAbutPlotElev - mcScour.HIRE_RA_ys(1) - 5
            End If
            If dStart < dDmin Then dDmin = dStart
        End If
        '---------------------------
        ' Set the plotting range to begin at the Base Elevation
        '------------------------------------------------------
        dLowValleyElev = 0

        ' Rounds the widened limits into the Y range and grid count. The margins, scale and every
        ' Y position after this depend on these values.
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mXDatMin = CSng(dXPlotMin)
        mXDatMax = CSng(dXPlotMax)
        mYDatMin = CSng(dYPlotMin)
        mYDatMax = CSng(dYPlotMax)
        ' set margins and ranges
        mHeight = ev.PageBounds.Height
        ' Needs the Y range, lNumYGridLines and printFont set above; it sizes mXLeftMargin and
        ' mXRightMargin from the label widths.
        FindPrintMarginsFromData(ev)
        'y axis grid
        'y values

        TextHeight = ev.Graphics.MeasureString("Q", printFont).Height 'only use cap characters
        ' Bottom room holds the X labels and the station title, top room holds the elevation
        ' titles; both are sized in heights of a capital letter.
        mYBottomMargin = CSng(2.6 * TextHeight)
        mYTopMargin = CSng(2.5 * TextHeight)

        ' The X ends sit inside the page margins by the measured label widths.
        mXP(0) = CSng(ev.MarginBounds.Left + mXLeftMargin)
        mXP(10) = CSng(ev.MarginBounds.Right - mXRightMargin)
        ' Y is measured upward from the page bottom, so after the mHeight flip the plot bottom
        ' lands at MarginBounds.Bottom - mYBottomMargin.
        mYP(0) = CSng(ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin)
        ' After the flip the plot top lands at YPageTitletop + mYTopMargin, just under the title
        ' lines.
        mYP(10) = CSng(ev.PageBounds.Height - YPageTitletop - mYTopMargin)
        ' Scales are fixed from here on; the ground, deck, piers and scour marks all use the same
        ' two factors and corners.
        mXTwipsPerUnit = CSng((mXP(10) - mXP(0)) / (mXDatMax - mXDatMin))
        mYTwipsPerUnit = CSng((mYP(10) - mYP(0)) / (mYDatMax - mYDatMin))

        ' "Main Channel Data
        '---------------------
        For i = 1 To mNumSegments - 1
            ' Each pass draws the ground segment from point i to point i + 1. Along the way it
            ' sums the stations of start points lying at the minimum elevation, within 0.001 ft,
            ' to place the contraction line. dStationMain and kk start at 0 as fresh locals.
            XR = CSng((xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ' dXP3 and dYR hold the Y of the segment ends, and XR and dXR hold their X; all four
            ' are flipped with mHeight only when drawn.
            dXP3 = CSng((xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            'stations at the lowest channel elevation are averaged to place the contraction scour line
            If Abs(xdata.Ymin - xdata.GetPointY(i)) < 0.001 Then
                dStationMain = dStationMain + xdata.GetPointX(i)
                kk = kk + 1
            End If
            dXR = CSng((xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            dYR = CSng((xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

            ev.Graphics.DrawLine(DataPen, XR, CSng(mHeight - dXP3), dXR, CSng(mHeight - dYR))
        Next i

        ' The far end of the last segment is never a segment start in the loop, so it is tested
        ' here on its own.
        If Abs(xdata.Ymin - xdata.GetPointY(mNumSegments)) < 0.001 Then
            dStationMain = dStationMain + xdata.GetPointX(mNumSegments)
            kk = kk + 1
        End If

        ' If no point is at the minimum, the line is centred between Xmin and Xmax. Otherwise it
        ' goes at the mean station; e.g. minimum points at 40 and 60 give 50.
        If (kk < 1) Then
            dStationMain = (xdata.Xmin + xdata.Xmax) / 2
        Else
            dStationMain = dStationMain / kk
        End If

        'print x tic labels normal x-axis variables
        dDensity = CSng((mXP(10) - mXP(0)) / lNumXGridLines)
        ' dDensity is drawing units per X interval and dXP is feet per interval. Both running
        ' values start one step before the axis, so the first pass lands exactly on mXDatMin.
        dXP = CSng((mXDatMax - mXDatMin) / (lNumXGridLines))
        X = CSng(mXP(0) - dDensity)
        TextHeight = ev.Graphics.MeasureString("0", printFont).Height
        ' X labels hang half a text height below the plot bottom.
        dYP = CSng(mYP(0) - 0.5 * TextHeight)
        ds = mXDatMin - dXP
        For i = 0 To lNumXGridLines
            X = CSng(X + dDensity)
            ds = ds + dXP
            ' Uses the digit count that came with the X range; a leading zero is kept and digit
            ' grouping is on.
            s = FormatNumber(ds, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)

            ' Centres each label horizontally on its grid position.
            XP = CSng(X - ev.Graphics.MeasureString(s, printFont).Width / 2)
            YP = mHeight - dYP
            ev.Graphics.DrawString(s, printFont, System.Drawing.Brushes.Black, XP, YP)
        Next i
        ' Vertical grid lines run from just under the label row up to the plot top, one at each
        ' label position.
        X = CSng(mXP(0) - dDensity)
        dYP = CSng(mYP(0) - 0.5 * TextHeight + 0.1 * TextHeight) 'start .1 lower than ylabel center
        For i = 0 To lNumXGridLines
            X = CSng(X + dDensity)
            ev.Graphics.DrawLine(myPen, X, CSng(mHeight - dYP), X, CSng(mHeight - mYP(10)))
        Next i
        ' X still holds the last grid position after the loop, so this draws the rightmost
        ' vertical line a second time.
        ev.Graphics.DrawLine(myPen, X, CSng(mHeight - dYP), X, CSng(mHeight - mYP(10)))

        ' Note text placed so its bottom rests on the plot bottom at the left corner.
        s = " Pier Scour Elevation = Mininum Channel Elevation - Pier Scour Depth"
        XP = mXP(0)
        YP = mHeight - mYP(0) - ev.Graphics.MeasureString(s, printFont).Height
        ev.Graphics.DrawString(s, printFont, System.Drawing.Brushes.Black, XP, YP)

        'print y tic_labels for left and right  y-axis variables
        dDensity = CSng((mYP(10) - mYP(0)) / (lNumYGridLines))
        ' dXR is reused here as feet per Y interval, while dDensity is drawing units per interval.
        dXR = CSng((mYDatMax - mYDatMin) / (lNumYGridLines))

        dYP = CSng(mYP(0) - dDensity)
        TextWidth = ev.Graphics.MeasureString("0", printFont).Width
        X = mXP(0)
        ' Left labels add dLowValleyElev back and always show two decimals.
        dRightLowElev = CSng(mYDatMin + dLowValleyElev - dXR)
        For i = 0 To lNumYGridLines
            dRightLowElev = CSng(dRightLowElev + dXR)
            s = FormatNumber(dRightLowElev, 2, TriState.True, TriState.False, TriState.True)
            'print left Low elevation

            dYP = CSng(dYP + dDensity)
            ' Right-aligned against the left axis with a one-digit gap, and vertically centred on
            ' its grid line.
            XP = CSng(X - ev.Graphics.MeasureString(s, printFont).Width - TextWidth) 'reduce X to shift left and right
            TextHeight = ev.Graphics.MeasureString(s, printFont).Height
            YP = mHeight - (dYP + TextHeight / 2)

            ev.Graphics.DrawString(s, printFont, System.Drawing.Brushes.Black, XP, YP)
        Next i
        dYP = CSng(mYP(0) - dDensity)
        ' Right labels start one digit width right of the plot and use the digit count from the Y
        ' range.
        X = CSng(mXP(10) + ev.Graphics.MeasureString("0", printFont).Width)
        dLeftLowElev = CSng(mYDatMin - dXR)
        For i = 0 To lNumYGridLines
            dLeftLowElev = CSng(dLeftLowElev + dXR)
            s = FormatNumber(dLeftLowElev, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            'print right elevation

            dYP = CSng(dYP + dDensity)

            XP = X
            YP = mHeight - (dYP + ev.Graphics.MeasureString(s, printFont).Height / 2)

            ev.Graphics.DrawString(s, printFont, System.Drawing.Brushes.Black, XP, YP)
        Next i

        TextWidth = ev.Graphics.MeasureString("0", printFont).Width
        ' Horizontal grid lines reach 0.8 digit widths past both axis ends, toward the labels.
        XPA = CSng(mXP(0) - 0.8 * TextWidth)
        XPB = CSng(mXP(10) + 0.8 * TextWidth)
        dYP = CSng(mYP(0) - dDensity)

        For i = 0 To lNumYGridLines
            dYP = CSng(dYP + dDensity)
            ev.Graphics.DrawLine(myPen, XPA, CSng(mHeight - dYP), XPB, CSng(mHeight - dYP))
        Next i

        ' TextHeight here holds the width of S, used as the unit for the station title's offset.
        TextHeight = ev.Graphics.MeasureString("S", printFont).Width
        sString = "Station (ft)"
        ' The station title is centred under the plot, 2.1 of those units below its bottom.
        X = CSng((mXP(10) + mXP(0)) / 2 - ev.Graphics.MeasureString(sString, printFont).Width / 2)
        dYP = CSng(mYP(0) - 2.1 * TextHeight)
        XP = X
        YP = mHeight - dYP

        ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Blue, XP, YP)

        sString = "Elevation (ft)"
        ' Left elevation title at the left page margin, two text heights above the plot top.
        X = ev.MarginBounds.Left
        'get y value to make the drawn point the bottom center of the string
        dYP = CSng(mYP(10) + 2 * (ev.Graphics.MeasureString(sString, printFont).Height))

        XP = X
        YP = mHeight - dYP
        ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Blue, XP, YP)
        sString = "Elevation (ft)"
        ' The right elevation title is placed so it ends at the right page margin.
        X = CSng(ev.MarginBounds.Right - ev.Graphics.MeasureString(sString, printFont).Width)
        TextHeight = ev.Graphics.MeasureString(sString, printFont).Height
        dYP = CSng(mYP(10) + 2 * TextHeight)
        XP = X
        YP = mHeight - dYP
        ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Blue, XP, YP)
        'plot deck using same axes as xdata
        'plot deck low line

        ReDim dLowerDeckElev(1)
        ' The deck is drawn only when the section reports valid deck data. Elements 0 to 3 are
        ' read after LowerDeckData as the x and y of the two line ends.
        If xdata.ValidDeckData Then
            xdata.LowerDeckData(dLowerDeckElev)
            XP = CSng((dLowerDeckElev(0) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = CSng((dLowerDeckElev(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            XPB = CSng((dLowerDeckElev(2) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YPB = CSng((dLowerDeckElev(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ev.Graphics.DrawLine(DeckPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
        End If
        'start the CSU pier code
        PrintThePiers(ev)

        ' Piers are drawn first, so this line and its labels land on top of them. dRightLowElev is
        ' reused as a 10 ft half-length, making the line span the main station ±10 ft, clipped to
        ' the section ends.
        dRightLowElev = 10
        dLeftLowElev = dStationMain - dRightLowElev
        If dLeftLowElev < xdata.Xmin Then dLeftLowElev = xdata.Xmin
        XP = CSng((dLeftLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
        ' The line sits at the contraction scour elevation found during the range step.
        YP = CSng((dLowWaterElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
        dXMain = dStationMain + dRightLowElev
        If dXMain > xdata.Xmax Then dXMain = xdata.Xmax
        XPB = CSng((dXMain - mXDatMin) * mXTwipsPerUnit + mXP(0))
        YPB = YP
        ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))

        sString = "Contraction"
        ' Name goes left of the line and "depth, elevation" to its right, both centred on it
        ' vertically; e.g. depth 3 at Ymin 95 shows "3, 92".
        XLabel = CSng(XP - ev.Graphics.MeasureString(sString, printFont).Width)
        YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height / 2
        ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)

        sString = Math.Round(dDepth, 1) & ", " & Math.Round(dLowWaterElev, 1)
        XLabel = XPB + ScourLabelOffset / 4
        YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height / 2
        ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)

        'print elevation at left and right abutments
        If mIsLeftAbutPlotElev Then
            XP = CSng((xdata.Xmin - 5 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            XPB = XP
            dLeftLowElev = CDbl(msLeftAbutPlotElev)
            YP = CSng((dLeftLowElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

            If mcScour.ys_Froehlich_LA(1) > mcScour.HIRE_LA_ys(1) Then
                dDepth = CDbl(msLeftAbutPlotElev) - mcScour.ys_Froehlich_LA(1)
            Else
                dDepth = CDbl(msLeftAbutPlotElev) - mcScour.HIRE_LA_ys(1)
            End If

            YPB = CSng((dDepth - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            sString = "Left-Abutment"
            ' Side name centred over the top end of the vertical line.
            XLabel = CSng(XP - ev.Graphics.MeasureString(sString, printFont).Width / 2)
            YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height
            ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)

            'print elevation at left and right abutments
            dDepth = CDbl(msLeftAbutPlotElev) - mcScour.ys_Froehlich_LA(1)
            YPB = CSng((dDepth - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

            dRightLowElev = 0.5
            XP = CSng((xdata.Xmin - 5 - dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = YPB
            XPB = CSng((xdata.Xmin - 5 + dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))

            ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            sString = "Froelich"
            XLabel = CSng(XP - ev.Graphics.MeasureString(sString, printFont).Width)
            YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height / 2
            ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)

            sString = Math.Round(mcScour.ys_Froehlich_LA(1), 1) & ", " & Math.Round(dDepth, 1)
            XLabel = XPB + ScourLabelOffset / 4
            YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height / 2
            ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)
            ' The HIRE tick is drawn only for a positive depth; e.g. 6 at elevation 100 draws at
            ' 94 labelled "6, 94".
            If mcScour.HIRE_LA_ys(1) > 0 Then
                dDepth = CDbl(msLeftAbutPlotElev) - mcScour.HIRE_LA_ys(1)
                YPB = CSng((dDepth - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
                dRightLowElev = 0.5
                XP = CSng((xdata.Xmin - 5 - dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
                YP = YPB
                XPB = CSng((xdata.Xmin - 5 + dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
                ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
                sString = "HIRE"
                XLabel = CSng(XP - ev.Graphics.MeasureString(sString, printFont).Width)
                YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height / 2
                ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)

                sString = Math.Round(mcScour.HIRE_LA_ys(1), 1) & ", " & Math.Round(dDepth, 1)
                XLabel = XPB + ScourLabelOffset / 4
                YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height / 2
                ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)
            End If
        End If


        If mIsRightAbutPlotElev Then
            ' Mirrors the left side 5 ft right of the section. dRightLowElev first holds the
            ' abutment elevation and later the 0.5 ft tick half-width; dLeftLowElev holds each
            ' scour elevation.
            XP = CSng((xdata.Xmax + 5 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            XPB = XP

            dRightLowElev = CDbl(msRightAbutPlotElev)

            YP = CSng((dRightLowElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            If mcScour.ys_Froehlich_RA(1) > mcScour.HIRE_RA_ys(1) Then
                dLeftLowElev = CDbl(msRightAbutPlotElev) - mcScour.ys_Froehlich_RA(1)
            Else
                dLeftLowElev = CDbl(msRightAbutPlotElev) - mcScour.HIRE_RA_ys(1)
            End If
            YPB = CSng((dLeftLowElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

            ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            sString = "Right-Abutment"
            XLabel = CSng(XP - ev.Graphics.MeasureString(sString, printFont).Width / 2)
            YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height
            ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)

            'print elevation at left and right abutments
            dLeftLowElev = CDbl(msRightAbutPlotElev) - mcScour.ys_Froehlich_RA(1)
            YPB = CSng((dLeftLowElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

            dRightLowElev = 0.5
            XP = CSng((xdata.Xmax + 5 - dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = YPB
            XPB = CSng((xdata.Xmax + 5 + dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))

            ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            sString = "Froelich"
            XLabel = CSng(XP - ev.Graphics.MeasureString(sString, printFont).Width)
            YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height / 2
            ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)

            sString = Math.Round(mcScour.ys_Froehlich_RA(1), 1) & ", " & Math.Round(dLeftLowElev, 1)
            XLabel = XPB + ScourLabelOffset / 4
            YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height / 2
            ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)
            'HIRE
            If mcScour.HIRE_RA_ys(1) > 0 Then
                dLeftLowElev = CDbl(msRightAbutPlotElev) - mcScour.HIRE_RA_ys(1)
                YPB = CSng((dLeftLowElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

                dRightLowElev = 0.5
                XP = CSng((xdata.Xmax + 5 - dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
                YP = YPB
                XPB = CSng((xdata.Xmax + 5 + dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))

                ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
                sString = "HIRE"
                XLabel = CSng(XP - ev.Graphics.MeasureString(sString, printFont).Width)
                YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height / 2
                ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)

                sString = Math.Round(mcScour.HIRE_RA_ys(1), 1) & ", " & Math.Round(dLeftLowElev, 1)
                XLabel = XPB + ScourLabelOffset / 4
                YLabel = mHeight - YP - ev.Graphics.MeasureString(sString, printFont).Height / 2
                ev.Graphics.DrawString(sString, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)
            End If
        End If
        ' Disposes every pen and font made in this handler; the Graphics belongs to the event and
        ' is left alone.
        myPen.Dispose()
        DataPen.Dispose()
        DeckPen.Dispose()
        bluePen.Dispose()
        DashPen.Dispose()
        BankPen.Dispose()
        printFont.Dispose()
    End Sub

    'Find printer margins needed for correct y tic label placement in Y direction
    Public Sub FindPrintMarginsFromData(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        ' We calculate margins based on the length of the y-axis labels.
        Dim s As String
        ' Sizes both side margins from the Y labels. Each loop keeps only its last label, the top
        ' one, and pads it with extra zeros to leave a gap from the axis. For example, a top label
        ' "110.00" is measured as "00110.000" on the left.
        Dim dLen As Single
        Dim dRightLowElev As Single
        Dim dStep As Single
        Dim i As Integer

        s = ""
        dLen = 0
        ' dStep is the Y grid interval in feet, matching the label loops in the plot routines.
        dStep = CSng((mYDatMax - mYDatMin) / (lNumYGridLines))


        ' Get margins needed for starting corners of the axes.
        dRightLowElev = CSng(mYDatMin + dLowValleyElev - dStep)
        For i = 0 To lNumYGridLines 'get characters to determine text width
            dRightLowElev = CSng(dRightLowElev + dStep)
            s = FormatNumber(dRightLowElev, 2, TriState.True, TriState.False, TriState.True)
        Next i
        s = "00" + s + "0" 'account for little space between y axis labels and actual grid
        dLen = ev.Graphics.MeasureString(s, printFont).Width
        mXLeftMargin = dLen


        'Right labels on the right y axis
        dRightLowElev = CSng(mYDatMin - dStep)
        For i = 0 To lNumYGridLines 'get characters to determine text width
            dRightLowElev = CSng(dRightLowElev + dStep)
            s = FormatNumber(dRightLowElev, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next i
        s = "0" + s + "00"
        dLen = ev.Graphics.MeasureString(s, printFont).Width
        mXRightMargin = dLen


    End Sub

    ''' <summary>
    ''' Draws the plot on PicBox through CreateGraphics. The panel does not keep what is drawn that
    ''' way, so the whole plot has to be redrawn on every call. The steps match pd_PrintPage, but
    ''' the area is the whole panel and text uses PicBox.Font.
    ''' </summary>
    Public Sub PlotTheData()
        ' g stays open until the end of this routine because FindPlotMarginsFromData and
        ' PlotThePiers draw or measure with it.
        g = PicBox.CreateGraphics

        Dim dStart As Double
        Dim dLeftLowElev As Double, dRightLowElev As Double
        Dim dLowerDeckElev() As Double, dLowWaterElev As Double, dStationMain As Double
        Dim dDepth As Double
        Dim dDensity As Double, ds As Double, dXP3 As Single, dXR As Single, dYR As Single
        Dim dXP As Single, dYP As Single
        Dim k As Integer, kk As Integer, ind As Integer, i As Integer

        '-------------------------------------------------------------------------------
        ' Create pens to draw with
        '-------------------------------------------------------------------------------
        Dim myPen As Pen = New Pen(Color.Black, 1) 'Axes lines and text
        Dim DataPen As Pen = New Pen(Color.Red, 2) 'Data Left Ditch thalweg
        Dim DeckPen As Pen = New Pen(Color.LawnGreen, 2) 'Data Deck
        Dim bluePen As Pen = New Pen(Color.Red, 1) ' for labels etc
        Dim DashPen As Pen = New Pen(Color.Blue, 1) 'for brink points
        Dim BankPen As Pen = New Pen(Color.Black, 2)

        Dim X As Single, XR As Single
        Dim XP As Single, YP As Single, XPA As Single, XPB As Single, YPB As Single
        Dim XLabel As Single, YLabel As Single
        Dim s As String
        Dim dXMain As Double
        Dim TextHeight As Single
        Dim TextWidth As Single

        '--------------------------------------------
        ' print scour plot questions and data
        '------------------------------------------
        ind = 0
        k = 0
        'configure the scour abutment elevations plotting
        'they are configured every time the screen is re-drawn
        CheckAbutmentScourPlotElevations()


        ' Measured with the panel font, so label gaps follow the screen text size.
        ScourLabelOffset = g.MeasureString("0", PicBox.Font).Width 'small offset from last point
        ReDim mXP(10)
        ReDim mYP(10)
        mNumSegments = xdata.NumDataPoints - 1

        ' Load form-level regular and irregular data arrays
        '--------------------------------------------------

        SetPlottingRange(xdata.Xmin - 10, xdata.Xmax + 10, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        ' Same 10 ft X padding and starting Y limits as the printed page.
        dDmin = xdata.Ymin
        dDMax = xdata.Ymax
        'the piers and their scour elevations widen the Y limits
        If bPlotPiers Then
            ' Piers widen the Y limits by the same rules as on the printed page.
            For k = 1 To cPiers.NumActivePiers
                ind = cPiers.SortedIndex(k)
                If cPiers.PierTOP(ind) + 0.1 > dDMax Then dDMax = cPiers.PierTOP(ind) + 0.1
                If mcScour.Piers_CSU_ScourElev(1, k) < dDmin Then dDmin = mcScour.Piers_CSU_ScourElev(1, k)
                If mcScour.Piers_Laursen_ScourElev(1, k) < dDmin Then dDmin = mcScour.Piers_Laursen_ScourElev(1, k)
            Next k
        End If
        'Scour Elevations
        If mcScour.LiveBed Then
            ' Contraction scour elevation and depth are chosen from the live-bed or clear-water
            ' result, with 5 ft spare below.
            dStart = xdata.Ymin - mcScour.LiveBedYs(1) - 5
            dLowWaterElev = xdata.Ymin - mcScour.LiveBedYs(1)
            dDepth = mcScour.LiveBedYs(1)
        Else
            dStart = xdata.Ymin - mcScour.ClearWaterYs(1) - 5
            dLowWaterElev = xdata.Ymin - mcScour.ClearWaterYs(1)
            dDepth = mcScour.ClearWaterYs(1)
        End If
        If dStart < dDmin Then dDmin = dStart
        'scour elevation limitation
        '---------------------------
        'Left Abutment Elev
        If mIsLeftAbutPlotElev Then
            ' The deeper abutment depth lowers the bottom limit, with 5 ft spare, as on the page.
            If mcScour.ys_Froehlich_LA(1) > mcScour.HIRE_LA_ys(1) Then
                dStart = mLeftAbutPlotElev - mcScour.ys_Froehlich_LA(1) - 5
            Else
                dStart = mLeftAbutPlotElev - mcScour.HIRE_LA_ys(1) - 5
            End If
            If dStart < dDmin Then dDmin = dStart
        End If

        'Right Abutment Elev
        If mIsRightAbutPlotElev Then
            If mcScour.ys_Froehlich_RA(1) > mcScour.HIRE_RA_ys(1) Then
                dStart = mRightAbutPlotElev - mcScour.ys_Froehlich_RA(1) - 5
            Else
                dStart = mRightAbutPlotElev - mcScour.HIRE_RA_ys(1) - 5
            End If
            If dStart < dDmin Then dDmin = dStart
        End If
        '---------------------------
        ' Set the plotting range to begin at the Base Elevation
        '------------------------------------------------------
        dLowValleyElev = 0

        ' Rounded Y range; the margins, scale and every label below depend on it.
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)
        mXDatMin = CSng(dXPlotMin)
        mXDatMax = CSng(dXPlotMax)
        mYDatMin = CSng(dYPlotMin)
        mYDatMax = CSng(dYPlotMax)
        ' set margins and ranges
        mWidth = PicBox.Width
        mHeight = PicBox.Height
        ' Needs g, PicBox.Font and the Y range set above.
        FindPlotMarginsFromData()
        'y axis grid
        'y values

        TextHeight = g.MeasureString("Q", PicBox.Font).Height 'only use cap characters
        ' More room above and below than on paper: 3.6 and 3 text heights.
        mYBottomMargin = CSng(3.6 * TextHeight)
        mYTopMargin = CSng(3 * TextHeight)

        ' The bottom and top are measured up from the panel bottom, so after the flip the plot top
        ' sits mYTopMargin below the panel top.
        mXP(0) = CSng(mXLeftMargin)
        mXP(10) = CSng(mWidth - mXRightMargin)
        mYP(0) = CSng(mYBottomMargin)
        mYP(10) = CSng(mHeight - mYTopMargin)
        ' Scales for the screen, used by the ground, deck, pier and scour drawing below.
        mXTwipsPerUnit = CSng((mXP(10) - mXP(0)) / (mXDatMax - mXDatMin))
        mYTwipsPerUnit = CSng((mYP(10) - mYP(0)) / (mYDatMax - mYDatMin))

        ' "Main Channel Data
        '---------------------
        For i = 1 To mNumSegments - 1
            ' Draws the ground segment by segment and averages the stations of points at the
            ' minimum elevation, exactly as on the page.
            XR = CSng((xdata.GetPointX(i) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            dXP3 = CSng((xdata.GetPointY(i) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            'stations at the lowest channel elevation are averaged to place the contraction scour line
            If Abs(xdata.Ymin - xdata.GetPointY(i)) < 0.001 Then
                dStationMain = dStationMain + xdata.GetPointX(i)
                kk = kk + 1
            End If
            dXR = CSng((xdata.GetPointX(i + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            dYR = CSng((xdata.GetPointY(i + 1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

            g.DrawLine(DataPen, XR, CSng(mHeight - dXP3), dXR, CSng(mHeight - dYR))
        Next i

        ' The last point is tested separately because it never starts a segment.
        If Abs(xdata.Ymin - xdata.GetPointY(mNumSegments)) < 0.001 Then
            dStationMain = dStationMain + xdata.GetPointX(mNumSegments)
            kk = kk + 1
        End If

        ' Falls back to the middle of the section when no point matched the minimum.
        If (kk < 1) Then
            dStationMain = (xdata.Xmin + xdata.Xmax) / 2
        Else
            dStationMain = dStationMain / kk
        End If

        'print x tic labels normal x-axis variables
        dDensity = CSng((mXP(10) - mXP(0)) / lNumXGridLines)
        ' Interval sizes for the X labels and grid; both running values start one step early so
        ' the first pass is the axis start.
        dXP = CSng((mXDatMax - mXDatMin) / (lNumXGridLines))
        X = CSng(mXP(0) - dDensity)
        TextHeight = g.MeasureString("0", PicBox.Font).Height
        dYP = CSng(mYP(0) - 0.5 * TextHeight)
        ds = mXDatMin - dXP
        For i = 0 To lNumXGridLines
            X = CSng(X + dDensity)
            ds = ds + dXP
            s = FormatNumber(ds, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)

            ' Each X label is centred on its grid position.
            XP = CSng(X - g.MeasureString(s, PicBox.Font).Width / 2)
            YP = mHeight - dYP
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XP, YP)
        Next i
        ' Vertical grid lines from just under the labels to the plot top.
        X = CSng(mXP(0) - dDensity)
        dYP = CSng(mYP(0) - 0.5 * TextHeight + 0.1 * TextHeight) 'start .1 lower than ylabel center
        For i = 0 To lNumXGridLines
            X = CSng(X + dDensity)
            g.DrawLine(myPen, X, CSng(mHeight - dYP), X, CSng(mHeight - mYP(10)))
        Next i
        ' Redraws the rightmost vertical line at the last X.
        g.DrawLine(myPen, X, CSng(mHeight - dYP), X, CSng(mHeight - mYP(10)))

        ' Note sitting on the plot bottom at the left corner.
        s = " Pier Scour Elevation = Mininum Channel Elevation - Pier Scour Depth"
        XP = mXP(0)
        YP = mHeight - mYP(0) - g.MeasureString(s, PicBox.Font).Height
        g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XP, YP)

        'print y tic_labels for left and right  y-axis variables
        dDensity = CSng((mYP(10) - mYP(0)) / (lNumYGridLines))
        ' Feet per Y interval for the labels; dDensity is drawing units per interval.
        dXR = CSng((mYDatMax - mYDatMin) / (lNumYGridLines))

        dYP = CSng(mYP(0) - dDensity)
        TextWidth = g.MeasureString("0", PicBox.Font).Width
        X = mXP(0)
        ' Left labels show two decimals and add dLowValleyElev back.
        dRightLowElev = CSng(mYDatMin + dLowValleyElev - dXR)
        For i = 0 To lNumYGridLines
            dRightLowElev = CSng(dRightLowElev + dXR)
            s = FormatNumber(dRightLowElev, 2, TriState.True, TriState.False, TriState.True)
            'print left Low elevation

            dYP = CSng(dYP + dDensity)
            ' Right-aligned to the left axis with a one-digit gap, centred on the grid line.
            XP = CSng(X - g.MeasureString(s, PicBox.Font).Width - TextWidth) 'reduce X to shift left and right
            TextHeight = g.MeasureString(s, PicBox.Font).Height
            YP = mHeight - (dYP + TextHeight / 2)

            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XP, YP)
        Next i
        dYP = CSng(mYP(0) - dDensity)
        ' Right labels start one digit width right of the plot, with the Y range's digit count.
        X = CSng(mXP(10) + g.MeasureString("0", PicBox.Font).Width)
        dLeftLowElev = CSng(mYDatMin - dXR)
        For i = 0 To lNumYGridLines
            dLeftLowElev = CSng(dLeftLowElev + dXR)
            s = FormatNumber(dLeftLowElev, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
            'print right elevation

            dYP = CSng(dYP + dDensity)

            XP = X
            YP = mHeight - (dYP + g.MeasureString(s, PicBox.Font).Height / 2)

            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XP, YP)
        Next i

        TextWidth = g.MeasureString("0", PicBox.Font).Width
        ' Horizontal grid lines overhang both axes by 0.8 digit widths.
        XPA = CSng(mXP(0) - 0.8 * TextWidth)
        XPB = CSng(mXP(10) + 0.8 * TextWidth)
        dYP = CSng(mYP(0) - dDensity)

        For i = 0 To lNumYGridLines
            dYP = CSng(dYP + dDensity)
            g.DrawLine(myPen, XPA, CSng(mHeight - dYP), XPB, CSng(mHeight - dYP))
        Next i

        ' TextHeight holds the width of S, used as the unit for the station title offset.
        TextHeight = g.MeasureString("S", PicBox.Font).Width
        s = "Station (ft)"
        ' The station title is placed two of those units above the panel bottom, not relative to
        ' the plot bottom.
        X = CSng((mXP(10) + mXP(0)) / 2 - g.MeasureString(s, PicBox.Font).Width / 2)
        dYP = 2 * TextHeight
        XP = X
        YP = mHeight - dYP

        g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Blue, XP, YP)

        s = "Elevation (ft)"
        ' Left elevation title starts two digit widths from the panel's left edge.
        X = g.MeasureString("00", PicBox.Font).Width
        'get y value to make the drawn point the bottom center of the string
        dYP = CSng(mYP(10) + 2 * (g.MeasureString(s, PicBox.Font).Height))

        XP = X
        YP = mHeight - dYP
        g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Blue, XP, YP)

        ' Return period and discharge go on the same row, right after the left elevation title; on
        ' paper this line sits in the title block instead.
        s = " RP = " & mcScour.FW_RP(1) & " Q = " & CStr(Math.Round(mcScour.FW_Q(1), 0))
        dYP = CSng(mYP(10) + 2 * (g.MeasureString(s, PicBox.Font).Height))

        XP = X + g.MeasureString("Elevation (ft)", PicBox.Font).Width
        YP = mHeight - dYP
        g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XP, YP)

        s = "Elevation (ft)"
        ' The right elevation title is placed so it ends two digit widths from the panel's right
        ' edge.
        X = mWidth - g.MeasureString(s, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width

        TextHeight = g.MeasureString(s, PicBox.Font).Height
        dYP = CSng(mYP(10) + 2 * TextHeight)
        XP = X
        YP = mHeight - dYP
        g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Blue, XP, YP)
        'plot deck using same axes as xdata
        'plot deck low line

        ReDim dLowerDeckElev(1)
        ' Deck line only with valid deck data, built from elements 0 to 3 as two end points.
        If xdata.ValidDeckData Then
            xdata.LowerDeckData(dLowerDeckElev)
            XP = CSng((dLowerDeckElev(0) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = CSng((dLowerDeckElev(1) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            XPB = CSng((dLowerDeckElev(2) - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YPB = CSng((dLowerDeckElev(3) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(DeckPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))

        End If
        'start the CSU pier code
        PlotThePiers()

        ' Contraction line at the main station ±10 ft, clipped to the section, drawn after the
        ' piers.
        dRightLowElev = 10
        dLeftLowElev = dStationMain - dRightLowElev
        If dLeftLowElev < xdata.Xmin Then dLeftLowElev = xdata.Xmin
        XP = CSng((dLeftLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
        YP = CSng((dLowWaterElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
        dXMain = dStationMain + dRightLowElev
        If dXMain > xdata.Xmax Then dXMain = xdata.Xmax
        XPB = CSng((dXMain - mXDatMin) * mXTwipsPerUnit + mXP(0))
        YPB = YP
        g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))

        s = ""
        s = "Contraction"
        XLabel = CSng(XP - g.MeasureString(s, PicBox.Font).Width)
        YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
        g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)

        ' Shows "depth, elevation", e.g. "3, 92", to the right of the line.
        s = Math.Round(dDepth, 1) & ", " & Math.Round(dLowWaterElev, 1)
        XLabel = XPB + ScourLabelOffset / 4
        YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
        g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)

        'print elevation at left and right abutments
        If mIsLeftAbutPlotElev Then
            ' Left abutment mark 5 ft outside the section, from the abutment elevation down to the
            ' deeper scour.
            XP = CSng((xdata.Xmin - 5 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            XPB = XP
            dLeftLowElev = CDbl(msLeftAbutPlotElev)
            YP = CSng((dLeftLowElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

            If mcScour.ys_Froehlich_LA(1) > mcScour.HIRE_LA_ys(1) Then
                dDepth = CDbl(msLeftAbutPlotElev) - mcScour.ys_Froehlich_LA(1)
            Else
                dDepth = CDbl(msLeftAbutPlotElev) - mcScour.HIRE_LA_ys(1)
            End If

            YPB = CSng((dDepth - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            s = "Left-Abutment"
            XLabel = CSng(XP - g.MeasureString(s, PicBox.Font).Width / 2)
            YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)

            'print elevation at left and right abutments
            dDepth = CDbl(msLeftAbutPlotElev) - mcScour.ys_Froehlich_LA(1)
            ' Froehlich tick at ±0.5 ft, always drawn when this side is present.
            YPB = CSng((dDepth - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

            dRightLowElev = 0.5
            XP = CSng((xdata.Xmin - 5 - dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = YPB
            XPB = CSng((xdata.Xmin - 5 + dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))

            g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            s = "Froelich"
            XLabel = CSng(XP - g.MeasureString(s, PicBox.Font).Width)
            YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)

            s = Math.Round(mcScour.ys_Froehlich_LA(1), 1) & ", " & Math.Round(dDepth, 1)
            XLabel = XPB + ScourLabelOffset / 4
            YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)
            ' HIRE tick only for a positive HIRE depth.
            If mcScour.HIRE_LA_ys(1) > 0 Then
                dDepth = CDbl(msLeftAbutPlotElev) - mcScour.HIRE_LA_ys(1)
                YPB = CSng((dDepth - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
                dRightLowElev = 0.5
                XP = CSng((xdata.Xmin - 5 - dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
                YP = YPB
                XPB = CSng((xdata.Xmin - 5 + dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
                g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
                s = "HIRE"
                XLabel = CSng(XP - g.MeasureString(s, PicBox.Font).Width)
                YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
                g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)

                s = Math.Round(mcScour.HIRE_LA_ys(1), 1) & ", " & Math.Round(dDepth, 1)
                XLabel = XPB + ScourLabelOffset / 4
                YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
                g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)
            End If
        End If


        If mIsRightAbutPlotElev Then
            ' Right abutment mark 5 ft right of the section, mirroring the left side.
            XP = CSng((xdata.Xmax + 5 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            XPB = XP

            dRightLowElev = CDbl(msRightAbutPlotElev)

            YP = CSng((dRightLowElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            If mcScour.ys_Froehlich_RA(1) > mcScour.HIRE_RA_ys(1) Then
                dLeftLowElev = CDbl(msRightAbutPlotElev) - mcScour.ys_Froehlich_RA(1)
            Else
                dLeftLowElev = CDbl(msRightAbutPlotElev) - mcScour.HIRE_RA_ys(1)
            End If
            YPB = CSng((dLeftLowElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

            g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            s = "Right-Abutment"
            XLabel = CSng(XP - g.MeasureString(s, PicBox.Font).Width / 2)
            YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)

            'print elevation at left and right abutments
            dLeftLowElev = CDbl(msRightAbutPlotElev) - mcScour.ys_Froehlich_RA(1)
            YPB = CSng((dLeftLowElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

            dRightLowElev = 0.5
            XP = CSng((xdata.Xmax + 5 - dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = YPB
            XPB = CSng((xdata.Xmax + 5 + dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))

            g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            s = "Froelich"
            XLabel = CSng(XP - g.MeasureString(s, PicBox.Font).Width)
            YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)

            s = Math.Round(mcScour.ys_Froehlich_RA(1), 1) & ", " & Math.Round(dLeftLowElev, 1)
            XLabel = XPB + ScourLabelOffset / 4
            YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)
            'HIRE
            If mcScour.HIRE_RA_ys(1) > 0 Then
                dLeftLowElev = CDbl(msRightAbutPlotElev) - mcScour.HIRE_RA_ys(1)
                YPB = CSng((dLeftLowElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))

                dRightLowElev = 0.5
                XP = CSng((xdata.Xmax + 5 - dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))
                YP = YPB
                XPB = CSng((xdata.Xmax + 5 + dRightLowElev - mXDatMin) * mXTwipsPerUnit + mXP(0))

                g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
                s = "HIRE"
                XLabel = CSng(XP - g.MeasureString(s, PicBox.Font).Width)
                YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
                g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)

                s = Math.Round(mcScour.HIRE_RA_ys(1), 1) & ", " & Math.Round(dLeftLowElev, 1)
                XLabel = XPB + ScourLabelOffset / 4
                YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
                g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)
            End If
        End If

        ' Disposes g here because this routine created it with CreateGraphics.
        myPen.Dispose()
        DataPen.Dispose()
        DeckPen.Dispose()
        bluePen.Dispose()
        DashPen.Dispose()
        BankPen.Dispose()
        g.Dispose()

    End Sub


    ''' <summary>
    ''' For each active pier in ascending order, draws a hatched rectangle for the pier body. It
    ''' then draws the CSU and Laursen scour depths as vertical lines from the ground at the pier
    ''' station down to each scour elevation, each ending in a 1 ft tick with labels. It draws on g
    ''' and uses the scale and corner fields, so it works only inside PlotTheData after those are
    ''' set.
    ''' </summary>
    Public Sub PlotThePiers()
        'Here is the start of the CSU pier code-------------------------
        Dim ToeOfPier As Double, TopOfBank As Double, BottomOfPier As Double, PierWidth As Double
        Dim PierBrush As System.Drawing.Drawing2D.HatchBrush
        Dim myPen As Pen = New Pen(Color.Black, 1) 'Axes lines and text
        Dim PierRect As Rectangle
        Dim i As Integer, Ind As Integer
        Dim XP As Single, YP As Single, s As String
        Dim XPB As Single, YPB As Single
        Dim XLabel As Single, YLabel As Single

        s = ""
        ' Sorts before reading SortedIndex, so the loop visits piers in ascending order.
        cPiers.SortAscending()

        PierBrush = New System.Drawing.Drawing2D.HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, Color.White)
        For i = 1 To cPiers.NumActivePiers
            Ind = cPiers.SortedIndex(i)
            ' Halved so the pier edges sit at its station ± half the width.
            PierWidth = cPiers.PierWidth(Ind)
            PierWidth = PierWidth / 2
            ' The default value of cPiers at Ind serves as the pier's station.
            ToeOfPier = cPiers(Ind)

            ' Ground elevation at both pier edges; the lower one becomes the rectangle bottom,
            ' e.g. 93 and 95 give 93.
            TopOfBank = xdata.ElevFromStation(ToeOfPier - PierWidth)
            BottomOfPier = xdata.ElevFromStation(ToeOfPier + PierWidth)
            If BottomOfPier < TopOfBank Then TopOfBank = BottomOfPier
            'Draw the pier below the CSU line

            BottomOfPier = cPiers.PierTOP(Ind)
            ' BottomOfPier now holds the pier top; the rectangle spans from the lower ground
            ' elevation up to that top.
            XP = CSng((ToeOfPier - PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = CSng((TopOfBank - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            XPB = CSng((ToeOfPier + PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YPB = CSng((BottomOfPier - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            PierRect = New Rectangle
            PierRect.X = CInt(XP)
            ' Rectangle Y is the flipped top edge, and its height is top minus bottom in drawing
            ' units.
            PierRect.Y = CInt(mHeight - YPB)
            PierRect.Width = CInt(XPB - XP)
            PierRect.Height = CInt(YPB - YP)

            g.FillRectangle(PierBrush, PierRect)
            g.DrawRectangle(myPen, PierRect)

            'Now plot the CSU scour
            'Plot the vertical line
            XPB = CSng((ToeOfPier - 0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ' The CSU line is vertical at the pier station, from the ground elevation there down
            ' to the CSU scour elevation.
            XP = XPB
            TopOfBank = xdata.ElevFromStation(ToeOfPier - 0)
            YP = CSng((TopOfBank - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ' Scour values are read by loop position i, which follows the sorted order.
            BottomOfPier = mcScour.Piers_CSU_ScourElev(1, i)
            YPB = CSng((BottomOfPier - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))


            'Draw the bottom line of the scour plot
            PierWidth = 0.5
            ' PierWidth now serves as a 0.5 ft tick half-width and keeps that value for the
            ' Laursen tick below.
            XP = CSng((ToeOfPier - PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = YPB
            XPB = CSng((ToeOfPier + PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            ' "depth, elevation" goes right of the tick, e.g. "4.2, 88.8", and the method name
            ' goes left of it.
            s = CStr(Math.Round(mcScour.CSU_PierScour(1, i), 1)) & ", " & CStr(Math.Round(mcScour.Piers_CSU_ScourElev(1, i), 1))
            XLabel = XPB + ScourLabelOffset / 4
            YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)
            s = "CSU"
            XLabel = XP - g.MeasureString(s, PicBox.Font).Width
            YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)
            'Now plot the Laursen
            'plot the vertical line of the Laursen scour
            XPB = CSng((ToeOfPier - 0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ' Laursen line from the same ground point at the pier station down to the Laursen
            ' scour elevation.
            XP = XPB
            TopOfBank = xdata.ElevFromStation(ToeOfPier - 0)
            YP = CSng((TopOfBank - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            BottomOfPier = mcScour.Piers_Laursen_ScourElev(1, i)
            YPB = CSng((BottomOfPier - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))

            'Draw the bottom line of the scour plot
            XP = CSng((ToeOfPier - PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = YPB
            XPB = CSng((ToeOfPier + PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            g.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            s = CStr(Math.Round(mcScour.LaursenPierScour(1, i), 1)) & ", " & CStr(Math.Round(mcScour.Piers_Laursen_ScourElev(1, i), 1))
            XLabel = XPB + ScourLabelOffset / 4
            YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)
            s = "LAR"
            XLabel = XP - g.MeasureString(s, PicBox.Font).Width
            YLabel = mHeight - YP - g.MeasureString(s, PicBox.Font).Height / 2
            g.DrawString(s, PicBox.Font, System.Drawing.Brushes.Black, XLabel, YLabel)
        Next i
        ' The hatch brush and pen are made per call and disposed here; g is left open for
        ' PlotTheData.
        PierBrush.Dispose()
        myPen.Dispose()


    End Sub
    ' corresponding helper for outputed piers
    Public Sub PrintThePiers(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        'Here is the start of the CSU pier code-------------------------
        Dim ToeOfPier As Double, TopOfBank As Double, BottomOfPier As Double, PierWidth As Double
        ' Printed counterpart of PlotThePiers with the same geometry, drawn on ev.Graphics with
        ' printFont. It must be called from pd_PrintPage after printFont, the scale and the
        ' corners are set.
        Dim PierBrush As System.Drawing.Drawing2D.HatchBrush
        Dim myPen As Pen = New Pen(Color.Black, 1) 'Axes lines and text
        Dim PierRect As Rectangle
        Dim i As Integer, Ind As Integer
        Dim XP As Single, YP As Single, s As String
        Dim XPB As Single, YPB As Single
        Dim XLabel As Single, YLabel As Single

        s = ""
        ' Sorting first makes SortedIndex ascend for the loop.
        cPiers.SortAscending()

        PierBrush = New System.Drawing.Drawing2D.HatchBrush(HatchStyle.BackwardDiagonal, Color.Black, Color.White)
        For i = 1 To cPiers.NumActivePiers
            Ind = cPiers.SortedIndex(i)
            PierWidth = cPiers.PierWidth(Ind)
            PierWidth = PierWidth / 2
            ToeOfPier = cPiers(Ind)

            ' Lower of the two edge ground elevations becomes the rectangle bottom.
            TopOfBank = xdata.ElevFromStation(ToeOfPier - PierWidth)
            BottomOfPier = xdata.ElevFromStation(ToeOfPier + PierWidth)
            If BottomOfPier < TopOfBank Then TopOfBank = BottomOfPier
            'Draw the pier below the CSU line

            BottomOfPier = cPiers.PierTOP(Ind)
            ' Rectangle from that ground elevation up to the pier top, in page units.
            XP = CSng((ToeOfPier - PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = CSng((TopOfBank - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            XPB = CSng((ToeOfPier + PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YPB = CSng((BottomOfPier - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            PierRect = New Rectangle
            PierRect.X = CInt(XP)
            PierRect.Y = CInt(mHeight - YPB)
            PierRect.Width = CInt(XPB - XP)
            PierRect.Height = CInt(YPB - YP)

            ' Hatched fill, then a black outline on the same rectangle.
            ev.Graphics.FillRectangle(PierBrush, PierRect)
            ev.Graphics.DrawRectangle(myPen, PierRect)

            'Now plot the CSU scour
            'Plot the vertical line
            XPB = CSng((ToeOfPier - 0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            XP = XPB
            TopOfBank = xdata.ElevFromStation(ToeOfPier - 0)
            YP = CSng((TopOfBank - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            BottomOfPier = mcScour.Piers_CSU_ScourElev(1, i)
            YPB = CSng((BottomOfPier - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ' Vertical CSU line from the ground at the pier station down to the CSU scour
            ' elevation.
            ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))


            'Draw the bottom line of the scour plot
            PierWidth = 0.5
            XP = CSng((ToeOfPier - PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = YPB
            XPB = CSng((ToeOfPier + PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            ' "depth, elevation" label in the page font, right of the 1 ft tick.
            s = CStr(Math.Round(mcScour.CSU_PierScour(1, i), 1)) & ", " & CStr(Math.Round(mcScour.Piers_CSU_ScourElev(1, i), 1))
            XLabel = XPB + ScourLabelOffset / 4
            YLabel = mHeight - YP - ev.Graphics.MeasureString(s, printFont).Height / 2
            ev.Graphics.DrawString(s, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)
            s = "CSU"
            XLabel = XP - ev.Graphics.MeasureString(s, printFont).Width
            YLabel = mHeight - YP - ev.Graphics.MeasureString(s, printFont).Height / 2
            ev.Graphics.DrawString(s, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)
            'Now plot the Laursen
            'plot the vertical line of the Laursen scour
            XPB = CSng((ToeOfPier - 0 - mXDatMin) * mXTwipsPerUnit + mXP(0))
            XP = XPB
            TopOfBank = xdata.ElevFromStation(ToeOfPier - 0)
            YP = CSng((TopOfBank - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            BottomOfPier = mcScour.Piers_Laursen_ScourElev(1, i)
            YPB = CSng((BottomOfPier - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0))
            ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))

            'Draw the bottom line of the scour plot
            XP = CSng((ToeOfPier - PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            YP = YPB
            XPB = CSng((ToeOfPier + PierWidth - mXDatMin) * mXTwipsPerUnit + mXP(0))
            ev.Graphics.DrawLine(myPen, XP, CSng(mHeight - YP), XPB, CSng(mHeight - YPB))
            s = CStr(Math.Round(mcScour.LaursenPierScour(1, i), 1)) & ", " & CStr(Math.Round(mcScour.Piers_Laursen_ScourElev(1, i), 1))
            XLabel = XPB + ScourLabelOffset / 4
            YLabel = mHeight - YP - ev.Graphics.MeasureString(s, printFont).Height / 2
            ev.Graphics.DrawString(s, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)
            s = "LAR"
            XLabel = XP - ev.Graphics.MeasureString(s, printFont).Width
            YLabel = mHeight - YP - ev.Graphics.MeasureString(s, printFont).Height / 2
            ev.Graphics.DrawString(s, printFont, System.Drawing.Brushes.Black, XLabel, YLabel)
        Next i
        ' Brush and pen are disposed here; printFont stays open for the rest of the page.
        PierBrush.Dispose()
        myPen.Dispose()


    End Sub
    ''' <summary>
    ''' Screen counterpart of FindPrintMarginsFromData. It measures with g and PicBox.Font, so it
    ''' only works while PlotTheData has g open.
    ''' </summary>
    Public Sub FindPlotMarginsFromData()
        ' We calculate margins based on the length of the y-axis labels.
        Dim s As String
        Dim dLen As Single
        Dim dRightLowElev As Single
        Dim dStep As Single
        Dim i As Integer

        s = ""
        dLen = 0
        ' Y grid interval in feet; the loops below keep only the top label for measuring.
        dStep = CSng((mYDatMax - mYDatMin) / (lNumYGridLines))


        ' Get margins needed for starting corners of the axes.
        dRightLowElev = CSng(mYDatMin + dLowValleyElev - dStep)
        For i = 0 To lNumYGridLines 'get characters to determine text width
            dRightLowElev = CSng(dRightLowElev + dStep)
            s = FormatNumber(dRightLowElev, 2, TriState.True, TriState.False, TriState.True)
        Next i
        s = "00" + s + "0" 'account for little space between y axis labels and actual grid
        dLen = g.MeasureString(s, PicBox.Font).Width
        mXLeftMargin = dLen


        'Right labels on the right y axis
        dRightLowElev = CSng(mYDatMin - dStep)
        For i = 0 To lNumYGridLines 'get characters to determine text width
            dRightLowElev = CSng(dRightLowElev + dStep)
            s = FormatNumber(dRightLowElev, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next i
        s = "0" + s + "00"
        dLen = g.MeasureString(s, PicBox.Font).Width
        mXRightMargin = dLen

    End Sub

    ''' <summary>
    ''' Parses the abutment strings each time a plot is drawn. A blank or non-numeric string leaves
    ''' that side's flag False and its old parsed value unchanged. That side is then not drawn and
    ''' adds nothing to the Y range.
    ''' </summary>
    Public Sub CheckAbutmentScourPlotElevations()
        'gets the abutment elevation text inputs into values
        'These elevations have to be set at all times regardless of group box frame visibility status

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
        ' Missing is True if either side failed; e.g. only the left entered gives left True, right
        ' False and missing True.
        If (mIsLeftAbutPlotElev = False) Or (mIsRightAbutPlotElev) = False Then mIsMissingAbutPlotElev = True
    End Sub
    ''' <summary>
    ''' Shows which abutment scour marks were left off, using the flags from the last
    ''' CheckAbutmentScourPlotElevations call. Nothing appears when printing or when both sides are
    ''' present. For example, only the right missing builds "Right Abutment  scour  is not plotted
    ''' because ...", while both missing uses "are".
    ''' </summary>
    Public Sub DisplayMessageForMissingAbutmentElevation()
        Dim iMissingAbutPlot As Integer, sMessage As String
        If mbToPrinter Then Exit Sub
        If Not mIsMissingAbutPlotElev Then Exit Sub
        sMessage = ""
        ' The counter decides between "is" and "are" further down.
        If Not mIsLeftAbutPlotElev Then
            sMessage = "Left Abutment "
            iMissingAbutPlot = iMissingAbutPlot + 1
        End If
        If Not mIsRightAbutPlotElev Then
            iMissingAbutPlot = iMissingAbutPlot + 1
            If sMessage <> "" Then
                sMessage = sMessage & " and Right Abutment "
            Else
                sMessage = sMessage & "Right Abutment "
            End If
        End If
        sMessage = sMessage & " scour "
        ' A count of 1 means one side is missing; otherwise both are, since the method returns
        ' early when neither is.
        If iMissingAbutPlot = 1 Then
            sMessage = sMessage & " is not plotted"
        Else
            sMessage = sMessage & " are not plotted"
        End If
        sMessage = sMessage & " because Elev. value(s) have not been entered for Abutment Scour Plotting in the Bridge Cross-Section form."
        MessageBox.Show(sMessage)
    End Sub

End Module
