' Draws a one-page chart of a valley cross-section with backwater-with-overtopping results. It can
' draw to a printer page through SendToPrinter, whose PrintPage handler calls PrintValleyXSec,
' PrintWSLines and Print_b_Data, or onto the PicBox panel through PlotTheData, which calls the
' matching Plot routines. Callers must set PicBox, mcBridgeRiverValley, mcBWOT and mbPlotWSLine
' first. Each path fills the shared fields (data ranges, margins, plot rectangle, scales) before
' any drawing routine reads them. Vertical values are measured upward and flipped with mHeight -
' y, the vertical axis is depth above the lowest section point, and only stage index 1 of the
' results is drawn.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing

Module modValleyBackwaterOTPlot

    Public PicBox As Panel '(frmOutput attaches the specific panel to this variable before calling SendToPrinter or PlotTheData)

    ''' <summary>
    ''' Screen drawing surface, created from PicBox at the start of PlotTheData and disposed at its
    ''' end; the Plot routines and FindPlotMarginsFromData draw and measure with it, so they rely on
    ''' being called from within PlotTheData.
    ''' </summary>
    Dim g As Graphics
    ''' <summary>
    ''' Font for the printed page; pd_PrintPage sets it to the 9-point font before measuring, and
    ''' FindPrintMarginsFromData and the three Print routines all read it, so they must run after
    ''' that assignment.
    ''' </summary>
    Dim printFont As Font
    ''' <summary>
    ''' Bands between the plot and the page or panel edges: top and bottom come from the line
    ''' height, left and right from label widths found by the Find...MarginsFromData routines.
    ''' </summary>
    Private mYBottomMargin As Single
    Private mYTopMargin As Single
    Private mXLeftMargin As Single
    Private mXRightMargin As Single
    Private mLeftAxisShift As Single
    Private mRightAxisShift As Single
    Private mTopBorderShift As Single
    ''' <summary>
    ''' mHeight is the height of the drawing surface (page height when printing, panel height on
    ''' screen); every drawn y is mHeight minus an upward-measured value.
    ''' </summary>
    Private mWidth As Single
    Private mHeight As Single
    ''' <summary>
    ''' Only elements 0 and 10 are read: mXP(0)/mXP(10) are the left and right plot edges,
    ''' mYP(0)/mYP(10) the bottom and top edges measured upward from the bottom.
    ''' </summary>
    Private mXP() As Single
    Private mYP() As Single
    Private mXDatMin As Single
    Private mXDatMax As Single
    Private mYDatMax As Single
    Private mYDatMin As Single
    Private mNumSegments As Integer
    ''' <summary>
    ''' Page or panel units per foot of station and per foot of depth; a point maps as (value - data
    ''' minimum) * scale + lower edge. Example: edges 100 and 900 over stations 0 to 400 give 2 per
    ''' ft, so station 150 lands at 400.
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
    Public mcBridgeRiverValley As cBridgeRiverValley '(the Bridge attaches the specific river centerline to this variable before calling SendToPrinter or PlotTheData)
    Private mdValleyToRiverOffset As Double
    Public mbPlotWSLine As Boolean '(frmOutput sets this variable)
    ''' <summary>
    ''' Position just after the "Elevation at Valley (ft)" title, recorded by the cross-section
    ''' routines; only PlotWSLines reads it, to start the results summary.
    ''' </summary>
    Private mfTitleStartX As Single
    Private mfTitleStartY As Single
    Public mcBWOT As cBackwaterOT '(the Backwater data attach to this variable before calling SendToPrinter or PlotTheData)
    Dim mbPrint As Boolean
    Dim myaxisxleft As Single
    ''' <summary>
    ''' SetPlottingRange outputs for the station axis; the grid-line count and decimal count steer
    ''' the X labels and vertical grid lines.
    ''' </summary>
    Dim dXPlotMin As Double
    Dim dXPlotMax As Double
    Dim lNumXGridLines As Integer
    Dim lNumXLabelDigits As Integer
    ''' <summary>
    ''' Lowest section elevation; subtracted from every elevation to get depth and added back for
    ''' the left-axis elevation labels.
    ''' </summary>
    Dim dLowValleyElev As Double
    ''' <summary>
    ''' SetPlottingRange outputs for the depth axis, used the same way for the Y labels and
    ''' horizontal grid lines.
    ''' </summary>
    Dim dYPlotMin As Double
    Dim dYPlotMax As Double
    Dim lNumYGridLines As Integer
    Dim lNumYLabelDigits As Integer
    Dim dDmin As Double
    Dim dDMax As Double

    ''' <summary>
    ''' Builds a landscape PrintDocument on SelectedPrinter and either shows it in a preview dialog
    ''' or prints it directly; pd_PrintPage draws the page whenever the document renders. Any
    ''' exception during setup or printing is shown in a message box instead of being raised.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)

        Try
            Dim PrintDoc As New System.Drawing.Printing.PrintDocument
            Dim PrintPreviewDial As PrintPreviewDialog

            PrintDoc.PrinterSettings.PrinterName = SelectedPrinter
            ' The handler never sets HasMorePages, so each print or preview run produces a single
            ' page.
            AddHandler PrintDoc.PrintPage, AddressOf pd_PrintPage
            PrintDoc.DefaultPageSettings.Landscape = True

            If DoPreview Then
                PrintPreviewDial = New PrintPreviewDialog
                PrintPreviewDial.Document = PrintDoc
                PrintPreviewDial.ShowDialog()
                PrintPreviewDial.Dispose()
            Else
                PrintDoc.Print()
            End If
            PrintDoc.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the printed page: the title lines first, then the data ranges, margins and scales in
    ''' the module fields, then the three Print routines, which all depend on those fields.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim lStage As Integer
        Dim fXStart As Single
        Dim fYStart As Single
        Dim fXLeftMargin As Single
        Dim fYTopOfTitle As Single
        Dim fYTitle As Single
        Dim penBorder As Pen
        Dim penAxis As Pen
        Dim fTitleHeight As Single
        Dim fEdgeToDataOffsetY As Single
        Dim fEdgeToDataOffsetX As Single
        Dim sPrintString As String

        fYTopOfTitle = ev.MarginBounds.Top
        fXLeftMargin = ev.MarginBounds.Left
        ' Puts the title halfway down the top margin; with a top margin of 100 units the title is
        ' drawn at y = 50.
        fYTitle = fYTopOfTitle / 2


        fEdgeToDataOffsetY = 0
        penBorder = New Pen(Color.Black, 1)
        penAxis = New Pen(Color.Black, 2)
        fEdgeToDataOffsetX = 0
        fTitleHeight = 0

        'Print Title for river reach
        printFont = New Font("Times New Roman", 10, FontStyle.Bold)
        sPrintString = "BACKWATER (With Overtopping): VALLEY"
        fTitleHeight = ev.Graphics.MeasureString(sPrintString, printFont).Height
        ' The site ID starts two digit widths past the end of the bold title.
        fEdgeToDataOffsetX = ev.Graphics.MeasureString(sPrintString & "00", printFont).Width


        fXStart = fXLeftMargin
        ev.Graphics.DrawString(sPrintString, printFont, _
                                        Brushes.Black, fXStart, fYTitle)

        printFont = New Font("Times New Roman", 9)
        sPrintString = SiteIDString()
        fXStart = fXLeftMargin + fEdgeToDataOffsetX
        ' Subtracting the smaller font's height from the title height lines up the bottom of the
        ' site ID with the bottom of the bold title.
        fYTitle = fYTitle + fTitleHeight - _
            ev.Graphics.MeasureString(sPrintString, printFont).Height

        ev.Graphics.DrawString(sPrintString, printFont, _
                                        Brushes.Black, fXStart, fYTitle)


        ' The summary line goes 1.1 title heights lower; fYTitle then moves down once more and
        ' becomes the top limit of the plot.
        fYTitle = fYTitle + 1.1 * fTitleHeight
        lStage = 1

        sPrintString = "RP(years)=" & mcBWOT.Backwater.BW_RP(lStage)
        sPrintString = sPrintString & ", Q-Design(cfs)=" & _
            FormatNumber(mcBWOT.Backwater.BW_Q(lStage), 0)
        sPrintString = sPrintString & ", Q-Valley(cfs)=" & _
            FormatNumber(mcBWOT.BWOT_QBridge(lStage), 0)
        sPrintString = sPrintString & ", Q-Overtop(cfs)=" & _
            FormatNumber(mcBWOT.BWOT_QOT(lStage), 0)
        sPrintString = sPrintString & ", h*(ft)= " & FormatNumber(mcBWOT.Backwater.BWOT_Hbw(lStage), 2)
        sPrintString = sPrintString & ", Valley Stage = " & FormatNumber(mcBWOT.Backwater.BW_ValleyStage(lStage), 2)
        sPrintString = sPrintString & ", Qa(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Qa(lStage), 0)
        sPrintString = sPrintString & ", Qb(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Qb(lStage), 0)
        sPrintString = sPrintString & ", Qc(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Qc(lStage), 0)

        fXStart = fXLeftMargin
        ev.Graphics.DrawString(sPrintString, printFont, _
                               Brushes.Black, fXStart, fYTitle)

        'Set Plot margins
        fYTitle = fYTitle + 1.1 * fTitleHeight

        ReDim mXP(10) 'the number of X axis grid lines (one for zero where the Y-axis is plotted)
        ReDim mYP(10) 'the number of Y axis grid lines (one for zero on X-axis)

        mdValleyToRiverOffset = 0#

        'set Xdat and Ydat min and max
        SetPlottingRange(mcBridgeRiverValley.VXSection.Xmin, _
                         mcBridgeRiverValley.VXSection.Xmax, _
                         dXPlotMin, dXPlotMax, _
                         lNumXGridLines, lNumXLabelDigits)


        ' SetPlottingRange gives the X plotting limits, grid count and label decimals from the
        ' section's station extent; the returned limits, not the raw extent, set the horizontal
        ' scale.
        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax

        mYDatMin = mcBridgeRiverValley.VXSection.Ymin
        mYDatMax = mcBridgeRiverValley.VXSection.Ymax
        ' When the valley stage is above the highest section point, the vertical range is raised
        ' to one foot above the stage so the water line fits. Example: section top 105 and stage
        ' 107.3 give 108.3.
        If mcBWOT.Backwater.BW_ValleyStage(1) > mYDatMax Then _
        mYDatMax = mcBWOT.Backwater.BW_ValleyStage(1) + 1.0#

        ' The vertical axis is depth: it runs from 0 to the section's relief above its lowest
        ' point, and each elevation is shifted down by dLowValleyElev before scaling.
        dLowValleyElev = mYDatMin
        dDmin = 0.0#
        dDMax = mYDatMax - mYDatMin
        SetPlottingRange(dDmin, dDMax, _
                         dYPlotMin, dYPlotMax, _
                         lNumYGridLines, lNumYLabelDigits)
        ' From here on mYDatMin and mYDatMax are depths, not elevations.
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax



        ' Using the full page height makes mHeight - y measure from the page's top edge.
        mHeight = ev.PageBounds.Height

        ' Must follow the Y range setup, because the side margins come from the widest label
        ' strings of that range.
        FindPrintMarginsFromData(ev)

        fTitleHeight = ev.Graphics.MeasureString("Q", printFont).Height
        ' Vertical bands are multiples of the 9-point line height: 2.6 lines under the plot for
        ' the station labels and their title, and 2.5 lines above it for the axis titles.
        mYBottomMargin = 2.6 * fTitleHeight
        mYTopMargin = 2.5 * fTitleHeight

        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        ' The bottom edge is the page's bottom margin plus mYBottomMargin, measured upward.
        ' Example: page height 850 and MarginBounds.Bottom 750 give 100 + margin, which is drawn
        ' at y = 750 - margin.
        mYP(0) = ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin
        ' The top edge sits mYTopMargin below the title block, because drawing at mHeight -
        ' mYP(10) gives fYTitle + mYTopMargin.
        mYP(10) = ev.PageBounds.Height - fYTitle - mYTopMargin
        ' Both scales require the plotting ranges to have nonzero width.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        ' Order matters: the cross-section routine draws the grid and records mfTitleStartX/Y,
        ' then the water line and the b markers draw over it.
        PrintValleyXSec(mcBridgeRiverValley.VXSection, ev)
        If mbPlotWSLine Then Call PrintWSLines(ev)
        Print_b_Data(ev)

    End Sub

    ''' <summary>
    ''' Marks BW_ValleyBLeftStation and BW_ValleyBRightStation each with a vertical line from the
    ''' ground to the plot top and a small circle at the ground point. It labels both lines, then
    ''' writes Qa, Qb and Qc centred over the three strips the two stations cut the plot into.
    ''' </summary>
    Public Sub Print_b_Data(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim xCenter As Single
        Dim yCenter As Single
        Dim myPen2 As Pen
        Dim myPen As Pen
        Dim R As Single
        Dim mleft As Single
        Dim mbottom As Single
        Dim mhorzwidth As Single
        Dim mvertsize As Single
        Dim skipx As Single
        Dim skipy As Single
        Dim s As String
        Dim X As Single
        Dim Y As Single
        Dim sngMETPx1 As Single
        Dim sngMETPy1 As Single
        Dim sngMETPx3 As Single
        Dim sngMETPy3 As Single
        Dim sngMETStagePy1 As Single
        Dim sngMETStagePy3 As Single

        myPen2 = New Pen(Color.Black, 2)

        ' The circle radius is 1% of the shorter plot side; an 800 by 500 plot gives R = 5.
        If (mYP(10) - mYP(0)) < (mXP(10) - mXP(0)) Then
            R = (mYP(10) - mYP(0)) / 100
        Else
            R = (mXP(10) - mXP(0)) / 100
        End If

        X = mcBWOT.Backwater.BW_ValleyBLeftStation(1)
        ' The ground elevation at the station comes from the section and is then shifted by
        ' dLowValleyElev like every other elevation.
        Y = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBWOT.Backwater.BW_ValleyBLeftStation(1))
        sngMETPx1 = (X - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngMETPy1 = (Y - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        ' This equals mYP(10), so the line runs from the ground up to the top of the plot.
        sngMETStagePy1 = (mYDatMax - mYDatMin) * mYTwipsPerUnit + mYP(0)

        ev.Graphics.DrawLine(myPen2, sngMETPx1, mHeight - sngMETPy1, sngMETPx1, mHeight - sngMETStagePy1)

        myPen = New Pen(Color.Black, 1)
        ' DrawArc takes the top-left corner of a bounding box, so offsetting by R and sizing it 2R
        ' centres a full circle on the ground point.
        xCenter = (sngMETPx1 - R)
        yCenter = (sngMETPy1 + R)
        mleft = 2 * R
        mbottom = 2 * R
        ev.Graphics.DrawArc(myPen, xCenter, mHeight - yCenter, mleft, mbottom, 0.0!, 360)


        s = ""
        s = "b-Left"
        ' b-Left is right-aligned against its line, with its top one text line below the plot top,
        ' because subtracting the height from an upward value moves the text down after flipping.
        mleft = sngMETPx1 - ev.Graphics.MeasureString(s, printFont).Width
        mbottom = mHeight - (sngMETStagePy1 - ev.Graphics.MeasureString(s, printFont).Height)
        ev.Graphics.DrawString(s, printFont, Brushes.Black, mleft, mbottom)

        X = mcBWOT.Backwater.BW_ValleyBRightStation(1)
        Y = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBWOT.Backwater.BW_ValleyBRightStation(1))
        sngMETPx3 = (X - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngMETPy3 = (Y - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        sngMETStagePy3 = (mYDatMax - mYDatMin) * mYTwipsPerUnit + mYP(0)
        ev.Graphics.DrawLine(myPen2, sngMETPx3, mHeight - sngMETPy3, sngMETPx3, mHeight - sngMETStagePy3)

        xCenter = (sngMETPx3 - R)
        yCenter = (sngMETPy3 + R)
        mleft = 2 * R
        mbottom = 2 * R
        ev.Graphics.DrawArc(myPen, xCenter, mHeight - yCenter, mleft, mbottom, 0.0!, 360)


        s = "b-Right"
        ' b-Right starts at its line, so the two labels fall on opposite sides of their markers.
        mleft = sngMETPx3
        mbottom = mHeight - (sngMETStagePy3 - ev.Graphics.MeasureString(s, printFont).Height)
        ev.Graphics.DrawString(s, printFont, Brushes.Black, mleft, mbottom)

        ' Qa is centred between the plot's left edge and b-Left, Qb between the two stations and
        ' Qc between b-Right and the right edge; each sits two text lines below the plot top.
        X = (mXDatMin + mcBWOT.Backwater.BW_ValleyBLeftStation(1)) / 2.0#
        ' mYDatMax is already a depth, so no dLowValleyElev shift is applied to these label
        ' positions.
        Y = mYDatMax
        sngMETPx1 = (X - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngMETPy1 = (Y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        s = "Qa=" & FormatNumber(mcBWOT.Backwater.BW_Qa(1), 0)
        mleft = sngMETPx1 - ev.Graphics.MeasureString(s, printFont).Width / 2
        mbottom = mHeight - (sngMETPy1 - 2 * ev.Graphics.MeasureString(s, printFont).Height)
        ev.Graphics.DrawString(s, printFont, Brushes.Black, mleft, mbottom)

        X = (mcBWOT.Backwater.BW_ValleyBRightStation(1) + mcBWOT.Backwater.BW_ValleyBLeftStation(1)) / 2.0#
        Y = mYDatMax
        sngMETPx1 = (X - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngMETPy1 = (Y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        s = "Qb=" & FormatNumber(mcBWOT.Backwater.BW_Qb(1), 0)
        mleft = sngMETPx1 - ev.Graphics.MeasureString(s, printFont).Width / 2
        mbottom = mHeight - (sngMETPy1 - 2 * ev.Graphics.MeasureString(s, printFont).Height)
        ev.Graphics.DrawString(s, printFont, Brushes.Black, mleft, mbottom)


        X = (mcBWOT.Backwater.BW_ValleyBRightStation(1) + mXDatMax) / 2.0#
        Y = mYDatMax
        sngMETPx1 = (X - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngMETPy1 = (Y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        s = "Qc=" & FormatNumber(mcBWOT.Backwater.BW_Qc(1), 0)
        mleft = sngMETPx1 - ev.Graphics.MeasureString(s, printFont).Width / 2
        mbottom = mHeight - (sngMETPy1 - 2 * ev.Graphics.MeasureString(s, printFont).Height)
        ev.Graphics.DrawString(s, printFont, Brushes.Black, mleft, mbottom)

    End Sub

    ''' <summary>
    ''' Draws the water surface at the valley stage as the segments GetWSPlotLines returns for the
    ''' section, then labels the first segment.
    ''' </summary>
    Public Sub PrintWSLines(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim nLines As Integer
        Dim myPen As Pen
        Dim myPen2 As Pen
        Dim sngX1 As Single
        Dim sngY1 As Single
        Dim sngX2 As Single
        Dim sngY2 As Single
        Dim mleft As Single
        Dim mbottom As Single
        Dim RiverReachLength As Single
        Dim s As String
        Dim n As Integer
        Dim lstage As Integer
        Dim WSLine As cWSLine

        myPen = New Pen(Color.Red, 1.5!)
        myPen2 = New Pen(Color.Blue, 2)

        Dim lWsPenWidth As Integer

        s = ""
        '--------------------------------------------------------------------
        'Draw water surface profile for each discharge
        WSLine = New cWSLine
        ' GetWSPlotLines fills WSLine from its WSElev, so the elevation must be set before that
        ' call.
        WSLine.WSElev = mcBWOT.Backwater.BW_ValleyStage(1)
        mcBridgeRiverValley.VXSection.GetWSPlotLines(WSLine)
        For n = 1 To WSLine.NumberOfLines
            ' GetLinePoint indices 1 to 4 are used as start station, start elevation, end station
            ' and end elevation of segment n.
            sngX1 = (WSLine.GetLinePoint(n, 1) - mXDatMin) * _
                        mXTwipsPerUnit + mXP(0)
            sngY1 = (WSLine.GetLinePoint(n, 2) - dLowValleyElev - mYDatMin) * _
                        mYTwipsPerUnit + mYP(0)
            sngX2 = (WSLine.GetLinePoint(n, 3) - mXDatMin) * _
                        mXTwipsPerUnit + mXP(0)
            sngY2 = (WSLine.GetLinePoint(n, 4) - dLowValleyElev - mYDatMin) * _
                        mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(myPen2, sngX1, _
                        mHeight - sngY1, sngX2, _
                        mHeight - sngY2)

        Next n

        'Show WS elevation at valley
        If WSLine.NumberOfLines > 0 Then
            ' The label is centred over the midpoint of the first segment and raised 1.1 text
            ' heights above its start elevation; with no segments nothing is labelled.
            lstage = 1
            s = "Stage at Valley"
            sngX1 = ((WSLine.GetLinePoint(lstage, 1) + WSLine.GetLinePoint(lstage, 3)) / 2 - mXDatMin) * _
                    mXTwipsPerUnit + mXP(0)
            sngY1 = (WSLine.GetLinePoint(lstage, 2) - dLowValleyElev - mYDatMin) * _
            mYTwipsPerUnit + mYP(0)
            mleft = (sngX1 - ev.Graphics.MeasureString(s, printFont).Width / 2)
            mbottom = (mHeight - sngY1 - 1.1 * ev.Graphics.MeasureString(s, printFont).Height)
            ev.Graphics.DrawString(s, printFont, _
                Brushes.Black, mleft, mbottom)

        End If

    End Sub

    ''' <summary>
    ''' Draws the ground profile, the vertical and horizontal grid lines with station, elevation and
    ''' depth labels, and the three axis titles. It also records in mfTitleStartX/Y where the
    ''' elevation title ends.
    ''' </summary>
    Public Sub PrintValleyXSec(ByVal xdata As cXSectionData, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim myPen As Pen
        Dim myPen2 As Pen
        Dim myPen3 As Pen
        Dim I As Integer
        Dim YStart As Single
        Dim YEnd As Single
        Dim XStart As Single
        Dim XEnd As Single
        Dim Y As Single
        Dim X As Single
        Dim xgrid As Single
        Dim Ygrid As Single
        Dim mleft As Single
        Dim mbottom As Single
        Dim s As String
        Dim s2 As String
        Dim sngXLabel As Single
        Dim sngYLabel As Single
        Dim TitleHeight As Single
        Dim RightMarg As Single
        Dim XLabel As Single
        Dim FlagXY As Boolean
        Dim XLab As Single
        Dim YLab As Single
        Dim xskip As Single
        Dim yskip As Single


        myPen = New Pen(Color.Black, 1)
        myPen2 = New Pen(Color.Red, 2)
        myPen3 = New Pen(Color.LawnGreen, 2)

        'Print X-Sec data
        mNumSegments = xdata.NumDataPoints - 1
        For I = 1 To mNumSegments - 1
            sngXLabel = (xdata.GetPointX(I) - mXDatMin) * _
                mXTwipsPerUnit + mXP(0)
            sngYLabel = (xdata.GetPointY(I) - _
                    dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            XEnd = (xdata.GetPointX(I + 1) - mXDatMin) * _
                mXTwipsPerUnit + mXP(0)
            YEnd = (xdata.GetPointY(I + 1) - _
                    dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(myPen2, sngXLabel, _
                    mHeight - sngYLabel, XEnd, _
                    mHeight - YEnd)
        Next I
        '-----------print labels on X axis

        xskip = (mXP(10) - mXP(0)) / lNumXGridLines
        ' Here Ygrid holds the station step per grid line; stations 0 to 400 over 8 grid lines
        ' give 50 ft per step, with xskip one eighth of the plot width.
        Ygrid = (mXDatMax - mXDatMin) / lNumXGridLines
        ' Starting one step before the axis and adding the step first puts the first label at
        ' mXP(0) with value mXDatMin and the last at mXP(10).
        sngXLabel = mXP(0) - xskip
        XLab = ev.Graphics.MeasureString("0", printFont).Height
        ' Label tops sit half a digit height below the bottom edge after flipping.
        sngYLabel = mYP(0) - 0.5 * XLab
        X = mXDatMin - Ygrid
        For I = 0 To lNumXGridLines
            sngXLabel = sngXLabel + xskip
            X = X + Ygrid
            ' Leading zero and digit grouping are on; parentheses for negatives are off.
            s = FormatNumber(X, lNumXLabelDigits, True, False, True)
            mleft = sngXLabel - ev.Graphics.MeasureString(s, printFont).Width / 2
            mbottom = mHeight - sngYLabel
            ev.Graphics.DrawString(s, printFont, Brushes.Black, mleft, mbottom)
        Next I

        'Draw gridlines for X Label
        sngXLabel = mXP(0) - xskip
        ' The vertical grid lines stop 0.1 digit height above the station label tops and run up to
        ' the plot top.
        sngYLabel = mYP(0) - 0.5 * XLab + 0.1 * XLab
        For I = 0 To lNumXGridLines
            sngXLabel = sngXLabel + xskip
            ev.Graphics.DrawLine(myPen, sngXLabel, _
                     mHeight - sngYLabel, _
                     sngXLabel, _
                     mHeight - mYP(10))

        Next I
        ev.Graphics.DrawLine(myPen, sngXLabel, _
                mHeight - sngYLabel, _
                sngXLabel, _
                mHeight - mYP(10))


        '-----------Draw Labels along Y axis

        yskip = (mYP(10) - mYP(0)) / lNumYGridLines

        Ygrid = (mYDatMax - mYDatMin) / lNumYGridLines

        sngYLabel = mYP(0) - yskip
        XLab = ev.Graphics.MeasureString("0", printFont).Width
        sngXLabel = mXP(0)
        ' Left labels show elevation (depth plus dLowValleyElev), always with two decimals.
        ' Example: dLowValleyElev 100 and depth 0 to 10 over 5 lines give 100.00, 102.00 up to
        ' 110.00.
        YLab = (mYDatMin + dLowValleyElev) - Ygrid
        For I = 0 To lNumYGridLines
            YLab = YLab + Ygrid
            s = FormatNumber(YLab, 2, True, False, True)
            sngYLabel = sngYLabel + yskip
            ' Each label is right-aligned one digit width left of the plot and vertically centred
            ' on its grid line.
            mleft = sngXLabel - ev.Graphics.MeasureString(s, printFont).Width - XLab
            TitleHeight = ev.Graphics.MeasureString(s, printFont).Height
            mbottom = mHeight - (sngYLabel + TitleHeight / 2)
            ev.Graphics.DrawString(s, printFont, Brushes.Black, mleft, mbottom)
        Next I

        sngYLabel = mYP(0) - yskip
        sngXLabel = mXP(10) + ev.Graphics.MeasureString("0", _
                printFont).Width

        ' Right labels show depth with lNumYLabelDigits decimals and are left-aligned one digit
        ' width right of the plot.
        YLab = (mYDatMin) - Ygrid
        For I = 0 To lNumYGridLines
            YLab = YLab + Ygrid
            s = FormatNumber(YLab, lNumYLabelDigits, True, False, True)
            sngYLabel = sngYLabel + yskip
            mleft = sngXLabel
            mbottom = mHeight - (sngYLabel + ev.Graphics.MeasureString(s, printFont).Height / 2)
            ev.Graphics.DrawString(s, printFont, Brushes.Black, mleft, mbottom)
        Next I

        '---------Draw gridlines for Y Label

        XLab = ev.Graphics.MeasureString("0", printFont).Width
        ' Horizontal grid lines run 0.8 digit widths past both plot edges toward the labels.
        XStart = mXP(0) - 0.8 * XLab
        XEnd = mXP(10) + 0.8 * XLab
        sngYLabel = mYP(0) - yskip

        For I = 0 To lNumYGridLines
            sngYLabel = sngYLabel + yskip
            ev.Graphics.DrawLine(myPen, XStart, _
                    mHeight - sngYLabel, XEnd, _
                    mHeight - sngYLabel)

        Next I


        '-----------Write Axis Titles
        YLab = ev.Graphics.MeasureString("S", printFont).Width
        s = "Valley Stationing (ft)"
        XLab = (mXP(10) + mXP(0)) / 2 - _
                ev.Graphics.MeasureString(s, printFont).Width / 2
        ' The stationing title sits below the axis by 2.1 times the width of an "S".
        YLab = mYP(0) - 2.1 * YLab
        sngXLabel = XLab
        sngYLabel = (mHeight - YLab)
        ev.Graphics.DrawString(s, printFont, Brushes.Blue, sngXLabel, sngYLabel)

        s = "Depth (ft)"

        ' The depth title is right-aligned to the right page margin, two lines above the plot top;
        ' the elevation title below starts at the left page margin at the same height.
        XLab = ev.MarginBounds.Right - ev.Graphics.MeasureString(s, printFont).Width

        YLab = ev.Graphics.MeasureString(s, printFont).Height
        YLab = (2 * YLab)
        sngXLabel = (XLab)
        sngYLabel = (mHeight - (mYP(10) + YLab))
        ev.Graphics.DrawString(s, printFont, Brushes.Blue, sngXLabel, sngYLabel)

        s = "Elevation at Valley (ft)"

        XLab = ev.MarginBounds.Left
        YLab = 2 * ev.Graphics.MeasureString(s, printFont).Height
        sngXLabel = (XLab)
        sngYLabel = (mHeight - (mYP(10) + YLab))

        ev.Graphics.DrawString(s, printFont, Brushes.Blue, sngXLabel, sngYLabel)
        ' set up write coords
        mfTitleStartX = sngXLabel + ev.Graphics.MeasureString(s, printFont, 10000, StringFormat.GenericTypographic).Width

        mfTitleStartY = sngYLabel
    End Sub

    ''' <summary>
    ''' Sets mXLeftMargin and mXRightMargin to the widths of the top elevation and depth labels plus
    ''' padding digits, so the labels beside the axes fit. Needs the Y range, grid count and
    ''' printFont to be set already.
    ''' </summary>
    Public Sub FindPrintMarginsFromData(ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim s As String
        Dim S1 As String
        Dim Width As Single
        Dim YMin As Single
        Dim Ygrid As Single
        Dim Y As Single
        Dim I As Integer
        Dim X As Single
        Dim XgridAnnotSize As Single

        s = ""
        Width = 0

        Ygrid = (mYDatMax - mYDatMin) / lNumYGridLines

        'The following appears to be copied from the YGridAnnotation.cls, 
        'Draw procedure (through the mcYGridAnnotation.Visible routine)
        YMin = (mYDatMin + dLowValleyElev) - Ygrid


        ' Each pass overwrites s, so only the top label, mYDatMax plus dLowValleyElev, gets
        ' measured; in the 100 to 110 example s ends as 110.00.
        For I = 0 To lNumYGridLines
            YMin = YMin + Ygrid
            s = FormatNumber(YMin, 2, True, False, True)
        Next I

        ' Two leading zeros and one trailing zero widen the measured margin beyond the label text
        ' itself.
        s = "00" & s & "0"
        Width = ev.Graphics.MeasureString(s, printFont).Width

        mXLeftMargin = Width

        YMin = mYDatMin - Ygrid
        For I = 0 To lNumYGridLines
            YMin = YMin + Ygrid
            s = FormatNumber(YMin, lNumYLabelDigits, True, False, True)
        Next I
        ' Same padding for the right margin, one digit before and two after the depth label.
        s = "0" & s & "00"
        Width = ev.Graphics.MeasureString(s, printFont).Width
        mXRightMargin = Width

    End Sub


    ''' <summary>
    ''' Screen counterpart of pd_PrintPage: creates g from PicBox and repeats the same range setup.
    ''' It then derives margins from the panel size and PicBox.Font, draws through the Plot routines
    ''' and disposes g.
    ''' </summary>
    Public Sub PlotTheData()

        g = PicBox.CreateGraphics

        Dim penBorder As Pen
        Dim penAxis As Pen
        Dim pen3 As Pen
        Dim pen4 As Pen
        Dim pen5 As Pen
        Dim fTitleHeight As Single

        penBorder = New Pen(Color.Black, 1)
        penAxis = New Pen(Color.Red, 2)
        pen3 = New Pen(Color.LawnGreen, 2)
        pen4 = New Pen(Color.Red, 1)
        pen5 = New Pen(Color.Blue, 1)
        Dim blackpen As Pen

        blackpen = New Pen(Color.Black, 2)


        'Set Plot margins
        '1st Call to Set Plot Ranges

        ReDim mXP(10) 'the number of X axis grid lines (one for zero where the Y-axis is plotted)
        ReDim mYP(10) 'the number of Y axis grid lines (one for zero on X-axis)


        mdValleyToRiverOffset = 0#

        'set Xdat and Ydat min and max
        SetPlottingRange(mcBridgeRiverValley.VXSection.Xmin, _
                         mcBridgeRiverValley.VXSection.Xmax, _
                         dXPlotMin, dXPlotMax, _
                         lNumXGridLines, lNumXLabelDigits)


        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax

        mYDatMin = mcBridgeRiverValley.VXSection.Ymin
        mYDatMax = mcBridgeRiverValley.VXSection.Ymax
        If mcBWOT.Backwater.BW_ValleyStage(1) > mYDatMax Then _
        mYDatMax = mcBWOT.Backwater.BW_ValleyStage(1) + 1.0#

        dLowValleyElev = mYDatMin
        dDmin = 0.0#
        dDMax = mYDatMax - mYDatMin
        SetPlottingRange(dDmin, dDMax, _
                         dYPlotMin, dYPlotMax, _
                         lNumYGridLines, lNumYLabelDigits)
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax


        ' Panel size in pixels; the plot rectangle fills it minus the margins, with no page-margin
        ' offset as in printing.
        mWidth = PicBox.Width
        mHeight = PicBox.Height


        FindPlotMarginsFromData()

        fTitleHeight = g.MeasureString("Q", PicBox.Font).Height
        ' The bands are taller than on paper, 3.6 lines below the plot and 3 lines above, and the
        ' top band also holds the summary written by PlotWSLines.
        mYBottomMargin = 3.6 * fTitleHeight
        mYTopMargin = 3 * fTitleHeight

        ' Example: a 600 by 400 panel with side margins of 60 and 50 and a line height of 15 gives
        ' x from 60 to 550 and upward y from 54 to 355.
        mXP(0) = mXLeftMargin
        mXP(10) = mWidth - mXRightMargin
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        PlotValleyXSec(mcBridgeRiverValley.VXSection)
        ' The results summary is written inside PlotWSLines, so it appears on screen only when
        ' mbPlotWSLine is True; PlotValleyXSec must run first to set its start position.
        If mbPlotWSLine Then Call PlotWSLines()
        Plot_b_Data()
        ' g is released here, so the Plot routines and FindPlotMarginsFromData cannot be called on
        ' their own outside PlotTheData.
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Screen version of Print_b_Data, with the same marker, circle and Qa/Qb/Qc geometry, drawn
    ''' with g and PicBox.Font.
    ''' </summary>
    Public Sub Plot_b_Data()

        Dim xCenter As Single
        Dim yCenter As Single
        Dim myPen2 As Pen
        Dim myPen As Pen
        Dim R As Single
        Dim mleft As Single
        Dim mbottom As Single
        Dim mhorzwidth As Single
        Dim mvertsize As Single
        Dim skipx As Single
        Dim skipy As Single
        Dim s As String
        Dim X As Single
        Dim Y As Single
        Dim sngMETPx1 As Single
        Dim sngMETPy1 As Single
        Dim sngMETPx3 As Single
        Dim sngMETPy3 As Single
        Dim sngMETStagePy1 As Single
        Dim sngMETStagePy3 As Single

        myPen2 = New Pen(Color.Black, 2)

        If (mYP(10) - mYP(0)) < (mXP(10) - mXP(0)) Then
            R = (mYP(10) - mYP(0)) / 100
        Else
            R = (mXP(10) - mXP(0)) / 100
        End If

        X = mcBWOT.Backwater.BW_ValleyBLeftStation(1)
        Y = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBWOT.Backwater.BW_ValleyBLeftStation(1))
        sngMETPx1 = (X - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngMETPy1 = (Y - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        sngMETStagePy1 = (mYDatMax - mYDatMin) * mYTwipsPerUnit + mYP(0)

        g.DrawLine(myPen2, sngMETPx1, mHeight - sngMETPy1, sngMETPx1, mHeight - sngMETStagePy1)

        myPen = New Pen(Color.Black, 1)
        xCenter = (sngMETPx1 - R)
        yCenter = (sngMETPy1 + R)
        mleft = 2 * R
        mbottom = 2 * R
        g.DrawArc(myPen, xCenter, mHeight - yCenter, mleft, mbottom, 0.0!, 360)


        s = ""
        s = "b-Left"
        mleft = sngMETPx1 - g.MeasureString(s, PicBox.Font).Width
        mbottom = mHeight - (sngMETStagePy1 - g.MeasureString(s, PicBox.Font).Height)
        g.DrawString(s, PicBox.Font, Brushes.Black, mleft, mbottom)

        X = mcBWOT.Backwater.BW_ValleyBRightStation(1)
        Y = mcBridgeRiverValley.VXSection.BottomElevFromStation(mcBWOT.Backwater.BW_ValleyBRightStation(1))
        sngMETPx3 = (X - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngMETPy3 = (Y - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        sngMETStagePy3 = (mYDatMax - mYDatMin) * mYTwipsPerUnit + mYP(0)
        g.DrawLine(myPen2, sngMETPx3, mHeight - sngMETPy3, sngMETPx3, mHeight - sngMETStagePy3)

        xCenter = (sngMETPx3 - R)
        yCenter = (sngMETPy3 + R)
        mleft = 2 * R
        mbottom = 2 * R
        g.DrawArc(myPen, xCenter, mHeight - yCenter, mleft, mbottom, 0.0!, 360)


        s = "b-Right"
        mleft = sngMETPx3
        mbottom = mHeight - (sngMETStagePy3 - g.MeasureString(s, PicBox.Font).Height)
        g.DrawString(s, PicBox.Font, Brushes.Black, mleft, mbottom)

        X = (mXDatMin + mcBWOT.Backwater.BW_ValleyBLeftStation(1)) / 2.0#
        Y = mYDatMax
        sngMETPx1 = (X - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngMETPy1 = (Y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        s = "Qa=" & FormatNumber(mcBWOT.Backwater.BW_Qa(1), 0)
        mleft = sngMETPx1 - g.MeasureString(s, PicBox.Font).Width / 2
        mbottom = mHeight - (sngMETPy1 - 2 * g.MeasureString(s, PicBox.Font).Height)
        g.DrawString(s, PicBox.Font, Brushes.Black, mleft, mbottom)

        X = (mcBWOT.Backwater.BW_ValleyBRightStation(1) + mcBWOT.Backwater.BW_ValleyBLeftStation(1)) / 2.0#
        Y = mYDatMax
        sngMETPx1 = (X - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngMETPy1 = (Y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        s = "Qb=" & FormatNumber(mcBWOT.Backwater.BW_Qb(1), 0)
        mleft = sngMETPx1 - g.MeasureString(s, PicBox.Font).Width / 2
        mbottom = mHeight - (sngMETPy1 - 2 * g.MeasureString(s, PicBox.Font).Height)
        g.DrawString(s, PicBox.Font, Brushes.Black, mleft, mbottom)


        X = (mcBWOT.Backwater.BW_ValleyBRightStation(1) + mXDatMax) / 2.0#
        Y = mYDatMax
        sngMETPx1 = (X - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngMETPy1 = (Y - mYDatMin) * mYTwipsPerUnit + mYP(0)
        s = "Qc=" & FormatNumber(mcBWOT.Backwater.BW_Qc(1), 0)
        mleft = sngMETPx1 - g.MeasureString(s, PicBox.Font).Width / 2
        mbottom = mHeight - (sngMETPy1 - 2 * g.MeasureString(s, PicBox.Font).Height)
        g.DrawString(s, PicBox.Font, Brushes.Black, mleft, mbottom)

    End Sub

    ''' <summary>
    ''' Screen version of PrintWSLines that also writes the one-line stage 1 results summary at the
    ''' position PlotValleyXSec recorded.
    ''' </summary>
    Public Sub PlotWSLines()
        Dim nLines As Integer
        Dim myPen As Pen
        Dim myPen2 As Pen
        Dim sngX1 As Single
        Dim sngY1 As Single
        Dim sngX2 As Single
        Dim sngY2 As Single
        Dim mleft As Single
        Dim mbottom As Single
        Dim RiverReachLength As Single
        Dim s As String
        Dim n As Integer
        Dim lstage As Integer
        Dim WSLine As cWSLine

        myPen = New Pen(Color.Red, 1.5!)
        myPen2 = New Pen(Color.Blue, 2)

        Dim lWsPenWidth As Integer


        s = ""

        '--------------------------------------------------------------------
        'Draw water surface profile for each discharge
        WSLine = New cWSLine
        WSLine.WSElev = mcBWOT.Backwater.BW_ValleyStage(1)
        mcBridgeRiverValley.VXSection.GetWSPlotLines(WSLine)
        For n = 1 To WSLine.NumberOfLines
            sngX1 = (WSLine.GetLinePoint(n, 1) - mXDatMin) * _
                        mXTwipsPerUnit + mXP(0)
            sngY1 = (WSLine.GetLinePoint(n, 2) - dLowValleyElev - mYDatMin) * _
                        mYTwipsPerUnit + mYP(0)
            sngX2 = (WSLine.GetLinePoint(n, 3) - mXDatMin) * _
                        mXTwipsPerUnit + mXP(0)
            sngY2 = (WSLine.GetLinePoint(n, 4) - dLowValleyElev - mYDatMin) * _
                        mYTwipsPerUnit + mYP(0)
            g.DrawLine(myPen2, sngX1, _
                        mHeight - sngY1, sngX2, _
                        mHeight - sngY2)

        Next n

        'Show WS elevation at valley
        If WSLine.NumberOfLines > 0 Then
            lstage = 1
            s = "Stage at Valley"
            sngX1 = ((WSLine.GetLinePoint(lstage, 1) + WSLine.GetLinePoint(lstage, 3)) / 2 - mXDatMin) * _
                    mXTwipsPerUnit + mXP(0)
            sngY1 = (WSLine.GetLinePoint(lstage, 2) - dLowValleyElev - mYDatMin) * _
            mYTwipsPerUnit + mYP(0)
            mleft = (sngX1 - g.MeasureString(s, PicBox.Font).Width / 2)
            mbottom = (mHeight - sngY1 - 1.1 * g.MeasureString(s, PicBox.Font).Height)
            g.DrawString(s, PicBox.Font, _
                Brushes.Black, mleft, mbottom)

        End If



        lstage = 1
        s = "RP(years)=" & mcBWOT.Backwater.BW_RP(lstage)
        s = s & ", Q-Design(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Q(lstage), 0)
        s = s & ", Q-Valley(cfs)=" & FormatNumber(mcBWOT.BWOT_QBridge(lstage), 0)
        s = s & ", Q-Overtop(cfs)=" & FormatNumber(mcBWOT.BWOT_QOT(lstage), 0)
        s = s & ", h*(ft)=" & FormatNumber(mcBWOT.Backwater.BWOT_Hbw(lstage), 2)
        s = s & ", Valley Stage(ft)=" & FormatNumber(mcBWOT.Backwater.BW_ValleyStage(lstage), 2)
        s = s & ", Qa(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Qa(lstage), 0)
        s = s & ", Qb(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Qb(lstage), 0)
        s = s & ", Qc(cfs)=" & FormatNumber(mcBWOT.Backwater.BW_Qc(lstage), 0)

        ' The summary starts half a digit width after the "Elevation at Valley (ft)" title, on the
        ' same line.
        mleft = mfTitleStartX + g.MeasureString("0", PicBox.Font).Width / 2
        mbottom = mfTitleStartY
        g.DrawString(s, PicBox.Font, _
                Brushes.Black, mleft, mbottom)

    End Sub


    ''' <summary>
    ''' Screen version of PrintValleyXSec; the axis titles are placed from the panel edges rather
    ''' than from the page margins.
    ''' </summary>
    Public Sub PlotValleyXSec(ByVal xdata As cXSectionData)
        Dim myPen As Pen
        Dim myPen2 As Pen
        Dim myPen3 As Pen
        Dim I As Integer
        Dim YStart As Single
        Dim YEnd As Single
        Dim XStart As Single
        Dim XEnd As Single
        Dim Y As Single
        Dim X As Single
        Dim xgrid As Single
        Dim Ygrid As Single
        Dim mleft As Single
        Dim mbottom As Single
        Dim s As String
        Dim s2 As String
        Dim sngXLabel As Single
        Dim sngYLabel As Single
        Dim TitleHeight As Single
        Dim RightMarg As Single
        Dim XLabel As Single
        Dim FlagXY As Boolean
        Dim XLab As Single
        Dim YLab As Single
        Dim xskip As Single
        Dim yskip As Single

        myPen = New Pen(Color.Black, 1)
        myPen2 = New Pen(Color.Red, 2)
        myPen3 = New Pen(Color.LawnGreen, 2)

        'Print X-Sec data
        mNumSegments = xdata.NumDataPoints - 1
        For I = 1 To mNumSegments - 1
            sngXLabel = (xdata.GetPointX(I) - mXDatMin) * _
                mXTwipsPerUnit + mXP(0)
            sngYLabel = (xdata.GetPointY(I) - _
                    dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            XEnd = (xdata.GetPointX(I + 1) - mXDatMin) * _
                mXTwipsPerUnit + mXP(0)
            YEnd = (xdata.GetPointY(I + 1) - _
                    dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(myPen2, sngXLabel, _
                    mHeight - sngYLabel, XEnd, _
                    mHeight - YEnd)
        Next I
        '-----------print labels on X axis

        xskip = (mXP(10) - mXP(0)) / lNumXGridLines
        ' xgrid is the station step per grid line, playing the role Ygrid has in the printed
        ' version.
        xgrid = (mXDatMax - mXDatMin) / lNumXGridLines
        sngXLabel = mXP(0) - xskip
        YLab = g.MeasureString("0", PicBox.Font).Height
        sngYLabel = mYP(0) - 0.5 * YLab
        X = mXDatMin - xgrid
        For I = 0 To lNumXGridLines
            sngXLabel = sngXLabel + xskip
            X = X + xgrid
            s = FormatNumber(X, lNumXLabelDigits, True, False, True)
            mleft = sngXLabel - g.MeasureString(s, PicBox.Font).Width / 2
            mbottom = mHeight - sngYLabel
            g.DrawString(s, PicBox.Font, Brushes.Black, mleft, mbottom)
        Next I

        'Draw gridlines for X Label
        sngXLabel = mXP(0) - xskip
        sngYLabel = mYP(0) - 0.5 * YLab + 0.1 * YLab
        For I = 0 To lNumXGridLines
            sngXLabel = sngXLabel + xskip
            g.DrawLine(myPen, sngXLabel, _
                     mHeight - sngYLabel, _
                     sngXLabel, _
                     mHeight - mYP(10))

        Next I
        g.DrawLine(myPen, sngXLabel, _
                mHeight - sngYLabel, _
                sngXLabel, _
                mHeight - mYP(10))


        '-----------Draw Labels along Y axis

        yskip = (mYP(10) - mYP(0)) / lNumYGridLines

        Ygrid = (mYDatMax - mYDatMin) / lNumYGridLines

        sngYLabel = mYP(0) - yskip
        XLab = g.MeasureString("0", PicBox.Font).Width
        sngXLabel = mXP(0)
        YLab = (mYDatMin + dLowValleyElev) - Ygrid
        For I = 0 To lNumYGridLines
            YLab = YLab + Ygrid
            s = FormatNumber(YLab, 2, True, False, True)
            sngYLabel = sngYLabel + yskip
            mleft = sngXLabel - g.MeasureString(s, PicBox.Font).Width - XLab
            TitleHeight = g.MeasureString(s, PicBox.Font).Height
            mbottom = mHeight - (sngYLabel + TitleHeight / 2)
            g.DrawString(s, PicBox.Font, Brushes.Black, mleft, mbottom)
        Next I

        sngYLabel = mYP(0) - yskip
        sngXLabel = mXP(10) + g.MeasureString("0", _
                PicBox.Font).Width

        YLab = (mYDatMin) - Ygrid
        For I = 0 To lNumYGridLines
            YLab = YLab + Ygrid
            s = FormatNumber(YLab, lNumYLabelDigits, True, False, True)
            sngYLabel = sngYLabel + yskip
            mleft = sngXLabel
            mbottom = mHeight - (sngYLabel + g.MeasureString(s, PicBox.Font).Height / 2)
            g.DrawString(s, PicBox.Font, Brushes.Black, mleft, mbottom)
        Next I

        '---------Draw gridlines for Y Label

        XLab = g.MeasureString("0", PicBox.Font).Width
        XStart = mXP(0) - 0.8 * XLab
        XEnd = mXP(10) + 0.8 * XLab
        sngYLabel = mYP(0) - yskip

        For I = 0 To lNumYGridLines
            sngYLabel = sngYLabel + yskip
            g.DrawLine(myPen, XStart, _
                    mHeight - sngYLabel, XEnd, _
                    mHeight - sngYLabel)

        Next I


        '-----------Write Axis Titles
        YLab = g.MeasureString("S", PicBox.Font).Width
        s = "Valley Stationing (ft)"
        XLab = (mXP(10) + mXP(0)) / 2 - _
                g.MeasureString(s, PicBox.Font).Width / 2
        ' Measured from the panel bottom, two "S" widths up, rather than from the axis as on
        ' paper.
        YLab = 2.0# * YLab
        sngXLabel = XLab
        sngYLabel = (mHeight - YLab)
        g.DrawString(s, PicBox.Font, Brushes.Blue, sngXLabel, sngYLabel)

        s = "Depth (ft)"
        ' The depth title is right-aligned two digit widths in from the panel's right edge.
        XLab = mWidth - g.MeasureString(s, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        YLab = g.MeasureString(s, PicBox.Font).Height
        YLab = 2.0# * YLab
        sngXLabel = (XLab)
        sngYLabel = (mHeight - (mYP(10) + YLab))
        g.DrawString(s, PicBox.Font, Brushes.Blue, sngXLabel, sngYLabel)

        s = "Elevation at Valley (ft)"
        ' The elevation title starts two digit widths in from the panel's left edge.
        XLab = g.MeasureString("00", PicBox.Font).Width
        YLab = 2.0# * g.MeasureString(s, PicBox.Font).Height
        sngXLabel = (XLab)
        sngYLabel = (mHeight - (mYP(10) + YLab))

        g.DrawString(s, PicBox.Font, Brushes.Blue, sngXLabel, sngYLabel)
        ' set up write coords
        mfTitleStartX = sngXLabel + g.MeasureString(s, PicBox.Font, 10000, StringFormat.GenericTypographic).Width

        mfTitleStartY = sngYLabel

    End Sub

    ''' <summary>
    ''' Same margin rule as FindPrintMarginsFromData, measured with g and PicBox.Font, so it must
    ''' run after PlotTheData has created g and set the Y range.
    ''' </summary>
    Public Sub FindPlotMarginsFromData()

        Dim s As String
        Dim S1 As String
        Dim Width As Single
        Dim YMin As Single
        Dim Ygrid As Single
        Dim Y As Single
        Dim I As Integer
        Dim X As Single
        Dim XgridAnnotSize As Single

        s = ""
        Width = 0


        Ygrid = (mYDatMax - mYDatMin) / lNumYGridLines

        'The following appears to be copied from the YGridAnnotation.cls, 
        'Draw procedure (through the mcYGridAnnotation.Visible routine)
        YMin = (mYDatMin + dLowValleyElev) - Ygrid


        For I = 0 To lNumYGridLines
            YMin = YMin + Ygrid
            s = FormatNumber(YMin, 2, True, False, True)
        Next I

        s = "00" & s & "0"
        Width = g.MeasureString(s, PicBox.Font).Width

        mXLeftMargin = Width

        YMin = mYDatMin - Ygrid
        For I = 0 To lNumYGridLines
            YMin = YMin + Ygrid
            s = FormatNumber(YMin, lNumYLabelDigits, True, False, True)
        Next I
        s = "0" & s & "00"
        Width = g.MeasureString(s, PicBox.Font).Width
        mXRightMargin = Width


    End Sub

End Module
