' Prints or previews the valley cross-section rating curve table held in TWRatingCurveDT through a
' System.Drawing PrintDocument. BeginPrint resets paging. On the first page, PrintPage draws the
' title and stage settings, copies the table into AllLines and sets column boundaries. On every
' page it then draws the two-row header and as many data rows as fit. AllLines, xcol, FirstPage
' and lastlineprinted are module state shared across the PrintPage calls of one job, and both
' header rows come from the column captions split at their line break.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module modPrtValleyRatingCurveTable
    Private AllLines As New List(Of XSectionValues)
    Private FirstPage As Boolean
    ''' <summary>
    ''' Seven boundaries allow at most six columns; GetColumnSpacing fills this array in place
    ''' without resizing it.
    ''' </summary>
    Private xcol(6) As Single
    ''' <summary>
    ''' Index in AllLines of the last row drawn; each page resumes after it.
    ''' </summary>
    Private lastlineprinted As Integer
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try
            ' Page orientation is left at the printer's default here.
            Using pd As New System.Drawing.Printing.PrintDocument
                pd.PrinterSettings.PrinterName = SelectedPrinter

                ' Paging state is reset by BeginPrint at the start of every job, preview or print.
                AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
                AddHandler pd.PrintPage, AddressOf pd_PrintPage
                If DoPreview Then
                    Using pdPreview As New PrintPreviewDialog
                        pdPreview.Document = pd
                        pdPreview.ShowDialog()
                    End Using
                Else
                    pd.Print()
                End If
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub pd_BeginPrint(ByVal sender As System.Object, _
                              ByVal ev As System.Drawing.Printing.PrintEventArgs)
        FirstPage = True
        ' AllLines indices 0 and 1 are the two header rows, so starting from 1 makes the first
        ' page's loop begin at index 2.
        lastlineprinted = 1
    End Sub
    Private Sub pd_PrintPage(ByVal sender As System.Object, _
                             ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        ' Content starts at the full top margin, unlike the pier report's three quarters.
        Dim topmargin As Single = ev.MarginBounds.Top

        Dim ypos As Single = topmargin
        If FirstPage Then
            PrintMainTitle(ypos, ev)
            GetTableLines(AllLines)
            ' GetColumnSpacing builds each boundary from the previous one, so the first boundary
            ' must be the left margin before it runs.
            xcol(0) = ev.MarginBounds.Left

            GetColumnSpacing(xcol, AllLines, ev)
        End If
        ' The two header rows are repeated on every page; FirstPage is cleared only after this
        ' call so page one has no gap above the header.
        PrintTableHeader(ypos, xcol, AllLines, ev)
        If FirstPage Then
            FirstPage = False
        End If
        Dim i As Integer
        Dim j As Integer = 0
        i = 0

        Dim linmax As Integer
        j = 0
        linmax = AllLines.Count - 1
        ev.HasMorePages = False
        ' The bottom check runs after drawing, so a row crossing the bottom margin stays on this
        ' page; if that row is the last one, no further page is requested.
        For i = lastlineprinted + 1 To linmax
            PrintDataPoint(ypos, xcol, AllLines(i), ev)
            If ypos > ev.MarginBounds.Bottom Then
                If i < linmax Then
                    ev.HasMorePages = True
                    lastlineprinted = i
                    Exit Sub
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Draws one data row at ypos and moves ypos below it, right-aligning each cell half an "FF"
    ''' width from its column's right boundary; e.g. boundary 300, padding 12 and text 50 wide put
    ''' the text at x=244. A rule goes beneath the row and vertical lines at every boundary.
    ''' </summary>
    Public Sub PrintDataPoint(ByRef ypos As Single, ByRef XCol() As Single, ByVal TopLine As XSectionValues, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim xpos As Single = ev.MarginBounds.Left
        Dim result As Single
        Dim i As Integer


        'declare font variables for cell data text
        Dim atext As String
        Dim aFont As New Font("Times New Roman", 10)
        Dim astring As New System.Drawing.StringFormat
        Dim twidth As Single = 0


        'setup font variables
        Dim PieceOfText As String = ""
        Dim textwidth As Single = 0
        Dim tpos As Single = 0
        twidth = 1 * ev.Graphics.MeasureString("F", aFont).Height
        'Set up pen variables for cell line
        Dim blackPen As Pen = New Pen(Drawing.Color.Black, 1)

        'get sample text width
        Dim samplewidth As Single = ev.Graphics.MeasureString("FF", aFont).Width

        Dim ytop As Single = ypos
        ypos = CSng(ypos + 0.2 * twidth)
        For i = 0 To TopLine.ALine.Count - 1
            ' Measured untrimmed, drawn trimmed.
            Dim rowwidth As Single = ev.Graphics.MeasureString(TopLine.ALine(i).ToString, aFont).Width
            Dim offset As Single = 0
            offset = XCol(i + 1) - rowwidth - samplewidth / 2
            atext = TopLine.ALine(i).ToString.Trim
            ev.Graphics.DrawString(atext, aFont, Brushes.Black, offset, ypos, astring)
        Next
        ' With the 0.2 gap above, each row adds 1.4 line heights.
        ypos = CSng(ypos + 1.2 * twidth)
        'Draw Line
        Dim startingPoint As Point
        startingPoint.X = CInt(XCol(0))
        startingPoint.Y = CInt(ypos)
        Dim endingPoint As Point
        endingPoint.X = CInt(XCol(XCol.GetUpperBound(0)))
        endingPoint.Y = CInt(ypos)
        ev.Graphics.DrawLine(blackPen, startingPoint, endingPoint)

        'draw vertical lines
        For i = 0 To XCol.GetUpperBound(0)
            startingPoint.X = CInt(XCol(i))
            startingPoint.Y = CInt(ytop)
            endingPoint.X = CInt(XCol(i))
            endingPoint.Y = CInt(ypos)
            ev.Graphics.DrawLine(blackPen, startingPoint, endingPoint)
        Next

        aFont.Dispose()
        blackPen.Dispose()
    End Sub
    ''' <summary>
    ''' Draws both header rows in one boxed band: a rule above, AllLines rows 0 and 1 right-aligned
    ''' like data cells at 1.2 line heights each, a rule below and vertical lines spanning both
    ''' rows. It reads the module's AllLines directly, so GetTableLines must have run first.
    ''' </summary>
    Public Sub PrintTableHeader(ByRef ypos As Single,
                        ByRef XCol() As Single,
                        ByVal TopLine As List(Of XSectionValues),
                        ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim xpos As Single = ev.MarginBounds.Left
        Dim result As Single
        Dim i As Integer


        'declare font variables for cell data text
        Dim atext As String
        Dim aFont As New Font("Times New Roman", 10)
        Dim astring As New System.Drawing.StringFormat
        Dim twidth As Single = 0
        'setup font variables
        Dim PieceOfText As String = ""
        Dim textwidth As Single = 0
        Dim tpos As Single = 0
        twidth = 1 * ev.Graphics.MeasureString("F", aFont).Height
        'get sample text width
        Dim samplewidth As Single = ev.Graphics.MeasureString("FF", aFont).Width

        ' Only pages after the first get a one-line gap above the header, since FirstPage is still
        ' True during page one.
        If Not FirstPage Then
            ypos = ypos + twidth
        End If
        'Set up pen variables for cell line
        Dim blackPen As Pen = New Pen(Drawing.Color.Black, 1)
        'Draw Line
        Dim startingPoint As Point
        startingPoint.X = CInt(XCol(0))
        startingPoint.Y = CInt(ypos)
        Dim endingPoint As Point
        endingPoint.X = CInt(XCol(XCol.GetUpperBound(0)))
        endingPoint.Y = CInt(ypos)
        ev.Graphics.DrawLine(blackPen, startingPoint, endingPoint)

        Dim ytop As Single = ypos
        ypos = CSng(ypos + 0.2 * twidth)
        Dim TopLine1 As New XSectionValues
        Dim li As Integer
        For li = 0 To 1
            TopLine1 = AllLines(li)
            For i = 0 To TopLine1.ALine.Count - 1
                Dim rowwidth As Single = ev.Graphics.MeasureString(TopLine1.ALine(i).ToString, aFont).Width
                Dim offset As Single = 0
                offset = XCol(i + 1) - rowwidth - samplewidth / 2
                atext = TopLine1.ALine(i).ToString.Trim
                ev.Graphics.DrawString(atext, aFont, Brushes.Black, offset, ypos, astring)
            Next
            ypos = CSng(ypos + 1.2 * twidth)
        Next
        'Draw Line
        startingPoint.X = CInt(XCol(0))
        startingPoint.Y = CInt(ypos)
        endingPoint.X = CInt(XCol(XCol.GetUpperBound(0)))
        endingPoint.Y = CInt(ypos)
        ev.Graphics.DrawLine(blackPen, startingPoint, endingPoint)

        'draw vertical lines
        For i = 0 To XCol.GetUpperBound(0)
            startingPoint.X = CInt(XCol(i))
            startingPoint.Y = CInt(ytop)
            endingPoint.X = CInt(XCol(i))
            endingPoint.Y = CInt(ypos)
            ev.Graphics.DrawLine(blackPen, startingPoint, endingPoint)
        Next

    End Sub
    ''' <summary>
    ''' Draws the title, the site identification string and three labelled settings read from the
    ''' rating curve form, leaving ypos below them.
    ''' </summary>
    Public Sub PrintMainTitle(ByRef ypos As Single, ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim s As String
        Dim leftst As Single
        Dim tw As Single
        Dim lfont As Font
        Dim aFont As Font
        Dim aStringformat As New System.Drawing.StringFormat
        Dim tot As Single
        Dim Offset As Single
        Dim rowheight As Single

        'get current points
        With ev.MarginBounds
            leftst = .Left
        End With

        aFont = New Font("Times New Roman", 12)

        rowheight = 0
        tw = 0
        Offset = 0
        lfont = New Font("Times New Roman", 11, FontStyle.Bold)
        rowheight = 1 * ev.Graphics.MeasureString("F", lfont).Height
        s = "ZALLEREL BRIDGE BACKWATER: VALLEY CROSS-SECTION"
        ev.Graphics.DrawString(s, lfont, Brushes.Black, leftst, ypos, aStringformat)
        ypos = ypos + rowheight

        aFont = New Font("Times New Roman", 10)
        rowheight = 1 * ev.Graphics.MeasureString("F", aFont).Height
        s = SiteIDString()
        ev.Graphics.DrawString(s, aFont, Brushes.Black, leftst, ypos, aStringformat)

        ' voff is the common value column: left margin plus the width of the longest label with
        ' its trailing space. Each label starts at voff minus its width without the space, so the
        ' colons line up just left of voff and the values start at voff.
        Dim voff As Single = ev.MarginBounds.Left + ev.Graphics.MeasureString("Starting Stage (ft): ", aFont).Width
        ' Moves past the site line and leaves a 0.8 row gap.
        ypos = CSng(ypos + 1.8 * rowheight)
        s = "Starting Stage (ft): "
        tot = voff - ev.Graphics.MeasureString("Starting Stage (ft):", aFont).Width
        ev.Graphics.DrawString(s, aFont, Brushes.Black, tot, ypos, aStringformat)
        s = frmValleyRatingCurve1.txtStartElev.Text.Trim
        tot = voff
        ev.Graphics.DrawString(s, aFont, Brushes.Black, tot, ypos, aStringformat)
        ypos = CSng(ypos + 1.1 * rowheight)
        s = "Ending Stage (ft): "
        tot = voff - ev.Graphics.MeasureString("Ending Stage (ft):", aFont).Width
        ev.Graphics.DrawString(s, aFont, Brushes.Black, tot, ypos, aStringformat)
        s = frmValleyRatingCurve1.txtEndElev.Text
        tot = voff
        ev.Graphics.DrawString(s, aFont, Brushes.Black, tot, ypos, aStringformat)
        ypos = CSng(ypos + 1.1 * rowheight)
        s = "Step Size (ft): "
        tot = voff - ev.Graphics.MeasureString("Step Size (ft):", aFont).Width
        ev.Graphics.DrawString(s, aFont, Brushes.Black, tot, ypos, aStringformat)
        s = frmValleyRatingCurve1.txtIncrement.Text
        tot = voff
        ev.Graphics.DrawString(s, aFont, Brushes.Black, tot, ypos, aStringformat)
        ypos = CSng(ypos + 1.1 * rowheight)

        ' Adds half a row of space before the table.
        ypos = CSng(ypos + 0.5 * rowheight)

    End Sub

    ''' <summary>
    ''' Rebuilds AllLines from TWRatingCurveDT: two header rows from each column caption split at
    ''' vbCrLf, the first piece for row 0 and the second for row 1, then one row per data row. Every
    ''' caption must split into at least two pieces or reading f(1) fails. AllLines is ByRef, so the
    ''' new list replaces the caller's variable.
    ''' </summary>
    Public Sub GetTableLines(ByRef AllLines As List(Of XSectionValues))
        Dim i As Integer
        Dim s As Boolean
        Dim f() As String
        Dim alist As XSectionValues
        Dim val As String = ""

        AllLines = New List(Of XSectionValues)

        'get header
        alist = New XSectionValues
        Dim cnt As Integer
        For i = 0 To TWRatingCurveDT.Columns.Count - 1
            val = TWRatingCurveDT.Columns(i).Caption
            f = val.Split(vbCrLf)
            alist.ALine.Add(f(0).Trim)
        Next
        AllLines.Add(alist)
        alist = New XSectionValues
        For i = 0 To TWRatingCurveDT.Columns.Count - 1
            val = TWRatingCurveDT.Columns(i).Caption
            f = val.Split(vbCrLf)
            alist.ALine.Add(f(1).Trim)
        Next
        AllLines.Add(alist)

        'get lines

        s = False
        Dim aRow As DataRow
        Dim dataval As String
        ' Each cell is taken as text and trimmed; s records whether any cell is non-blank, and
        ' rows with all cells blank are left out.
        For Each aRow In TWRatingCurveDT.Rows
            s = False
            alist = New XSectionValues
            For Each dataval In aRow.ItemArray
                alist.ALine.Add(dataval.Trim & "")
                If dataval.Trim <> "" Then
                    s = True
                End If
            Next
            If s Then
                AllLines.Add(alist)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Fills XCol(1) onward from XCol(0), which the caller must already have set. Each column is
    ''' its widest cell across both header rows and all data rows plus the width of "FF"; e.g.
    ''' XCol(0)=100, widest 80 and padding 12 give XCol(1)=192. It writes into the existing
    ''' seven-entry array, so there can be at most six columns.
    ''' </summary>
    Public Sub GetColumnSpacing(ByRef XCol() As Single,
                                ByRef AllLines As List(Of XSectionValues),
                                ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim i As Integer
        Dim j As Integer
        Dim afont As New Font("Times New Roman", 10)
        Dim textwidth As Single
        Dim maxwidth As Single
        Dim aCol As Integer
        Dim aRow As Integer

        aRow = AllLines.Count - 1
        aCol = AllLines(0).ALine.Count - 1

        i = 0
        j = 0
        Dim samplewidth As Single = ev.Graphics.MeasureString("FF", afont).Width

        For j = 0 To aCol
            maxwidth = 0
            For i = 0 To aRow
                textwidth = ev.Graphics.MeasureString(AllLines(i).ALine(j), afont).Width
                If textwidth > maxwidth Then
                    maxwidth = textwidth
                End If
            Next
            XCol(j + 1) = XCol(j) + maxwidth + samplewidth
        Next

    End Sub

End Module
