' Draws a floodway cross-section chart, either on the shared panel (PlotTheData) or on a landscape
' printed page (SendToPrinter, which hands drawing to pd_PrintPage). Both drawing routines follow
' the same path: read the valley cross section from mFloodway, get axis ranges from
' SetPlottingRange, size margins from measured label text, then map station and depth values onto
' drawing coordinates. They then draw the ground profile, grid, elevation and depth labels, the
' natural water surface, the encroached stage line and the two encroachment limits. The
' module-level scaling fields are shared by both routines and recomputed at the start of each
' call, so mFloodway (and PicBox for the screen) must be set before either is called.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Module modPlotTheFloodway

    ''' <summary>
    ''' Both drawing routines read only element 1 of the FW_ result properties on this object, plus
    ''' CompOption, TargetRise and ValleyXSection.
    ''' </summary>
    Public mFloodway As cFloodway 'A shared Floodway object
    Public mbToPrinter As Boolean 'True if the output is going to the printer
    ''' <summary>
    ''' PlotTheData takes the plot's pixel size from this panel's Width and Height and draws all
    ''' text in its Font.
    ''' </summary>
    Public PicBox As Panel 'The panel that displays the plot, shared among the floodway forms
    ''' <summary>
    ''' Only PlotTheData reads this; with Option Strict Off it is converted to a number when Ymin is
    ''' subtracted, and it can raise the top of the Y axis.
    ''' </summary>
    Public Stage As String
    Public Q As String
    Public RP As String
    Public Depth As String
    Public PlotWSLine As Boolean 'Whether the water surface elevations should be plotted
    Public ToPrinter As Boolean
    ''' <summary>
    ''' Each routine redimensions these to 11 elements, but only elements 0 and 10 are used: the
    ''' left/right and bottom/top edges of the plot box in drawing units.
    ''' </summary>
    Dim mXP() As Single
    Dim mYP() As Single
    ''' <summary>
    ''' The Y axis is plotted as depth above the lowest valley point, so this range always starts at
    ''' 0 and spans Ymax - Ymin of the cross section.
    ''' </summary>
    Dim dDmin As Double 'Minimum depth
    Dim dDMax As Double 'Maximum depth
    ''' <summary>
    ''' Output of SetPlottingRange: rounded axis limits, grid line counts and decimal places for
    ''' axis labels.
    ''' </summary>
    Dim dXPlotMin As Double
    Dim dXPlotMax As Double
    Dim lNumXGridLines As Integer
    Dim lNumXLabelDigits As Integer
    Dim dYPlotMin As Double
    Dim dYPlotMax As Double
    Dim lNumYGridLines As Integer
    Dim lNumYLabelDigits As Integer
    ''' <summary>
    ''' Data-space bounds actually used for scaling; copied from the rounded plot range, and
    ''' mYDatMax may be enlarged afterwards by the Stage check in PlotTheData.
    ''' </summary>
    Dim mXDatMin As Single
    Dim mXDatMax As Single
    Dim mYDatMax As Single
    Dim mYDatMin As Single
    ''' <summary>
    ''' Space reserved outside the plot box for labels, sized from measured text so the longest
    ''' label fits.
    ''' </summary>
    Dim mYBottomMargin As Single
    Dim mYTopMargin As Single
    Dim mXLeftMargin As Single
    Dim mXRightMargin As Single
    Dim mWidth As Single
    Dim mHeight As Single
    ''' <summary>
    ''' Drawing units per foot on each axis, e.g. a 600-unit-wide box over stations 0 to 300 gives 2
    ''' units per foot.
    ''' </summary>
    Dim mXTwipsPerUnit As Single
    Dim mYTwipsPerUnit As Single
    Dim mNumSegments As Integer
    ''' <summary>
    ''' Subtracted from every elevation so values are plotted as depths above the valley bottom.
    ''' </summary>
    Dim dLowValleyElev As Double
    ''' <summary>
    ''' Set from mFloodway.ValleyXSection each time either routine draws; its extents set the axis
    ''' ranges and its points form the plotted ground line.
    ''' </summary>
    Public mcValleyXSec As cXSectionData 'Cross section of the valley which controls the floodway calculations

    ''' <summary>
    ''' Creates a print job on SelectedPrinter and either shows a preview dialog or prints directly;
    ''' the PrintPage handler draws everything, and the document is disposed when the Using block
    ''' ends.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try
            Using Document As New PrintDocument
            Document.PrinterSettings.PrinterName = SelectedPrinter
            AddHandler Document.PrintPage, AddressOf pd_PrintPage
            ' Landscape gives the long horizontal station axis more width.
            Document.DefaultPageSettings.Landscape = True
            If DoPreview Then
                Using dlgPP As New PrintPreviewDialog
                dlgPP.Document = Document
                dlgPP.ShowDialog()
                End Using
            Else : Document.Print()
            End If
            End Using
        Catch Excep As Exception
            ' Any failure while setting up, previewing or printing is reported in a message box
            ' and not rethrown.
            MessageBox.Show(Excep.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the whole chart in page units from the event's Graphics, using the page and margin
    ''' bounds in place of the panel size; it does not set HasMorePages, so the job is one page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As System.Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim lIndex As Int32
        Dim volMargineLeft As Single
        Dim dYBLStation As Double
        Dim PenNormal As Pen
        Dim PenThick As Pen
        Dim sngX As Single, sngY As Single
        Dim font10 As Font
        Dim oText As String
        Dim stringHeight As Single
        Dim headerLength As Single
        Dim header1 As String
        Dim sY As Single = ev.MarginBounds.Top
        volMargineLeft = ev.MarginBounds.Left
        Dim sngCurrent As Single
        Dim sngMax As Single
        Dim cWSLine As cWSLine
        Dim sngX1 As Single, sngX2 As Single
        Dim sngStep As Single
        Dim CXSection As cXSectionData
        Dim LeftEncroachmentStation As Double
        Dim sngXLabel As Single
        Dim headerIndent As Single
        Dim RightEncroachmentStation As Double
        Dim sngZIncrement As Single
        Dim sngY1 As Single, sngY2 As Single
        Dim sngThetaRad As Single
        Dim sngEncroachElev As Single
        Dim sngYLabel As Single
        ' Header text starts halfway down the top margin, above the plot area.
        Dim volCurrentY As Single = sY / 2
        headerIndent = 0
        PenNormal = New Pen(Drawing.Color.Black, 1)
        PenThick = New Pen(Drawing.Color.Black, 2)
        Dim PenRed As New Pen(Drawing.Color.Red, 2)
        Dim PenBlue As New Pen(Drawing.Color.Blue, 2)
        Dim PenGreen As New Pen(Drawing.Color.Green, 2)
        headerLength = 0
        stringHeight = 0

        font10 = New Font("Times New Roman", 10)
        header1 = "ZALLEREL FLOODWAY"
        stringHeight = ev.Graphics.MeasureString(header1, font10).Height
        ' Measuring the title with two extra characters leaves a gap before the site text drawn to
        ' its right.
        headerLength = ev.Graphics.MeasureString(header1 & "00", font10).Width
        headerIndent = volMargineLeft
        ev.Graphics.DrawString(header1, font10, System.Drawing.Brushes.Black, headerIndent, volCurrentY, StringFormat.GenericTypographic)

        font10.Dispose()
        ' From here on every label on the page is drawn with this 9-point font, although the
        ' variable keeps its name.
        font10 = New Font("Times New Roman", 9)
        header1 = SiteIDString()
        headerIndent = volMargineLeft + headerLength
        ev.Graphics.DrawString(header1, font10, System.Drawing.Brushes.Black, headerIndent, volCurrentY, StringFormat.GenericTypographic)
        ' The site line is measured with the same typographic format it was drawn with, so the
        ' line advance below matches the text on the page.
        stringHeight = ev.Graphics.MeasureString(header1, font10, 10000, StringFormat.GenericTypographic).Height 'have to use Typographic format

        volCurrentY = volCurrentY + 1.2 * stringHeight

        ' Summary line: return period, flow, computation mode, allowable rise and both floodway
        ' widths.
        header1 = "    RP = " & mFloodway.FW_RP(1) & " years"
        header1 = header1 & ", Q = " & FormatNumber(mFloodway.FW_Q(1), 0) & " cfs"

        If mFloodway.CompOption = FloodwayCompOptionEnum.fwAutoComp Then
            header1 = header1 & ", Mode: Auto"
        Else
            header1 = header1 & ", Mode: Man."
        End If

        header1 = header1 & ", Allowable Rise: " & FormatNumber(mFloodway.TargetRise, 2, TriState.True, TriState.False, TriState.True) & " ft."
        header1 = header1 & ", Left Floodway Width = " & FormatNumber(mFloodway.FW_LeftFloodwayWidth(1), 1) & " ft."
        header1 = header1 & ", Right Floodway Width = " & FormatNumber(mFloodway.FW_RightFloodwayWidth(1), 1) & " ft."

        stringHeight = ev.Graphics.MeasureString(header1, font10).Height
        headerIndent = volMargineLeft

        ev.Graphics.DrawString(header1, font10, System.Drawing.Brushes.Black, headerIndent, volCurrentY)

        volCurrentY = volCurrentY + 1.1 * stringHeight

        'Calculate transformation factor

        ReDim mXP(10)
        ReDim mYP(10)

        mcValleyXSec = mFloodway.ValleyXSection
        dDmin = 0
        ' Depth range from the valley bottom to its highest point, e.g. Ymin 100 and Ymax 118 give
        ' 0 to 18.
        dDMax = mcValleyXSec.Ymax - mcValleyXSec.Ymin

        dLowValleyElev = mcValleyXSec.Ymin

        ' Rounds the station and depth ranges to tidy axis limits and picks grid line counts and
        ' label precision.
        SetPlottingRange(mcValleyXSec.Xmin, mcValleyXSec.Xmax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)

        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax

        'determine text size on y- or 1st axis.
        oText = ""
        sngMax = 0
        Dim sngRightEncroachElev As Single
        ' Only the last label from this loop is kept, which is the largest elevation label; e.g.
        ' Ymin 100, depth range 0 to 20 in 5 steps gives labels 100 to 120 and keeps 120.00.
        Dim sngIncrement As Single = (mYDatMax - mYDatMin) / lNumYGridLines
        sngYLabel = mYDatMin + mcValleyXSec.Ymin - sngIncrement
        For lIndex = 0 To lNumYGridLines
            sngYLabel = sngYLabel + sngIncrement
            oText = Format(sngYLabel, "###,####,###,##0.00")
        Next lIndex
        ' Padding the longest elevation label with three extra digits leaves room for the gap
        ' between label and axis.
        oText = "00" & oText & "0"

        sngMax = ev.Graphics.MeasureString(oText, font10).Width
        mXLeftMargin = sngMax
        ' Starting one step below zero makes the first depth label exactly 0; the last, widest one
        ' sets the right margin.
        sngYLabel = -sngIncrement
        For lIndex = 0 To lNumYGridLines
            sngYLabel = sngYLabel + sngIncrement
            oText = FormatNumber(sngYLabel, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next lIndex
        oText = "0" & oText & "00"
        sngMax = ev.Graphics.MeasureString(oText, font10).Width
        mXRightMargin = sngMax
        ' mHeight is the full page height, so every Y below is measured upward from the page
        ' bottom and drawn at mHeight - y.
        mHeight = ev.PageBounds().Height
        sngCurrent = ev.Graphics.MeasureString("Q", font10).Height
        mYBottomMargin = 2.6 * sngCurrent
        mYTopMargin = 3 * sngCurrent

        mXP(0) = ev.MarginBounds.Left + mXLeftMargin
        mXP(10) = ev.MarginBounds.Right - mXRightMargin
        ' Subtracting the bottom margin bound from the page height puts y at the printable bottom
        ' edge once flipped; adding mYBottomMargin lifts the axis to leave room for station labels
        ' and the axis title.
        mYP(0) = ev.PageBounds.Height - ev.MarginBounds.Bottom + mYBottomMargin
        ' The box top sits mYTopMargin below the current header position, so the plot never
        ' overlaps the header lines.
        mYP(10) = ev.PageBounds.Height - volCurrentY - mYTopMargin

        ' Scale factors map data to drawing units; e.g. box from 100 to 700 and stations 0 to 300
        ' give 2, so station 150 lands at (150 - 0) * 2 + 100 = 400.
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        'Draw a box around the plot
        ev.Graphics.DrawLine(PenNormal, mXP(0), mHeight - mYP(0), mXP(10), mHeight - mYP(0))
        ' Each Y is flipped with mHeight - y because page coordinates grow downward while the plot
        ' grows upward.
        ev.Graphics.DrawLine(PenNormal, mXP(0), mHeight - mYP(10), mXP(10), mHeight - mYP(10))
        ev.Graphics.DrawLine(PenNormal, mXP(0), mHeight - mYP(0), mXP(0), mHeight - mYP(10))
        ev.Graphics.DrawLine(PenNormal, mXP(10), mHeight - mYP(0), mXP(10), mHeight - mYP(10))

        'Draw each segment
        CXSection = mcValleyXSec
        mNumSegments = CXSection.NumDataPoints - 1

        ' Connects consecutive cross-section points with red segments, starting at point 1 and
        ' drawing the pair (lIndex, lIndex + 1); elevations become depths by subtracting Ymin.
        For lIndex = 1 To mNumSegments - 1
            sngX1 = (CXSection.GetPointX(lIndex) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngY1 = (CXSection.GetPointY(lIndex) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
            sngX2 = (CXSection.GetPointX(lIndex + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngY2 = (CXSection.GetPointY(lIndex + 1) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(PenRed, sngX1, mHeight - sngY1, sngX2, mHeight - sngY2)
        Next lIndex

        ' Station labels and vertical grid lines share one step; starting one step left of the box
        ' means the first pass lands on its left edge.
        sngStep = (mXP(10) - mXP(0)) / lNumXGridLines
        sngZIncrement = (mXDatMax - mXDatMin) / lNumXGridLines
        sngX1 = mXP(0) - sngStep
        sngCurrent = ev.Graphics.MeasureString("0", font10).Height
        sngY1 = mYP(0) - 0.5 * sngCurrent
        sngXLabel = mXDatMin - sngZIncrement
        For lIndex = 0 To lNumXGridLines
            sngX1 = sngX1 + sngStep
            sngXLabel = sngXLabel + sngZIncrement
            oText = FormatNumber(sngXLabel, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            sngX = sngX1 - ev.Graphics.MeasureString(oText, font10).Width / 2
            sngY = mHeight - sngY1
            ev.Graphics.DrawString(oText, font10, _
                    System.Drawing.Brushes.Black, sngX, sngY)
        Next lIndex

        sngX1 = mXP(0) - sngStep
        ' Vertical grid lines start a little below the axis, as tick marks, and run to the box
        ' top.
        sngY1 = mYP(0) - 0.5 * sngCurrent + 0.1 * sngCurrent
        For lIndex = 0 To lNumXGridLines
            sngX1 = sngX1 + sngStep
            ev.Graphics.DrawLine(PenNormal, sngX1, mHeight - sngY1, sngX1, mHeight - mYP(10))
        Next lIndex

        ' Despite its name this is the vertical spacing between horizontal grid lines in drawing
        ' units.
        sngThetaRad = (mYP(10) - mYP(0)) / lNumYGridLines
        sngIncrement = (mYDatMax - mYDatMin) / lNumYGridLines
        sngY1 = mYP(0) - sngThetaRad
        sngMax = ev.Graphics.MeasureString("0", font10).Width
        sngX1 = mXP(0)
        ' Left-side labels show elevation, so Ymin is added back to the depth value of each grid
        ' line.
        sngYLabel = mYDatMin + mcValleyXSec.Ymin - sngIncrement
        For lIndex = 0 To lNumYGridLines
            sngYLabel = sngYLabel + sngIncrement
            oText = Format(sngYLabel, "###,####,###,##0.00")

            sngY1 = sngY1 + sngThetaRad
            ' Each label is right-aligned one character width left of the box and vertically
            ' centred on its grid line.
            sngX = sngX1 - ev.Graphics.MeasureString(oText, font10).Width - sngMax
            sngCurrent = ev.Graphics.MeasureString(oText, font10).Height
            sngY = mHeight - (sngY1 + sngCurrent / 2)
            ev.Graphics.DrawString(oText, font10, _
                    System.Drawing.Brushes.Black, sngX, sngY)
        Next lIndex

        sngY1 = mYP(0) - sngThetaRad
        sngX1 = mXP(10) + ev.Graphics.MeasureString("0", font10).Width
        ' Right-side labels show depth starting at 0, left-aligned one character width right of
        ' the box.
        sngYLabel = -sngIncrement
        For lIndex = 0 To lNumYGridLines
            sngYLabel = sngYLabel + sngIncrement
            oText = FormatNumber(sngYLabel, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)

            sngY1 = sngY1 + sngThetaRad
            sngX = sngX1
            sngY = mHeight - (sngY1 + ev.Graphics.MeasureString(oText, font10).Height / 2)
            ev.Graphics.DrawString(oText, font10, _
                    System.Drawing.Brushes.Black, sngX, sngY)
        Next lIndex

        sngMax = ev.Graphics.MeasureString("0", font10).Width
        ' Horizontal grid lines overhang the box by 0.8 of a character on each side to act as
        ' ticks.
        sngX1 = mXP(0) - 0.8 * sngMax
        sngX2 = mXP(10) + 0.8 * sngMax
        sngY1 = mYP(0) - sngThetaRad
        For lIndex = 0 To lNumYGridLines
            sngY1 = sngY1 + sngThetaRad
            ev.Graphics.DrawLine(PenNormal, sngX1, mHeight - sngY1, sngX2, mHeight - sngY1)
        Next lIndex

        sngCurrent = ev.Graphics.MeasureString("S", font10).Width
        oText = "Station (ft)"
        sngX1 = (mXP(10) + mXP(0)) / 2 - ev.Graphics.MeasureString(oText, font10).Width / 2
        ' The station title sits one character width above the printable bottom edge, below the
        ' station labels.
        sngY1 = ev.PageBounds.Height - ev.MarginBounds.Bottom + 1 * sngCurrent
        sngX = sngX1
        sngY = mHeight - sngY1
        ev.Graphics.DrawString(oText, font10, System.Drawing.Brushes.Blue, _
                sngX, sngY)

        oText = "Elevation (ft)"
        sngX1 = ev.MarginBounds.Left
        sngY1 = mYP(10) + 2 * ev.Graphics.MeasureString(oText, font10).Height
        sngX = sngX1
        sngY = mHeight - sngY1
        ev.Graphics.DrawString(oText, font10, System.Drawing.Brushes.Blue, _
                sngX, sngY)

        oText = "Depth (ft)"
        sngX1 = ev.MarginBounds.Right - ev.Graphics.MeasureString(oText, font10).Width
        sngCurrent = ev.Graphics.MeasureString(oText, font10).Height
        sngY1 = mYP(10) + 2 * sngCurrent
        sngX = sngX1
        sngY = mHeight - sngY1
        ev.Graphics.DrawString(oText, font10, System.Drawing.Brushes.Blue, _
                sngX, sngY)

        'Annotate LOB location
        oText = "LOB"
        ' LOB and ROB labels are centred on the ground point at each station, using the section's
        ' bottom elevation there.
        dYBLStation = CXSection.BottomElevFromStation(CXSection.LOBStation)
        sngX1 = (CXSection.LOBStation() - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngY1 = (dYBLStation - CXSection.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
        sngX = sngX1 - ev.Graphics.MeasureString(oText, font10).Width / 2
        sngY = mHeight - sngY1 - ev.Graphics.MeasureString(oText, font10).Height / 2
        ev.Graphics.DrawString(oText, font10, _
                System.Drawing.Brushes.Black, sngX, sngY)

        'Annotate ROB location
        oText = "ROB"
        dYBLStation = CXSection.BottomElevFromStation(CXSection.ROBStation)
        sngX1 = (CXSection.ROBStation - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngY1 = (dYBLStation - CXSection.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
        sngX = sngX1 - ev.Graphics.MeasureString(oText, font10).Width / 2
        sngY = mHeight - sngY1 - ev.Graphics.MeasureString(oText, font10).Height / 2
        ev.Graphics.DrawString(oText, font10, _
                System.Drawing.Brushes.Black, sngX, sngY)

        'Plot the water surface
        cWSLine = New cWSLine
        ' The water-surface helper is given the natural stage, and GetWSPlotLines fills it with
        ' segments; GetLinePoint indexes 1 to 4 are used as x1, y1, x2, y2.
        cWSLine.WSElev = mFloodway.FW_ValleyStage(1)
        mFloodway.ValleyXSection.GetWSPlotLines(cWSLine)
        For lIndex = 1 To cWSLine.NumberOfLines
            sngX1 = (cWSLine.GetLinePoint(lIndex, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngY1 = (cWSLine.GetLinePoint(lIndex, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            sngX2 = (cWSLine.GetLinePoint(lIndex, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngY2 = (cWSLine.GetLinePoint(lIndex, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            ev.Graphics.DrawLine(PenBlue, sngX1, mHeight - sngY1, sngX2, mHeight - sngY2)
        Next lIndex

        ' The natural-stage label is placed only when a segment exists, centred between the
        ' encroachment stations and just above the first segment's height.
        If cWSLine.NumberOfLines > 0 Then
            LeftEncroachmentStation = mFloodway.FW_LeftEncroachmentStation(1)
            RightEncroachmentStation = mFloodway.FW_RightEncroachmentStation(1)
            sngX1 = (LeftEncroachmentStation - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngX2 = (RightEncroachmentStation - mXDatMin) * mXTwipsPerUnit + mXP(0)
            lIndex = 1
            oText = "Natural Stage = " & FormatNumber(mFloodway.FW_ValleyStage(1), 2, TriState.True, TriState.False, TriState.True)
            sngX1 = (sngX1 + sngX2) / 2
            sngY1 = (cWSLine.GetLinePoint(lIndex, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            sngX = sngX1 - ev.Graphics.MeasureString(oText, font10).Width / 2
            sngY = mHeight - sngY1 - ev.Graphics.MeasureString(oText, font10).Height
            ev.Graphics.DrawString(oText, font10, System.Drawing.Brushes.Black, _
                    sngX, sngY)
        End If

        cWSLine = Nothing

        LeftEncroachmentStation = mFloodway.FW_LeftEncroachmentStation(1)
        ' The encroached stage is drawn as a level red line between the two encroachment stations,
        ' using the same elevation at both ends.
        sngEncroachElev = mFloodway.FW_ValleyStageP1(1)
        RightEncroachmentStation = mFloodway.FW_RightEncroachmentStation(1)
        sngRightEncroachElev = mFloodway.FW_ValleyStageP1(1)

        sngX1 = (LeftEncroachmentStation - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngY1 = (sngEncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        sngX2 = (RightEncroachmentStation - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngY2 = (sngRightEncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        ev.Graphics.DrawLine(PenRed, sngX1, mHeight - sngY1, sngX2, mHeight - sngY2)

        ' The rise and encroached stage text is centred over that line and drawn one text height
        ' above it.
        oText = "W.S. Rise = " & FormatNumber(mFloodway.FW_WSRise(1), 2, TriState.True, TriState.False, TriState.True) & ", Encroached Stage = " & FormatNumber(mFloodway.FW_ValleyStageP1(1), 2, TriState.True, TriState.False, TriState.True)
        sngX = (sngX1 + sngX2) / 2 - ev.Graphics.MeasureString(oText, font10).Width / 2
        sngY = mHeight - sngY1 - ev.Graphics.MeasureString(oText, font10).Height
        ev.Graphics.DrawString(oText, font10, _
                System.Drawing.Brushes.Black, sngX, sngY)

        'Plot unencroached limits of left floodway
        LeftEncroachmentStation = mFloodway.FW_LeftEncroachmentStation(1) : sngEncroachElev = mFloodway.ValleyXSection.BottomElevFromStation(LeftEncroachmentStation) : RightEncroachmentStation = mFloodway.FW_LeftEncroachmentStation(1) : sngRightEncroachElev = mFloodway.FW_ValleyStageP1(1) + 1
        sngX1 = (LeftEncroachmentStation - mXDatMin) * mXTwipsPerUnit + mXP(0) : sngY1 = (sngEncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0) : sngX2 = (RightEncroachmentStation - mXDatMin) * mXTwipsPerUnit + mXP(0) : sngY2 = (sngRightEncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        ev.Graphics.DrawLine(PenGreen, sngX1, mHeight - sngY1, sngX2, mHeight - sngY2)
        oText = FormatNumber(mFloodway.FW_LeftEncroachmentStation(1), 1, TriState.True, TriState.False, TriState.True)
        ' The station number is centred on the line and drawn one text height above its top end.
        sngY2 = mHeight - sngY2 - ev.Graphics.MeasureString(oText, font10).Height
        sngX1 = sngX1 - ev.Graphics.MeasureString(oText, font10).Width / 2
        sngX = sngX1
        sngY = sngY2
        ev.Graphics.DrawString(oText, font10, _
                System.Drawing.Brushes.Black, sngX, sngY)

        'Plot unencroached limits of right floodway
        LeftEncroachmentStation = mFloodway.FW_RightEncroachmentStation(1) : sngEncroachElev = mFloodway.ValleyXSection.BottomElevFromStation(LeftEncroachmentStation) : RightEncroachmentStation = mFloodway.FW_RightEncroachmentStation(1) : sngRightEncroachElev = mFloodway.FW_ValleyStageP1(1) + 1
        sngX1 = (LeftEncroachmentStation - mXDatMin) * mXTwipsPerUnit + mXP(0) : sngY1 = (sngEncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0) : sngX2 = (RightEncroachmentStation - mXDatMin) * mXTwipsPerUnit + mXP(0) : sngY2 = (sngRightEncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        ev.Graphics.DrawLine(PenGreen, sngX1, mHeight - sngY1, sngX2, mHeight - sngY2)
        oText = FormatNumber(mFloodway.FW_RightEncroachmentStation(1), 1, TriState.True, TriState.False, TriState.True)
        sngY2 = mHeight - sngY2 - ev.Graphics.MeasureString(oText, font10).Height
        sngX1 = sngX1 - ev.Graphics.MeasureString(oText, font10).Width / 2
        sngX = sngX1
        sngY = sngY2
        ev.Graphics.DrawString(oText, font10, _
                System.Drawing.Brushes.Black, sngX, sngY)

        ' Pens and the font were created in this handler and are released before it returns.
        PenNormal.Dispose()
        PenThick.Dispose()
        PenRed.Dispose()
        PenBlue.Dispose()
        PenGreen.Dispose()
        font10.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the same chart on PicBox in pixels, using the panel's Font; unlike the printed page,
    ''' the Y axis may be stretched to include Stage and the summary text sits beside the elevation
    ''' title.
    ''' </summary>
    Public Sub PlotTheData()
        Dim g As Graphics
        Dim lIndex As Integer
        Dim sngX1 As Single
        Dim sngX2 As Single
        Dim sngY1 As Single
        Dim sngY2 As Single
        Dim sngX As Single
        Dim sngY As Single
        Dim dYBLStation As Double
        Dim PenNormal As Pen
        Dim PenRed As Pen
        Dim sngMax As Single
        Dim oText As String
        Dim cWSLine As cWSLine
        Dim CXSection As cXSectionData
        Dim sngIncrement As Single
        Dim sngStep As Single
        Dim dLEncrmt As Double
        Dim dREncrmt As Double
        Dim sngEncroachElev As Single
        Dim sngREncroachElev As Single
        Dim sngZIncrement As Single
        Dim sngThetaVert As Single
        Dim sngOffset As Single
        Dim sngXLabel As Single
        Dim sngYLabel As Single

        ' Refresh repaints the panel first so the previous plot is cleared before drawing on a new
        ' Graphics from CreateGraphics.
        PicBox.Refresh()
        g = PicBox.CreateGraphics()

        PenNormal = New Pen(Drawing.Color.Black, 1)
        PenRed = New Pen(Drawing.Color.Red, 2)
        Dim penBlue As New Pen(Color.Blue, 2)
        Dim penGreen As New Pen(Color.Green, 2)

        'Calculate transformation factor
        ReDim mXP(10)
        ReDim mYP(10)

        mcValleyXSec = mFloodway.ValleyXSection
        dDmin = 0
        dDMax = mcValleyXSec.Ymax - mcValleyXSec.Ymin

        dLowValleyElev = mcValleyXSec.Ymin

        SetPlottingRange(mcValleyXSec.Xmin, mcValleyXSec.Xmax, dXPlotMin, dXPlotMax, lNumXGridLines, lNumXLabelDigits)
        SetPlottingRange(dDmin, dDMax, dYPlotMin, dYPlotMax, lNumYGridLines, lNumYLabelDigits)

        mXDatMin = dXPlotMin
        mXDatMax = dXPlotMax
        mYDatMin = dYPlotMin
        mYDatMax = dYPlotMax
        ' Raises the top of the depth axis to the stage's depth when the stage is above the
        ' rounded range; e.g. Ymin 100, plot max 20 and Stage 125 give mYDatMax 25.
        If (Stage - mcValleyXSec.Ymin > mYDatMax) Then
            mYDatMax = Stage - mcValleyXSec.Ymin 'consider the limit on Y-axis
        End If

        mWidth = PicBox.Width
        mHeight = PicBox.Height
        'Establish margins by getting the length of the longest y-label

        'determine text size on y- or 1st axis.
        oText = ""
        sngMax = 0
        ' As on the page, only the last and widest elevation label is kept to size the left
        ' margin.
        sngIncrement = (mYDatMax - mYDatMin) / lNumYGridLines
        sngYLabel = mYDatMin + mcValleyXSec.Ymin - sngIncrement
        For lIndex = 0 To lNumYGridLines
            sngYLabel = sngYLabel + sngIncrement
            oText = Format(sngYLabel, "###,####,###,##0.00")
        Next lIndex
        oText = "00" & oText & "0"

        sngMax = g.MeasureString(oText, PicBox.Font).Width
        mXLeftMargin = sngMax
        sngYLabel = -sngIncrement
        ' The widest depth label, padded by three digits, sets the right margin.
        For lIndex = 0 To lNumYGridLines
            sngYLabel = sngYLabel + sngIncrement
            oText = FormatNumber(sngYLabel, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)
        Next lIndex
        oText = "0" & oText & "00"
        sngMax = g.MeasureString(oText, PicBox.Font).Width
        mXRightMargin = sngMax
        sngOffset = g.MeasureString("Q", PicBox.Font).Height
        ' The screen reserves 3.6 text heights below the box for station labels and the title, one
        ' more than the printed page.
        mYBottomMargin = 3.6 * sngOffset
        mYTopMargin = 3 * sngOffset

        ' Panel coordinates run from 0 at the left; the Y values are heights above the panel
        ' bottom and are flipped with mHeight - y when drawn.
        mXP(0) = mXLeftMargin     'Leave space for Y-labels
        mXP(10) = mWidth - mXRightMargin
        mYP(0) = mYBottomMargin
        mYP(10) = mHeight - mYTopMargin   'bottom margin allows for X-axis labels

        'Scale data to window
        mXTwipsPerUnit = (mXP(10) - mXP(0)) / (mXDatMax - mXDatMin)
        ' If the Stage check raised mYDatMax, this factor shrinks so the taller range still fits
        ' the same box height.
        mYTwipsPerUnit = (mYP(10) - mYP(0)) / (mYDatMax - mYDatMin)

        'Draw a box around the plot
        g.DrawLine(PenNormal, mXP(0), mHeight - mYP(0), mXP(10), mHeight - mYP(0))  'Bottom
        g.DrawLine(PenNormal, mXP(0), mHeight - mYP(10), mXP(10), mHeight - mYP(10)) 'Top
        g.DrawLine(PenNormal, mXP(0), mHeight - mYP(0), mXP(0), mHeight - mYP(10)) 'Left
        g.DrawLine(PenNormal, mXP(10), mHeight - mYP(0), mXP(10), mHeight - mYP(10)) 'Right

        'Draw each segment
        CXSection = mcValleyXSec
        mNumSegments = CXSection.NumDataPoints - 1

        ' Ground profile, drawn the same way as in the print handler.
        For lIndex = 1 To mNumSegments - 1
            sngX1 = (CXSection.GetPointX(lIndex) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngY1 = (CXSection.GetPointY(lIndex) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)

            sngX2 = (CXSection.GetPointX(lIndex + 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngY2 = (CXSection.GetPointY(lIndex + 1) - mcValleyXSec.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)

            g.DrawLine(PenRed, sngX1, mHeight - sngY1, sngX2, mHeight - sngY2)

        Next lIndex

        sngStep = (mXP(10) - mXP(0)) / lNumXGridLines
        sngZIncrement = (mXDatMax - mXDatMin) / lNumXGridLines
        sngX1 = mXP(0) - sngStep
        sngOffset = g.MeasureString("0", PicBox.Font).Height
        ' Station labels sit half a text height below the bottom axis; the grid lines below reuse
        ' sngOffset as their tick start.
        sngY1 = mYP(0) - 0.5 * sngOffset
        sngXLabel = mXDatMin - sngZIncrement
        For lIndex = 0 To lNumXGridLines
            sngX1 = sngX1 + sngStep
            sngXLabel = sngXLabel + sngZIncrement
            oText = FormatNumber(sngXLabel, lNumXLabelDigits, TriState.True, TriState.False, TriState.True)
            sngX = sngX1 - g.MeasureString(oText, PicBox.Font).Width / 2
            sngY = mHeight - sngY1
            g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Black, sngX, sngY)
        Next lIndex

        sngX1 = mXP(0) - sngStep
        sngY1 = mYP(0) - 0.5 * sngOffset + 0.1 * sngOffset
        For lIndex = 0 To lNumXGridLines
            sngX1 = sngX1 + sngStep
            g.DrawLine(PenNormal, sngX1, mHeight - sngY1, sngX1, mHeight - mYP(10))
        Next lIndex

        'y- or 1st axis.
        sngThetaVert = (mYP(10) - mYP(0)) / lNumYGridLines  'Vertical space
        sngIncrement = (mYDatMax - mYDatMin) / lNumYGridLines
        sngY1 = mYP(0) - sngThetaVert
        sngMax = g.MeasureString("0", PicBox.Font).Width
        sngX1 = mXP(0)
        ' Elevation labels on the left: depth value plus Ymin at each grid line.
        sngYLabel = mYDatMin + mcValleyXSec.Ymin - sngIncrement
        For lIndex = 0 To lNumYGridLines
            sngYLabel = sngYLabel + sngIncrement
            oText = Format(sngYLabel, "###,####,###,##0.00")

            sngY1 = sngY1 + sngThetaVert
            sngX = sngX1 - g.MeasureString(oText, PicBox.Font).Width - sngMax
            sngOffset = g.MeasureString(oText, PicBox.Font).Height
            sngY = mHeight - (sngY1 + sngOffset / 2)
            g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Black, sngX, sngY)
        Next lIndex

        sngY1 = mYP(0) - sngThetaVert
        sngX1 = mXP(10) + g.MeasureString("0", PicBox.Font).Width
        ' Depth labels on the right start at 0 one step at a time, so they match the elevation
        ' labels minus Ymin.
        sngYLabel = -sngIncrement
        For lIndex = 0 To lNumYGridLines
            sngYLabel = sngYLabel + sngIncrement
            oText = FormatNumber(sngYLabel, lNumYLabelDigits, TriState.True, TriState.False, TriState.True)

            sngY1 = sngY1 + sngThetaVert
            sngX = sngX1
            sngY = mHeight - (sngY1 + g.MeasureString(oText, PicBox.Font).Height / 2)
            g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Black, sngX, sngY)
        Next lIndex

        sngMax = g.MeasureString("0", PicBox.Font).Width
        sngX1 = mXP(0) - 0.8 * sngMax
        sngX2 = mXP(10) + 0.8 * sngMax
        sngY1 = mYP(0) - sngThetaVert
        For lIndex = 0 To lNumYGridLines
            sngY1 = sngY1 + sngThetaVert
            g.DrawLine(PenNormal, sngX1, mHeight - sngY1, sngX2, mHeight - sngY1)
        Next lIndex

        'draw the labels
        sngOffset = g.MeasureString("S", PicBox.Font).Width 'location of 1st axis.
        oText = "Station (ft)"
        sngX1 = (mXP(10) + mXP(0)) / 2 - g.MeasureString(oText, PicBox.Font).Width / 2
        ' The station title is placed two character widths above the panel bottom.
        sngY1 = 2 * sngOffset
        sngX = sngX1
        sngY = mHeight - sngY1
        g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Blue, sngX, sngY)

        oText = "Elevation (ft)"
        ' Elevation title starts two digits in from the left and two text heights above the box
        ' top.
        sngX1 = g.MeasureString("00", PicBox.Font).Width
        sngY1 = mYP(10) + 2 * g.MeasureString(oText, PicBox.Font).Height
        sngX = sngX1
        sngY = mHeight - sngY1
        g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Blue, sngX, sngY)

        ' The summary text starts after the elevation title plus padding and uses the same sngY,
        ' so both sit on one line.
        sngX1 = g.MeasureString("00Elevation (ft)000", PicBox.Font).Width
        oText = "    RP = " & mFloodway.FW_RP(1) & " years"
        oText = oText & ", Q = " & FormatNumber(mFloodway.FW_Q(1), 0) & " cfs"

        If mFloodway.CompOption = FloodwayCompOptionEnum.fwAutoComp Then
            oText = oText & ", Mode: Auto"
        Else : oText = oText & ", Mode: Man."
        End If

        oText = oText & ", Allowable Rise: " & FormatNumber(mFloodway.TargetRise, 2, TriState.True, TriState.False, TriState.True) & " ft."
        oText = oText & ", Left Floodway Width = " & FormatNumber(mFloodway.FW_LeftFloodwayWidth(1), 1) & " ft."
        oText = oText & ", Right Floodway Width = " & FormatNumber(mFloodway.FW_RightFloodwayWidth(1), 1) & " ft."
        sngX = sngX1
        g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Black, sngX, sngY)

        oText = "Depth (ft)"
        ' The depth title is right-aligned, two digit widths in from the panel's right edge.
        sngX1 = mWidth - g.MeasureString(oText, PicBox.Font).Width - g.MeasureString("00", PicBox.Font).Width
        sngOffset = g.MeasureString(oText, PicBox.Font).Height
        sngY1 = mYP(10) + 2 * sngOffset
        sngX = sngX1
        sngY = mHeight - sngY1
        g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Blue, sngX, sngY)

        'Annotate LOB location
        oText = "LOB"
        ' LOB and ROB labels are centred on the ground at those bank stations.
        dYBLStation = CXSection.BottomElevFromStation(CXSection.LOBStation)
        sngX1 = (CXSection.LOBStation() - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngY1 = (dYBLStation - CXSection.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
        sngX = sngX1 - g.MeasureString(oText, PicBox.Font).Width / 2
        sngY = mHeight - sngY1 - g.MeasureString(oText, PicBox.Font).Height / 2
        g.DrawString(oText, PicBox.Font, _
                System.Drawing.Brushes.Black, sngX, sngY)

        'Annotate ROB location
        oText = "ROB"
        dYBLStation = CXSection.BottomElevFromStation(CXSection.ROBStation)
        sngX1 = (CXSection.ROBStation - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngY1 = (dYBLStation - CXSection.Ymin - mYDatMin) * mYTwipsPerUnit + mYP(0)
        sngX = sngX1 - g.MeasureString(oText, PicBox.Font).Width / 2
        sngY = mHeight - sngY1 - g.MeasureString(oText, PicBox.Font).Height / 2
        g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Black, sngX, sngY)

        'Plot the water surface
        cWSLine = New cWSLine
        cWSLine.WSElev = mFloodway.FW_ValleyStage(1)
        mFloodway.ValleyXSection.GetWSPlotLines(cWSLine)
        ' Natural water surface segments, in blue, from the helper filled by GetWSPlotLines.
        For lIndex = 1 To cWSLine.NumberOfLines
            sngX1 = (cWSLine.GetLinePoint(lIndex, 1) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngY1 = (cWSLine.GetLinePoint(lIndex, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            sngX2 = (cWSLine.GetLinePoint(lIndex, 3) - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngY2 = (cWSLine.GetLinePoint(lIndex, 4) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            g.DrawLine(penBlue, sngX1, mHeight - sngY1, sngX2, mHeight - sngY2)
        Next lIndex

        ' Label centred between the encroachment stations and one text height above the first
        ' water-surface segment.
        If cWSLine.NumberOfLines > 0 Then
            dLEncrmt = mFloodway.FW_LeftEncroachmentStation(1)
            dREncrmt = mFloodway.FW_RightEncroachmentStation(1)
            sngX1 = (dLEncrmt - mXDatMin) * mXTwipsPerUnit + mXP(0)
            sngX2 = (dREncrmt - mXDatMin) * mXTwipsPerUnit + mXP(0)
            lIndex = 1
            oText = "Natural Stage = " & FormatNumber(mFloodway.FW_ValleyStage(1), 2, TriState.True, TriState.False, TriState.True)
            sngX1 = (sngX1 + sngX2) / 2
            sngY1 = (cWSLine.GetLinePoint(lIndex, 2) - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
            sngX = sngX1 - g.MeasureString(oText, PicBox.Font).Width / 2
            sngY = mHeight - sngY1 - g.MeasureString(oText, PicBox.Font).Height
            g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Black, sngX, sngY)

        End If

        cWSLine = Nothing

        dLEncrmt = mFloodway.FW_LeftEncroachmentStation(1)
        sngEncroachElev = mFloodway.FW_ValleyStageP1(1)
        dREncrmt = mFloodway.FW_RightEncroachmentStation(1)
        sngREncroachElev = mFloodway.FW_ValleyStageP1(1)

        ' Encroached stage line, level across the encroached width, in red.
        sngX1 = (dLEncrmt - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngY1 = (sngEncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)

        sngX2 = (dREncrmt - mXDatMin) * mXTwipsPerUnit + mXP(0)
        sngY2 = (sngREncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        g.DrawLine(PenRed, sngX1, mHeight - sngY1, sngX2, mHeight - sngY2)

        'Stage annotation
        oText = "W.S. Rise = " & FormatNumber(mFloodway.FW_WSRise(1), 2, TriState.True, TriState.False, TriState.True) & ", Encroached Stage = " & FormatNumber(mFloodway.FW_ValleyStageP1(1), 2, TriState.True, TriState.False, TriState.True)
        ' Rise and encroached stage text centred above the red line.
        sngX = (sngX1 + sngX2) / 2 - g.MeasureString(oText, PicBox.Font).Width / 2
        sngY = mHeight - sngY1 - g.MeasureString(oText, PicBox.Font).Height
        g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Black, sngX, sngY)

        'Plot unencroached limits of left floodway
        dLEncrmt = mFloodway.FW_LeftEncroachmentStation(1) : sngEncroachElev = mFloodway.ValleyXSection.BottomElevFromStation(dLEncrmt) : dREncrmt = mFloodway.FW_LeftEncroachmentStation(1) : sngREncroachElev = mFloodway.FW_ValleyStageP1(1) + 1

        ' Vertical green line at the left encroachment station from the ground up to 1 ft above
        ' the encroached stage.
        sngX1 = (dLEncrmt - mXDatMin) * mXTwipsPerUnit + mXP(0) : sngY1 = (sngEncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0) : sngX2 = (dREncrmt - mXDatMin) * mXTwipsPerUnit + mXP(0) : sngY2 = (sngREncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        g.DrawLine(penGreen, sngX1, mHeight - sngY1, sngX2, mHeight - sngY2)

        oText = FormatNumber(mFloodway.FW_LeftEncroachmentStation(1), 1, TriState.True, TriState.False, TriState.True)
        ' The station value is centred on the line's top end and lifted by one text height.
        sngY2 = (mHeight - sngY2) - g.MeasureString(oText, PicBox.Font).Height
        sngX1 = sngX1 - g.MeasureString(oText, PicBox.Font).Width / 2
        sngX = sngX1
        sngY = sngY2
        g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Black, sngX, sngY)

        'Plot unencroached limits of right floodway
        dLEncrmt = mFloodway.FW_RightEncroachmentStation(1) : sngEncroachElev = mFloodway.ValleyXSection.BottomElevFromStation(dLEncrmt) : dREncrmt = mFloodway.FW_RightEncroachmentStation(1) : sngREncroachElev = mFloodway.FW_ValleyStageP1(1) + 1

        ' Vertical green line at the right encroachment station, built the same way as the left
        ' one.
        sngX1 = (dLEncrmt - mXDatMin) * mXTwipsPerUnit + mXP(0) : sngY1 = (sngEncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0) : sngX2 = (dREncrmt - mXDatMin) * mXTwipsPerUnit + mXP(0) : sngY2 = (sngREncroachElev - dLowValleyElev - mYDatMin) * mYTwipsPerUnit + mYP(0)
        g.DrawLine(penGreen, sngX1, mHeight - sngY1, sngX2, mHeight - sngY2)

        oText = FormatNumber(mFloodway.FW_RightEncroachmentStation(1), 1, TriState.True, TriState.False, TriState.True)
        ' Right station value, centred above the top of its line.
        sngY2 = (mHeight - sngY2) - g.MeasureString(oText, PicBox.Font).Height
        sngX1 = sngX1 - g.MeasureString(oText, PicBox.Font).Width / 2
        sngX = sngX1
        sngY = sngY2
        g.DrawString(oText, PicBox.Font, System.Drawing.Brushes.Black, sngX, sngY)

        ' The pens and the Graphics object from CreateGraphics are released here.
        PenNormal.Dispose()
        PenRed.Dispose()
        penBlue.Dispose()
        penGreen.Dispose()
        g.Dispose()

    End Sub
End Module
