Module modPrintTheValleyXSectionTable

    ''' <summary>
    ''' This state lives across PrintPage calls within one job. BeginPrint resets FirstPage and
    ''' lastlineprinted at the start of every job so a preview followed by a print starts over.
    ''' </summary>
    Private FirstPage As Boolean
    Private AllLines As New List(Of XSectionValues)
    Private lastlineprinted As Integer
    ''' <summary>
    ''' Four column edges for the three header columns. Column i spans xcol(i) to xcol(i+1).
    ''' </summary>
    Private xcol(3) As Single


    'this is the main entry point into the printing
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        ' sends the output to the printer (screen, default printer)

        Try

            Dim pd As New Printing.PrintDocument
            pd.PrinterSettings.PrinterName = SelectedPrinter
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            If DoPreview Then
                Dim ppd As New PrintPreviewDialog
                ppd.Document = pd
                ppd.ShowDialog()
            Else
                pd.Print()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub pd_BeginPrint(ByVal sender As Object, _
                              ByVal ev As System.Drawing.Printing.PrintEventArgs)
        FirstPage = True
        ' Index 0 of AllLines is the header row, so the data rows start at 1.
        lastlineprinted = 0
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, _
                             ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        ' This is the PrintPage event procedure

        Dim ytop As Single = ev.MarginBounds.Top

        '     the first page is a bit different
        Dim y As Single = ytop
        ' The table rows and column edges are built once, on the first page, and reused on every
        ' later page.
        If FirstPage Then
            PrintMainTitle(y, ev)
            GetTableLines(AllLines)
            xcol(0) = ev.MarginBounds.Left
            GetColumnSpacing(xcol, AllLines, ev)
        End If

        ' The header row is repeated at the top of every page.
        PrintTableHeader(y, xcol, AllLines(0), ev)
        If FirstPage Then FirstPage = False

        '    print the lines
        Dim c As Integer = 0
        Dim i As Integer = 0
        c = AllLines.Count - 1
        ' Stays False unless a page overflows while rows remain, so the job ends after the last
        ' row.
        ev.HasMorePages = False
        For i = lastlineprinted + 1 To c
            PrintDataPoint(y, xcol, AllLines(i), ev)
            ' The check runs after the row is drawn, so the row that crosses the bottom margin
            ' stays on this page. The next page resumes after it.
            If y > ev.MarginBounds.Bottom Then
                ' If the overflowing row is the last one, no blank extra page is started.
                If i < c Then
                    ev.HasMorePages = True
                    lastlineprinted = i
                    Exit Sub
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Row 0 is the header. Each TWDataTable row becomes one line, with DBNull cells turned into
    ''' empty strings. A row is dropped only when every cell is empty. Partly empty rows keep their
    ''' blank cells so the columns stay aligned.
    ''' </summary>
    Public Sub GetTableLines(ByRef AllLines As List(Of XSectionValues))

        Dim th As New XSectionValues  'TableLine is one line of the table

        AllLines = New List(Of XSectionValues)
        th.ALine.Add("Station (ft)")
        th.ALine.Add("Elevation (ft)")
        th.ALine.Add("Manning n")
        AllLines.Add(th)
        Dim useit As Boolean = False
        Dim t As String = ""

        For Each drow As DataRow In TWDataTable.Rows
            useit = False
            th = New XSectionValues
            For Each dcell In drow.ItemArray
                If IsDBNull(dcell) Then
                    t = ""
                Else
                    t = dcell.ToString.Trim & ""
                End If
                th.ALine.Add(t)
                'skip empty rows
                If t <> "" Then
                    useit = True
                End If
            Next
            If useit Then AllLines.Add(th)
        Next

    End Sub

    ''' <summary>
    ''' Each edge is the previous edge plus the widest text in that column plus the width of "FF".
    ''' For example, left 100, widest 60 and gap 14 give XCol(1) = 174. The column count comes from
    ''' the header row, so every line must have at least that many cells, and XCol must hold one
    ''' more slot than there are columns.
    ''' </summary>
    Public Sub GetColumnSpacing(ByRef XCol() As Single, _
                                ByRef AllLines As List(Of XSectionValues), _
                                ByVal ev As Printing.PrintPageEventArgs)

        Dim SpaceBetweenColumns As Single
        Dim iline As Integer = 0
        Dim icol As Integer = 0
        Dim decimalpos As Integer = 0
        Dim numlines As Integer
        Dim NumColumns As Integer

        numlines = AllLines.Count - 1
        NumColumns = AllLines.Item(0).ALine.Count - 1

        Dim f As New Font("Times New Roman", 10.0!)   '10 point Times New Roman font
        SpaceBetweenColumns = ev.Graphics.MeasureString("FF", f).Width

        Dim MaxWidth As Single
        Dim twid As Single
        Dim leftMargin As Single
        Dim s As String = ""

        For icol = 0 To NumColumns
            MaxWidth = 0
            For iline = 0 To numlines
                s = AllLines.Item(iline).ALine(icol)
                twid = ev.Graphics.MeasureString(s, f).Width
                If twid > MaxWidth Then MaxWidth = twid
            Next
            XCol(icol + 1) = XCol(icol) + MaxWidth + SpaceBetweenColumns
        Next

    End Sub


    ''' <summary>
    ''' Advances ypos past the title block and leaves an extra half line before the table. The
    ''' values are read straight from the frmValleyCrossSection1 text boxes.
    ''' </summary>
    Public Sub PrintMainTitle(ByRef ypos As Single, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        ' Print the title of the table

        Const TitleFontSize As Single = 12.0!

        Dim fLeft As Single = ev.MarginBounds.Left
        ' use sans serif 12-point font

        Dim f As Font
        Dim theight As Single = 0.0!

        Dim twidth As Single = 0.0!
        Dim s As String

        Dim clr As Single = 0.0!
        Dim stt As String = ""
        Dim sf As New StringFormat
        f = New Font("Times New Roman", 11.0!, FontStyle.Bold)

        theight = 1.0 * ev.Graphics.MeasureString("F", f).Height
        s = "VALLEY CROSS-SECTION"

        ev.Graphics.DrawString(s, f, Brushes.Black, fLeft, ypos, sf)

        ypos += theight
        f = New Font("Times New Roman", 10.0!)   '10 point Times New Roman font

        theight = 1.0 * ev.Graphics.MeasureString("F", f).Height

        s = SiteIDString()

        ev.Graphics.DrawString(s, f, Brushes.Black, fLeft, ypos, sf)

        ypos += 1.8 * theight

        s = "Channel Slope (ft/ft): " & frmValleyCrossSection1.txtChannelSlope.Text.Trim()
        ev.Graphics.DrawString(s, f, Brushes.Black, fLeft, ypos, sf)
        ypos += 1.1 * theight

        s = "Left Over-Bank Station (ft): " & frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim()
        ev.Graphics.DrawString(s, f, Brushes.Black, fLeft, ypos, sf)

        ypos += 1.1 * theight

        s = "Right Over-Bank Station (ft): " & frmValleyCrossSection1.txtRightOverBankStation.Text.Trim()
        ev.Graphics.DrawString(s, f, Brushes.Black, fLeft, ypos, sf)

        ypos += 1.1 * theight
        ypos += 0.5 * theight

    End Sub

    Public Sub PrintTableHeader(ByRef ypos As Single, _
                          ByRef XCol() As Single, _
                          ByVal TopLine As XSectionValues, _
                          ByVal ev As Printing.PrintPageEventArgs)
        ' the header consists of two rows

        Const FontSize As Single = 10.0!

        Dim keepypos As Single

        Dim fLeft As Single = ev.MarginBounds.Left
        ' use 10 point Times New roman font
        Dim f As New Font("Times New Roman", FontSize)
        Dim carr As Single = 0.0!

        Dim theight As Single = 0.0!
        Dim s As String
        Dim sf As New StringFormat
        Dim outline As String = ""
        Dim pts As Single = 0.0!
        Dim lWidth As Single = 0.0!
        Dim twidth As Single = 0.0!
        Dim i As Integer = 0
        Dim cl As String = ""
        Dim p1, p2 As Point 'that is for the drawline coordinates

        theight = 1.0 * ev.Graphics.MeasureString("F", f).Height
        ' Later pages have no title block above them, so the header is pushed down one line.
        ' FirstPage is cleared only after the first header is drawn.
        If Not FirstPage Then ypos += theight

        'get the pen so we can draw the lines
        'go down a bit for the next lane
        Dim pen As New Pen(System.Drawing.Color.Black, 1)
        'draw the line at the top
        p1.X = XCol(0)
        p1.Y = ypos
        ' Runs from the first to the last column edge, so the rule spans the whole table width.
        p2.X = XCol(XCol.GetUpperBound(0))
        p2.Y = ypos
        ev.Graphics.DrawLine(pen, p1, p2)

        ' Keeps the header's top so the column separators span the full header band.
        keepypos = ypos

        ypos += 0.2 * theight

        For i = 0 To TopLine.ALine.Count - 1
            twidth = ev.Graphics.MeasureString(TopLine.ALine.Item(i).ToString, f).Width
            ' Centres the text between the column's two edges. For example, edges 100 and 174 with
            ' text 40 wide give x = 117.
            pts = (XCol(i) + XCol(i + 1)) / 2 - twidth / 2
            s = TopLine.ALine.Item(i).ToString.Trim()
            ev.Graphics.DrawString(s, f, Brushes.Black, pts, ypos, sf)
        Next
        ypos += 1.2 * theight

        'draw the second line on the header
        p1.X = XCol(0)
        p1.Y = ypos
        p2.X = XCol(XCol.GetUpperBound(0))
        p2.Y = ypos
        ev.Graphics.DrawLine(pen, p1, p2)

        'draw the lines for the columns
        For i = 0 To XCol.GetUpperBound(0)
            p1.X = XCol(i)
            p1.Y = keepypos
            p2.X = XCol(i)
            p2.Y = ypos
            ev.Graphics.DrawLine(pen, p1, p2)
        Next

    End Sub

    ''' <summary>
    ''' Draws one data row and advances ypos by 1.4 line heights. Only the bottom rule is drawn,
    ''' because the rule above is the previous row's or the header's.
    ''' </summary>
    Public Sub PrintDataPoint(ByRef ypos As Single, _
                          ByRef XCol() As Single, _
                          ByVal TopLine As XSectionValues, _
                          ByVal ev As Printing.PrintPageEventArgs)

        Const FontSize As Single = 10.0!

        Dim keepypos As Single
        Dim fLeft As Single = ev.MarginBounds.Left
        ' use 10 point Times New roman font
        Dim f As New Font("Times New Roman", FontSize)
        Dim carr As Single = 0.0!

        Dim theight As Single = 0.0!
        Dim s As String
        Dim sf As New StringFormat
        Dim outline As String = ""
        Dim pts As Single = 0.0!
        Dim lWidth As Single = 0.0!
        Dim twidth As Single = 0.0!
        Dim i As Integer = 0
        Dim cl As String = ""
        Dim p1, p2 As Point 'that is for the drawline coordinates

        theight = 1.0 * ev.Graphics.MeasureString("F", f).Height

        'get the pen so we can draw the lines
        'go down a bit for the next lane
        Dim pen As New Pen(System.Drawing.Color.Black, 1)
        keepypos = ypos

        ypos += 0.2 * theight

        For i = 0 To TopLine.ALine.Count - 1
            twidth = ev.Graphics.MeasureString(TopLine.ALine.Item(i).ToString, f).Width
            pts = (XCol(i) + XCol(i + 1)) / 2 - twidth / 2
            s = TopLine.ALine.Item(i).ToString.Trim()
            ev.Graphics.DrawString(s, f, Brushes.Black, pts, ypos, sf)
        Next
        ypos += 1.2 * theight


        'draw the line below the row
        p1.X = XCol(0)
        p1.Y = ypos
        p2.X = XCol(XCol.GetUpperBound(0))
        p2.Y = ypos
        ev.Graphics.DrawLine(pen, p1, p2)

        'draw the lines for the columns
        For i = 0 To XCol.GetUpperBound(0)
            p1.X = XCol(i)
            p1.Y = keepypos
            p2.X = XCol(i)
            p2.Y = ypos
            ev.Graphics.DrawLine(pen, p1, p2)
        Next

        f.Dispose()
        pen.Dispose()

    End Sub

End Module
