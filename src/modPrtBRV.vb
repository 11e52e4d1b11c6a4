''' <summary>
''' Prints or previews a one-page bridge-river-valley summary report built from values read off
''' frmSiteIdentification1 and frmBridgeRiverValley1. SendToPrinter builds a PrintDocument for the
''' printer chosen in modPrinters and either opens a preview dialog or prints at once; both routes
''' raise pd_PrintPage to render the page. pd_PrintPage calls the five section routines in a fixed
''' order and passes one Single y position through them by reference, so each section starts where
''' the previous one ended. Each table section measures its labels and values with the page Graphics
''' to right-align two columns and draws rules above and below. The skew plot goes last and
''' stretches down to a position fixed by the bottom margin.
''' </summary>
Module modPrtBRV

    ''' <summary>
    ''' Module-level flag shared between SendToPrinter and pd_PrintPage; pd_PrintPage draws the
    ''' report sections only while it is True.
    ''' </summary>
    Private FirstPage As Boolean

    Public Sub SendToPrinter(ByVal DoPreview As Boolean)

        ' Reset at the start of every run, so a later print or preview also draws the report.
        FirstPage = True

        Try
            Dim pd As New System.Drawing.Printing.PrintDocument
            ' The preview dialog renders through this same document, so the chosen printer's page
            ' settings govern both preview and print.
            pd.PrinterSettings.PrinterName = modPrinters.SelectedPrinter
            pd.DefaultPageSettings.Landscape = False
            ' Wired before Print or ShowDialog, because both raise PrintPage to render the page.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            If DoPreview Then
                ' Printing from the preview dialog's toolbar raises PrintPage again, and FirstPage
                ' is still True at that point.
                Dim PV As New PrintPreviewDialog
                PV.Document = pd
                PV.ShowDialog()
            Else
                pd.Print()
            End If
        Catch ex As Exception
            ' Exceptions thrown while building the document or during Print are shown in a message
            ' box and are not rethrown.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Renders the whole report on one page. HasMorePages is not set, so it keeps its default of
    ''' False and the job ends after this page.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Const LeftMargin As Integer = 0
        Const TopMargin As Integer = 0
        Dim ypos As Single

        ' Make a left and top margin.
        ypos = ev.MarginBounds.Top

        ' Starts at three quarters of the top margin. For example, a 100-unit top margin puts the
        ' title at y = 75, slightly above the margin box.
        ypos = 0.75 * ypos
        ' sngYpos is passed ByRef to each section, and each one leaves it just below what it drew.
        ' The call order below is therefore also the top-to-bottom order on the page.
        Dim sngYpos As Single = ypos

        If FirstPage Then
            Call PrintMainTitle(sngYpos, ev)
            Call PrintStationing(sngYpos, ev)
            Call PrintDATUMS(sngYpos, ev)
            Call PrintElevDif(sngYpos, ev)
            ' Placed last because its top follows the running position while its bottom is
            ' anchored to MarginBounds.Bottom.
            Call PrintSkewPlot(sngYpos, ev)
        End If

    End Sub

    ''' <summary>
    ''' Draws the bold title, then the seven project fields. The fields flow left to right and wrap
    ''' to a new line when the next one would not fit. Leaves ypos 1.8 line heights below the last
    ''' field line.
    ''' </summary>
    Public Sub PrintMainTitle(ByRef ypos As Single, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim i As Integer
        Dim str As String
        Dim x As Single
        Dim y As Single
        Dim xRef As Single
        Dim yRef As Single
        Dim xWidth As Single
        Dim fnt As Font
        Dim fntEpsilon As Font
        Dim fmtString As StringFormat
        Dim astr() As String

        ' Make a left and top margin.
        x = ev.MarginBounds.Left

        ' Make an Epsilon font.
        fntEpsilon = New Font("Times New Roman", 12)

        xRef = 0
        yRef = 0
        xWidth = 0

        fmtString = New StringFormat
        fnt = New Font("Times New Roman", 11, FontStyle.Bold)
        ' One line height of the bold 11-point font. It is also the line step for the 10-point
        ' field text below.
        yRef = 1 * ev.Graphics.MeasureString("F", fnt).Height

        str = "BRIDGE - RIVER - VALLEY"
        ev.Graphics.DrawString(str, fnt, Brushes.Black, x, ypos, fmtString)
        ypos += yRef

        fntEpsilon = New Font("Times New Roman", 10)
        ' Indexes 0 to 6 give seven entries, matching the loop bound below.
        ReDim astr(6)
        astr(0) = frmSiteIdentification1.txtProjectTitle.Text.Trim
        ' Value.Date drops the time part, and concatenation turns the date into text in the
        ' current culture's format.
        astr(1) = "   Date: " & frmSiteIdentification1.DateTimePicker1.Value.Date
        astr(2) = "   County: " & frmSiteIdentification1.cmboCounty.Text.Trim.ToUpper
        astr(3) = "   Design No.: " & frmSiteIdentification1.txtDesignNumber.Text.Trim
        astr(4) = "   Project: " & frmSiteIdentification1.txtProjectNumber.Text.Trim
        astr(5) = "   By: " & frmSiteIdentification1.txtDesignedBy.Text.Trim
        astr(6) = "   Over: " & frmSiteIdentification1.txtOver.Text.Trim

        xWidth = x
        For i = 0 To 6
            xRef = ev.Graphics.MeasureString(astr(i), fntEpsilon).Width
            ' xWidth starts at x, while the limit is the margin width alone (Right minus Left).
            ' For example, with x = 100 and a width of 650, the line wraps once a field would end
            ' past 650. The xWidth > x guard stops a field at the start of a line from wrapping
            ' again, so an overlong field is still drawn on its own line.
            If (xWidth + xRef) > ((ev.MarginBounds.Right - ev.MarginBounds.Left)) AndAlso xWidth > x Then
                ypos += yRef
                xWidth = x
            End If
            ev.Graphics.DrawString(astr(i), fntEpsilon, Brushes.Black, xWidth, ypos, fmtString)
            ' The next field starts where this one ended; the leading spaces in each field supply
            ' the gap.
            xWidth += xRef
        Next i
        ' Leaves 1.8 line heights of space before the next section.
        ypos += 1.8 * yRef

    End Sub


    ''' <summary>
    ''' Draws the STATIONING table between two rules. Its two rows pair a Bridge station with the
    ''' equal Valley station. Labels are right-aligned to the widest label, and values to the widest
    ''' label-plus-value row.
    ''' </summary>
    Public Sub PrintStationing(ByRef ypos As Single, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim hPen As Pen
        Dim pt1 As Point
        Dim pt2 As Point
        Dim i As Integer
        Dim str As String
        Dim x As Single
        Dim yRef As Single
        Dim xWidth As Single
        Dim LenRef As Single
        Dim LenRefMax As Single
        Dim dystmp As Single
        Dim dxWidth As Single
        Dim fnt As Font
        Dim fmtString As StringFormat
        Dim X1 As Single
        Dim X2 As Single
        Dim Sep As Single
        Dim sngText(,) As String
        Dim sngMax1 As Single, sngMax2 As Single

        ' Column 0 of each row holds the label and column 1 holds the trimmed value text.
        ReDim sngText(1, 1)
        sngText(0, 0) = " A Bridge station of (ft):    "
        sngText(0, 1) = Trim$(frmBridgeRiverValley1.txtChannelStation0.Text)
        sngText(1, 0) = " is equal to a Valley station of (ft):    "
        sngText(1, 1) = Trim$(frmBridgeRiverValley1.txtChannelStation1.Text)

        ' Make a left and top margin.
        x = ev.MarginBounds.Left

        fnt = New Font("Times New Roman", 11)
        yRef = 0
        LenRef = 0
        dystmp = 0
        fmtString = New StringFormat

        yRef = 1 * ev.Graphics.MeasureString("F", fnt).Height
        Sep = ev.Graphics.MeasureString("F", fnt).Width

        str = sngText(0, 0) & sngText(0, 1)    ' Largest Value
        ' sngMax1 is the widest label-plus-value row. Values are right-aligned to x + sngMax1.
        sngMax1 = ev.Graphics.MeasureString(str, fnt).Width
        str = sngText(1, 0) & sngText(1, 1)
        X1 = ev.Graphics.MeasureString(str, fnt).Width
        If X1 > sngMax1 Then sngMax1 = X1

        str = sngText(0, 0)    ' Largest Text
        ' sngMax2 is the widest label. Labels are right-aligned to x + sngMax2, and their four
        ' trailing spaces keep them apart from the values.
        sngMax2 = ev.Graphics.MeasureString(str, fnt).Width
        X2 = ev.Graphics.MeasureString(sngText(1, 0), fnt).Width
        If X2 > sngMax2 Then sngMax2 = X2

        str = "STATIONING"
        ev.Graphics.DrawString(str, fnt, Brushes.Black, x, ypos, fmtString)
        ypos += yRef

        ' Show header box
        hPen = New Pen(Color.Black, 1)
        ' Point holds integers, so the Single positions are rounded on assignment and the rules
        ' can sit up to half a unit off the text positions.
        pt1.X = x
        pt1.Y = ypos
        ' The rule extends one "F" width past the right edge of the value column.
        pt2.X = x + sngMax1 + Sep
        pt2.Y = ypos
        ev.Graphics.DrawLine(hPen, pt1, pt2)
        ' A 3-unit gap separates each rule from the text rows.
        ypos = ypos + 3

        For i = 0 To 1
            str = sngText(i, 0)
            ' Right-aligns the label. For example, with sngMax2 = 200 and a label 150 wide, the
            ' label starts at x + 50.
            xWidth = x + sngMax2 - ev.Graphics.MeasureString(str, fnt).Width
            ev.Graphics.DrawString(str, fnt, Brushes.Black, xWidth, ypos, fmtString)
            str = sngText(i, 1)
            xWidth = x + sngMax1 - ev.Graphics.MeasureString(str, fnt).Width
            ev.Graphics.DrawString(str, fnt, Brushes.Black, xWidth, ypos, fmtString)
            ypos += yRef
            ypos = ypos + 3
        Next

        ' Show footer box
        pt1.Y = ypos
        ' pt1.X and pt2.X keep their header values, so the footer rule has the same length as the
        ' header rule.
        pt2.Y = ypos
        ev.Graphics.DrawLine(hPen, pt1, pt2)
        ' Half a line of space before the next section.
        ypos = ypos + 0.5 * yRef

    End Sub

    ''' <summary>
    ''' Draws the three-row elevation-difference table (slope, distance, difference), then the
    ''' bridge skew on its own underlined line. Here the value column is as wide as the widest value
    ''' alone. The table rules take the title's width, and the skew underline takes the skew text's
    ''' width.
    ''' </summary>
    Public Sub PrintElevDif(ByRef ypos As Single, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim hPen As Pen
        Dim pt1 As Point
        Dim pt2 As Point
        Dim i As Integer
        Dim str As String
        Dim x As Single
        Dim yRef As Single
        Dim xWidth As Single
        Dim LenRef As Single
        Dim LenRefText As Single
        Dim dystmp As Single
        Dim dxWidth As Single
        Dim fnt As Font
        Dim fmtString As StringFormat
        Dim X1 As Single
        Dim X2 As Single
        Dim Sep As Single
        Dim sngText(,) As String

        ReDim sngText(2, 1)
        sngText(0, 0) = " Channel Slope (ft/ft):    "
        sngText(0, 1) = Trim$(frmBridgeRiverValley1.lblCopyChannelSlope.Text)
        sngText(1, 0) = " Distance from Valley to Bridge (ft):    "
        sngText(1, 1) = Trim$(frmBridgeRiverValley1.txtValleyToBridgeDistance.Text)
        sngText(2, 0) = " Elevation Difference (ft):    "
        sngText(2, 1) = Trim$(frmBridgeRiverValley1.txtElevAdjustment.Text)

        ' Make a left and top margin.
        x = ev.MarginBounds.Left

        fnt = New Font("Times New Roman", 11)
        yRef = 0
        LenRef = 0
        dystmp = 0
        fmtString = New StringFormat

        yRef = 1 * ev.Graphics.MeasureString("F", fnt).Height
        Sep = ev.Graphics.MeasureString("F", fnt).Width

        ' Number Size
        str = sngText(0, 1)
        ' X1 ends up as the widest of the three value strings.
        X1 = ev.Graphics.MeasureString(str, fnt).Width
        For i = 1 To 2
            str = sngText(i, 1)
            X2 = ev.Graphics.MeasureString(str, fnt).Width
            If X2 > X1 Then X1 = X2
        Next

        ' Text Size
        str = sngText(0, 0)
        ' LenRefText ends up as the widest of the three labels.
        LenRefText = ev.Graphics.MeasureString(str, fnt).Width
        For i = 1 To 2
            str = sngText(i, 0)
            X2 = ev.Graphics.MeasureString(str, fnt).Width
            If X2 > LenRefText Then LenRefText = X2
        Next

        'Title
        str = "ELEVATION DIFFERENCE - VALLEY TO BRIDGE"
        ' The title width fixes the length of both table rules.
        LenRef = ev.Graphics.MeasureString(str, fnt).Width
        ev.Graphics.DrawString(str, fnt, Brushes.Black, x, ypos, fmtString)
        ypos += yRef

        ' Show header box
        hPen = New Pen(Color.Black, 1)
        pt1.X = x
        pt1.Y = ypos
        pt2.X = x + LenRef
        pt2.Y = ypos
        ev.Graphics.DrawLine(hPen, pt1, pt2)
        ypos = ypos + 3

        For i = 0 To 2

            ' string text
            str = sngText(i, 0)
            dxWidth = x + LenRefText - ev.Graphics.MeasureString(str, fnt).Width
            ev.Graphics.DrawString(str, fnt, Brushes.Black, dxWidth, ypos, fmtString)

            ' string values
            str = sngText(i, 1)
            ' Values are right-aligned to x + LenRefText + X1 + Sep. For example, LenRefText 250,
            ' X1 40 and Sep 7 put every value's right edge at x + 297.
            dxWidth = x + LenRefText + X1 + Sep - ev.Graphics.MeasureString(str, fnt).Width
            ev.Graphics.DrawString(str, fnt, Brushes.Black, dxWidth, ypos, fmtString)

            ypos += yRef
            ypos = ypos + 3
        Next

        pt1.Y = ypos
        pt2.Y = ypos
        ev.Graphics.DrawLine(hPen, pt1, pt2)
        ypos = ypos + 0.5 * yRef

        ' The skew text is printed exactly as typed. PrintSkewPlot parses the same box separately
        ' to draw the angle.
        str = "Bridge Skew (degrees): " & frmBridgeRiverValley1.txtBridgeRiverAngle.Text.Trim
        ' LenRef is reused here, so the underline below matches the skew text rather than the
        ' title.
        LenRef = ev.Graphics.MeasureString(str, fnt).Width
        dxWidth = x
        ev.Graphics.DrawString(str, fnt, Brushes.Black, dxWidth, ypos, fmtString)
        ypos += yRef

        ypos = ypos + 3
        pt1.Y = ypos
        pt1.X = x
        pt2.Y = ypos
        ' pt1.X is reset to the left margin and pt2.X to the end of the skew text.
        pt2.X = (x + LenRef)
        ev.Graphics.DrawLine(hPen, pt1, pt2)
        ypos = ypos + 0.5 * yRef

    End Sub

    ''' <summary>
    ''' Draws the DATUMS table, pairing a Bridge elevation with the equal Valley elevation. It uses
    ''' the same two-column right-aligned layout and rules as PrintStationing.
    ''' </summary>
    Public Sub PrintDATUMS(ByRef ypos As Single, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim hPen As Pen
        Dim pt1 As Point
        Dim pt2 As Point
        Dim i As Integer
        Dim str As String
        Dim x As Single
        Dim yRef As Single
        Dim xWidth As Single
        Dim LenRef As Single
        Dim dystmp As Single
        Dim dxWidth As Single
        Dim fnt As Font
        Dim fmtString As StringFormat
        Dim X1 As Single
        Dim X2 As Single
        Dim Sep As Single
        Dim sngText(,) As String

        ReDim sngText(1, 1)
        sngText(0, 0) = " A Bridge elevation of (ft):    "
        sngText(0, 1) = Trim$(frmBridgeRiverValley1.txtDatum0.Text)
        sngText(1, 0) = " is equal to a Valley elevation of (ft):    "
        sngText(1, 1) = Trim$(frmBridgeRiverValley1.txtDatum1.Text)

        ' Make a left and top margin.
        x = ev.MarginBounds.Left

        fnt = New Font("Times New Roman", 11)
        yRef = 0
        LenRef = 0
        dystmp = 0
        fmtString = New StringFormat

        yRef = 1 * ev.Graphics.MeasureString("F", fnt).Height
        Sep = ev.Graphics.MeasureString("F", fnt).Width

        str = sngText(0, 0) & sngText(0, 1)    ' Largest Value
        ' X1 is the widest label-plus-value row and serves as the right edge for the values.
        X1 = ev.Graphics.MeasureString(str, fnt).Width
        str = sngText(1, 0) & sngText(1, 1)
        X2 = ev.Graphics.MeasureString(str, fnt).Width
        If X2 > X1 Then X1 = X2

        str = sngText(0, 0)    ' Largest Text
        ' LenRef is the widest label and serves as the right edge for the labels.
        LenRef = ev.Graphics.MeasureString(str, fnt).Width
        X2 = ev.Graphics.MeasureString(sngText(1, 0), fnt).Width
        If X2 > LenRef Then LenRef = X2

        str = "DATUMS"
        ev.Graphics.DrawString(str, fnt, Brushes.Black, x, ypos, fmtString)
        ypos += yRef

        ' Show header box
        hPen = New Pen(Color.Black, 1)
        pt1.X = x
        pt1.Y = ypos
        ' The header rule runs to one "F" width past the value column; the footer reuses these X
        ' values.
        pt2.X = x + X1 + Sep
        pt2.Y = ypos
        ev.Graphics.DrawLine(hPen, pt1, pt2)
        ypos = ypos + 3

        For i = 0 To 1
            str = sngText(i, 0)
            xWidth = x + LenRef - ev.Graphics.MeasureString(str, fnt).Width
            ev.Graphics.DrawString(str, fnt, Brushes.Black, xWidth, ypos, fmtString)
            str = sngText(i, 1)
            xWidth = x + X1 - ev.Graphics.MeasureString(str, fnt).Width
            ev.Graphics.DrawString(str, fnt, Brushes.Black, xWidth, ypos, fmtString)
            ypos += yRef
            ypos = ypos + 3
        Next

        ' Show footer box
        pt1.Y = ypos
        pt2.Y = ypos
        ev.Graphics.DrawLine(hPen, pt1, pt2)
        ypos = ypos + 0.5 * yRef

    End Sub

    ''' <summary>
    ''' Draws a plan sketch: a blue downward river arrow between two RIVER labels, a red bridge line
    ''' through the centre tilted by the skew angle, and black hatching on the outer half of each
    ''' side. A nonzero angle also gets a reference line, an arc and the angle text. The sketch
    ''' spans the margins horizontally; vertically it runs from two text lines below ypos to two
    ''' text lines above the bottom margin. ypos is not changed.
    ''' </summary>
    Public Sub PrintSkewPlot(ByRef ypos As Single, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim X_Max As Single                 ' Maximum X dimension
        Dim X_p As Single                   ' Plot Start Position
        Dim X_weir As Single                ' Weir Length
        Dim X_Down, Y_Down As Single        ' Angle Text Offsets
        Dim Y_max As Single                 ' Maximum Y Dimension
        Dim Y_Top As Single                 ' Top
        Dim Y_Head As Single                ' Arrow Start
        Dim Y_Bot As Single                 ' Bottom
        Dim ang As Single                   ' Angle
        Dim ang_RAD As Single               ' Angle Radian
        Dim DX_temp As Single               ' Temporal delta Displacement
        Dim DY_temp As Single               ' Temporal delta Displacement
        Dim DY_Text As Single               ' Text Height
        Dim DY_Angles As Single             ' Vertical Dimension for Angles
        Dim Dy_Hatch As Single              ' Vertical Dimension for Hatch
        Dim ang_temp As Single              ' Temporal angle
        Dim X1, Y1, X2, Y2 As Single        ' Points for Hatch
        Dim X_p1, Y_p1 As Single            ' Points for Angles
        Dim BrA As String                   ' Bridge Angle in degrees
        Dim Str_temp As String              ' String Temporary
        Dim DYS_temp As Single              ' Vertical Temporary Dimension
        Dim fnt As Font                     ' Font
        Dim fmtString As StringFormat       ' Format String

        ' Start the X Corner
        X_p = ev.MarginBounds.Left
        X_Max = ev.MarginBounds.Right
        ' The full printable width; the bridge line is this long, half on each side of the centre.
        X_weir = X_Max - X_p

        ' String Format
        fmtString = New StringFormat

        ' Create a font to draw.
        fnt = New Font("Times New Roman", 12)

        ' Show River Word
        Str_temp = "RIVER"
        DY_Text = ev.Graphics.MeasureString(Str_temp, fnt).Height

        ' Define the Y coordinates.
        Y_Top = ypos + 2 * DY_Text

        ' Show Words
        X1 = X_p + (X_Max - X_p) / 2     ' Center
        DY_Angles = X_Max - X_p          ' Maximum length Left and Righ
        ' Left edge that centres the RIVER label on X1; both labels use it.
        X_p1 = X1 - ev.Graphics.MeasureString(Str_temp, fnt).Width / 2

        ' Show top Words
        ev.Graphics.DrawString(Str_temp, fnt, Brushes.Blue, X_p1, Y_Top, fmtString)

        ' Line height
        DyS_temp = 1 * ev.Graphics.MeasureString("F", fnt).Height

        ' Define the arrow start
        Y_Head = Y_Top + 2 * DyS_temp
        ' The bottom label is anchored to the margin, so the plot's height is whatever space the
        ' earlier sections leave.
        Y_Bot = ev.MarginBounds.Bottom - 2 * DY_Text

        ' Show bottom Words
        ev.Graphics.DrawString(Str_temp, fnt, Brushes.Blue, X_p1, Y_Bot, fmtString)
        ' The arrow tip sits one line above the bottom label.
        Y_max = Y_Bot - DyS_temp

        ' Draw the Arrow for the Head
        Dim myPen1 As New Pen(Color.Blue, 2)
        ev.Graphics.DrawLine(myPen1, X1, Y_Head, X1, Y_max)

        ' Drawing the Head - Arrows
        DX_temp = 0.8 * ev.Graphics.MeasureString("RIVER", fnt).Width / 2
        ' The barbs go back at 45 degrees, with equal x and y offsets of 0.4 times the width of
        ' "RIVER".
        ev.Graphics.DrawLine(myPen1, X1, Y_max, X1 + DX_temp, Y_max - DX_temp)
        ev.Graphics.DrawLine(myPen1, X1, Y_max, X1 - DX_temp, Y_max - DX_temp)

        ' Angle
        DX_temp = 0
        DY_temp = 0
        ang = 0
        ang_temp = 0

        ' If the string is a number, use it; otherwise, set it to 0.
        BrA = frmBridgeRiverValley1.txtBridgeRiverAngle.Text.Trim
        ' An empty or non-numeric entry leaves ang at 0, which gives a horizontal bridge with no
        ' arc or angle text.
        If IsNumeric(BrA) Then
            ang = Convert.ToSingle(BrA)

            ' Only allow valid angles.
            If (ang >= 90) Then ang = 0
            ' Entries of 90 or more, or -90 or less, also become 0.
            If (ang <= -90) Then ang = 0
        End If

        ' The bridge crosses at the midpoint of the arrow shaft, (X1, Y1).
        Y1 = (Y_max + Y_Head) / 2
        ang_RAD = Math.Abs(ang) * Math.PI / 180
        ' The sign is dropped here and handled by the branches. For example, X_weir 600 at 30
        ' degrees gives DX ≈ 259.8 and DY = 150.
        DX_temp = X_weir / 2 * Math.Cos(ang_RAD)
        DY_temp = X_weir / 2 * Math.Sin(ang_RAD)
        ' Vertical offset of the hatch lines from the bridge. VB names ignore case, so DyS_temp
        ' below is this same variable.
        DYS_temp = 2 * DY_Text
        ' Page y grows downward, so a positive angle tilts the bridge down to the right and a
        ' negative one tilts it up to the right.
        If ang >= 0 Then
            ' Draw the bridge line.
            Dim myPen2 As New Pen(Color.Red, 2)
            ev.Graphics.DrawLine(myPen2, X1 - DX_temp, Y1 - DY_temp, X1 + DX_temp, Y1 + DY_temp)

            '  Show Hatch
            X_p1 = X1
            Y_p1 = Y1
            X2 = X1 - DX_temp
            Y2 = Y1 - DY_temp
            ' X_p and Dy_Hatch mark the midpoint between the centre and the left end. Hatching
            ' covers only the outer half of each side.
            X_p = X_p1 + 1 / 2 * (X2 - X_p1)
            Dy_Hatch = Y_p1 + 1 / 2 * (Y2 - Y_p1)

            ' Two parallel lines, one DYS_temp above the bridge and one below, plus a vertical
            ' tick closing them at the inner end.
            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch - DyS_temp, X2, Y2 - DyS_temp)
            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch + DyS_temp, X2, Y2 + DyS_temp)
            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch - DyS_temp, X_p, Dy_Hatch + DyS_temp)

            ' Same hatching for the right half of the bridge.
            X2 = (X1 + DX_temp)
            Y2 = (Y1 + DY_temp)
            X_p = X_p1 + 1 / 2 * (X2 - X_p1)
            Dy_Hatch = Y_p1 + 1 / 2 * (Y2 - Y_p1)

            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch - DyS_temp, X2, Y2 - DyS_temp)
            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch + DyS_temp, X2, Y2 + DyS_temp)
            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch - DyS_temp, X_p, Dy_Hatch + DyS_temp)

        Else
            ' The mirror of the positive branch: the left end is lower and the right end higher.
            ev.Graphics.DrawLine(New Pen(Color.Red, 2), X1 - DX_temp, Y1 + DY_temp, X1 + DX_temp, Y1 - DY_temp)

            '  Show Hatch
            X_p1 = X1
            Y_p1 = Y1
            X2 = X1 - DX_temp
            Y2 = Y1 + DY_temp

            X_p = X_p1 + 1 / 2 * (X2 - X_p1)
            Dy_Hatch = Y_p1 + 1 / 2 * (Y2 - Y_p1)

            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch - DyS_temp, X2, Y2 - DyS_temp)
            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch + DyS_temp, X2, Y2 + DyS_temp)
            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch - DyS_temp, X_p, Dy_Hatch + DyS_temp)

            ' Right half of the mirrored bridge; hatching is built the same way as above.
            X2 = (X1 + DX_temp)
            Y2 = (Y1 - DY_temp)

            X_p = X_p1 + 1 / 2 * (X2 - X_p1)
            Dy_Hatch = Y_p1 + 1 / 2 * (Y2 - Y_p1)

            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch - DyS_temp, X2, Y2 - DyS_temp)
            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch + DyS_temp, X2, Y2 + DyS_temp)
            ev.Graphics.DrawLine(New Pen(Color.Black, 2), X_p, Dy_Hatch - DyS_temp, X_p, Dy_Hatch + DyS_temp)

        End If

        ' Angle and Colors
        Y_p1 = Y1 - Y_Head
        ' Y_p1 is the distance from the arrow start down to the centre and serves as the
        ' reference-line length. X_p1 is 0.9 of that distance and serves as the radius for the arc
        ' and the angle text.
        X_p1 = 0.9 * Y_p1

        ' Skipped at zero angle. Otherwise the arc that follows starts at straight up (-90) and
        ' sweeps by ang, clockwise for positive values, on radius X_p1 around the centre.
        If ang_RAD > 0 Then

            ' Line
            X_Down = (X_p1 * Math.Sin(ang_RAD / 2))
            ' Puts the text at half the angle on the arc radius. For example, at 30 degrees with
            ' X_p1 = 180, this gives X_Down ≈ 46.6 and Y_Down ≈ 173.9.
            Y_Down = X_p1 * Math.Cos(ang_RAD / 2)

            ' This reference line is perpendicular to the red bridge line, so its angle from the
            ' river arrow equals the skew.
            DX_temp = (Y_p1 * Math.Sin(ang_RAD))
            DY_temp = (Y_p1 * Math.Cos(ang_RAD))

            ' A positive skew leans the reference line right of the arrow; a negative one leans it
            ' left.
            If ang >= 0 Then
                X2 = (X1 + DX_temp)
                Y2 = (Y1 - DY_temp)
                ev.Graphics.DrawLine(New Pen(Color.Black, 1), X1, Y1, X2, Y2)

                ' Show Angle Text
                X2 = X1 + X_Down - ev.Graphics.MeasureString(BrA, fnt).Width / 2
                ' The text is centred on X1 + X_Down, and its bottom sits a tenth of its height
                ' above the half-angle point.
                Y2 = Y1 - Y_Down - 1.1 * ev.Graphics.MeasureString(BrA, fnt).Height
                ev.Graphics.DrawString(BrA, fnt, Brushes.Blue, X2, Y2, fmtString)
            Else

                X2 = (X1 - DX_temp)
                Y2 = (Y1 - DY_temp)
                ev.Graphics.DrawLine(New Pen(Color.Black, 1), X1, Y1, X2, Y2)

                ' Show Angle Text
                X2 = X1 - X_Down - ev.Graphics.MeasureString(BrA, fnt).Width / 2
                Y2 = Y1 - Y_Down - 1.1 * ev.Graphics.MeasureString(BrA, fnt).Height
                ev.Graphics.DrawString(BrA, fnt, Brushes.Blue, X2, Y2, fmtString)
            End If

            ' Angle
            ev.Graphics.DrawArc(New Pen(Color.Black, 1), X1 - X_p1, Y1 - X_p1, 2 * X_p1, 2 * X_p1, -90, ang)
        End If

    End Sub


End Module
