' Prints the design Q table through a PrintDocument, either to the selected printer or through a
' preview dialog. Every page begins with PrintSiteIDHeader. The first page also fills a
' cPrtComments object from the form's method text and draws the underlined title. It then loads
' DesignQTableDT into AllLines as two heading rows split from the column captions plus the
' non-blank data rows, and computes the boundaries in xcol. Table rows run across as many pages as
' needed, with lastlineprinted and PrintDesignQTableDone carrying the position between PrintPage
' calls, and the comments follow the finished table. The helpers take ypos by reference and
' advance it.
Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows
Imports System.Windows.Forms
Imports System.Data.OleDb 'To access the oledbconnection and all that is needed
Imports System.IO.Directory
Imports Microsoft.VisualBasic.FileSystem

Module modPrintDesignQTable

    ''' <summary>
    ''' True until the first page has set up the comments, title, table rows and column boundaries.
    ''' </summary>
    Private FirstPage As Boolean
    ''' <summary>
    ''' Index of the last table row drawn; it starts at 1 because rows 0 and 1 are the two heading
    ''' rows.
    ''' </summary>
    Private lastlineprinted As Integer

    ''' <summary>
    ''' Holds the additional comments printed after the table; a new one is created on each first
    ''' page.
    ''' </summary>
    Public AddComments As cPrtComments

    ''' <summary>
    ''' Set once every table row has been drawn, after which pages carry only the site header and
    ''' the comments.
    ''' </summary>
    Private PrintDesignQTableDone As Boolean

    Private AllLines As New List(Of XSectionValues)
    ''' <summary>
    ''' Holds three boundaries, enough for two columns: xcol(0) is the left margin and xcol(k+1) is
    ''' the right edge of column k. GetColumnSpacing writes one entry past each column, so the table
    ''' can have at most two columns.
    ''' </summary>
    Private xcol(2) As Single

    ''' <summary>
    ''' Any exception during setup or printing is shown in a message box, and the document is
    ''' disposed after either the preview or the print path.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try

            ' Create a Printer object
            Dim pd As New PrintDocument()

            'Default Printer
            pd.PrinterSettings.PrinterName = SelectedPrinter

            ' Add event handlers
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
            AddHandler pd.PrintPage, AddressOf pd_PrintPage

            ' Preview the report on the screen first
            If DoPreview Then
                Dim pd_preview As New PrintPreviewDialog()
                pd_preview.Document = pd
                pd_preview.ShowDialog()
                pd_preview.Dispose()

            Else
                pd.Print()
            End If
            pd.Dispose()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Resets pagination and the completion flag so each print or preview run starts from the first
    ''' page.
    ''' </summary>
    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal ev As PrintEventArgs)
        FirstPage = True
        lastlineprinted = 1
        PrintDesignQTableDone = False
    End Sub

    ''' <summary>
    ''' Pages go through three phases: table rows, possibly over several pages; a check that four
    ''' comment lines still fit; then the comment header and lines. HasMorePages stays True until
    ''' the comments report PrintDone.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        Dim MarginHeight As Single = ev.MarginBounds.Top
        ' The site header starts halfway into the top margin and may finish above or below it.
        Dim CurrentY As Single = MarginHeight / 2

        PrintSiteIDHeader(CurrentY, ev)
        ' The body never begins above the top margin; for example, with a margin of 100, a header
        ' ending at 80 still puts the body at 100.
        If CurrentY < MarginHeight Then
            CurrentY = MarginHeight
        End If


        If FirstPage Then
            ' The comment object is set up only on the first page, but ev is reassigned before
            ' each later use because every page brings new event arguments.
            AddComments = New cPrtComments
            AddComments.AdditionalComments = frmDesignQTable1.txtDesignQTableMethod.Text.Trim
            AddComments.PrintFont = New Font("Times New Roman", 12)
            AddComments.ev = ev
            AddComments.ProcessAdditionalComments()
            PrintMainTitle(CurrentY, ev)
            GetTableLines(AllLines)
            ' GetColumnSpacing builds every later boundary from this left edge.
            xcol(0) = ev.MarginBounds.Left
            GetColumnSpacing(xcol, AllLines, ev)
        End If

        If FirstPage Then
            FirstPage = False
        End If

        If Not PrintDesignQTableDone Then
            ' Both heading rows repeat on every page that still has table rows.
            PrintTableHeader(CurrentY, xcol, AllLines, ev)
        End If

        Dim LineCount As Integer = 0
        Dim LineNo As Integer = 0
        LineCount = AllLines.Count - 1
        ' Defaults to no more pages; only an unfinished table or comment block turns it back on.
        ev.HasMorePages = False

        If Not PrintDesignQTableDone Then
            For LineNo = lastlineprinted + 1 To LineCount
                PrintDataPoint(CurrentY, xcol, AllLines(LineNo), ev)
                ' The check follows the drawing, so the row that crosses the bottom margin stays
                ' on this page.
                If CurrentY > ev.MarginBounds.Bottom Then
                    If LineNo < LineCount Then
                        ev.HasMorePages = True
                        lastlineprinted = LineNo
                        Exit Sub
                    End If
                End If
            Next
            PrintDesignQTableDone = True
            ' With no comments, the report ends on the page that finishes the table.
            If Not AddComments.AreAdditionalComments Then Exit Sub
        End If
        ev.HasMorePages = False

        If Not AddComments.PrintDone Then
            AddComments.ev = ev
            ' If fewer than four lines in the comment font fit below the table, the comments move
            ' to the next page, where only the site header precedes them.
            If (CurrentY + 4 * ev.Graphics.MeasureString("O", AddComments.PrintFont).Height > ev.MarginBounds.Bottom) Then
                ev.HasMorePages = True
                Exit Sub
            End If

            AddComments.PrintTheHeader(CurrentY, True)
            If Not AddComments.PrintDone Then
                AddComments.PrintTheLines(CurrentY)
                ' PrintDone, read after the lines are drawn, decides whether another page is
                ' requested for the remaining comment lines.
                If AddComments.PrintDone Then
                    ev.HasMorePages = False
                Else
                    ev.HasMorePages = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws one row with every cell right-aligned half a padding inside its column, then a bottom
    ''' rule and vertical lines at each boundary; the row is 1.4 line heights tall, with 0.2 above
    ''' the text and 1.2 after it.
    ''' </summary>
    Public Sub PrintDataPoint(ByRef ypos As Single, ByRef XCol() As Single, ByVal TopLine As XSectionValues, ByVal ev As PrintPageEventArgs)

        Dim xpos As Single = ev.MarginBounds.Left
        Dim spmsg As String
        Dim Height As Single = 0

        Dim TextFont As Font
        Dim drawformat As StringFormat
        Dim msg As String = ""
        Dim WordWidth1 As Single = 0
        Dim TextWidth As Single
        Dim MyPen As Pen
        Dim cp As Integer
        Dim Start As Single
        Dim TextPosition As Single
        Dim p1 As Point
        Dim p2 As Point
        Dim nextpos As Single


        Dim NextColToRight As Single = 0


        drawformat = New StringFormat

        TextFont = New Font("Times New Roman", 10)
        Height = 1 * ev.Graphics.MeasureString("F", TextFont).Height
        MyPen = New Pen(Drawing.Color.Black, 1)
        WordWidth1 = ev.Graphics.MeasureString("FF", TextFont).Width


        Dim LineTopY As Single = ypos

        ypos = ypos + 0.2 * Height
        For cp = 0 To TopLine.ALine.Count - 1
            TextWidth = ev.Graphics.MeasureString(TopLine.ALine(cp).ToString, TextFont).Width
            ' For example, a 30-wide value in a column ending at 250 with padding 12 starts at
            ' 214.
            NextColToRight = XCol(cp + 1) - TextWidth - WordWidth1 / 2

            spmsg = TopLine.ALine(cp).ToString.Trim

            ev.Graphics.DrawString(spmsg, TextFont, Brushes.Black, NextColToRight, ypos, drawformat)

        Next cp

        ypos = ypos + 1.2 * Height
        p1.X = XCol(0)
        p1.Y = ypos
        p2.X = XCol(XCol.GetUpperBound(0))
        p2.Y = ypos

        ev.Graphics.DrawLine(MyPen, p1, p2)

        For cp = 0 To XCol.GetUpperBound(0)
            p1.X = XCol(cp)
            p1.Y = LineTopY
            p2.X = XCol(cp)
            p2.Y = ypos
            ev.Graphics.DrawLine(MyPen, p1, p2)
        Next

        TextFont.Dispose()
        MyPen.Dispose()
        drawformat.Dispose()
    End Sub

    ''' <summary>
    ''' Drops one line, draws the title, underlines it at exactly its measured width, and leaves
    ''' ypos 1.2 lines below the underline.
    ''' </summary>
    Public Sub PrintMainTitle(ByRef ypos As Single, ByVal ev As PrintPageEventArgs)

        'For a long time I couldn't get the printing to start like the 
        ' other reports that start below the Site ID  header at a ypos
        'related to where the header printed ended.
        'Somehow the Site ID header printing was messing up the ypos
        'variable even though a copy of that variable was passed.
        'This is where ypos is handled as a byref variable here and
        'I think is reset where a byval is used instead where the ypos
        'is set equal to the topY value which is based on the top margin
        '(2016-04-08 problem solved)


        Dim xpos As Single = ev.MarginBounds.Left
        Dim msg As String
        Dim Height As Single = 0
        Dim WordWidth1 As Single = 0
        Dim WordWidth2 As Single
        Dim TextFont As Font
        Dim topline() As String
        Dim RectRight As Single
        Dim RectLeft As Single
        Dim RectTop As Single
        Dim MaxRight As Single
        Dim XAcross As Single = 0
        Dim WordWidth As Single
        Dim WordCounter As Integer

        TextFont = New Font("Times New Roman", 11)
        Height = 1 * ev.Graphics.MeasureString("F", TextFont).Height
        ypos = ypos + Height

        msg = "DESIGN Q TABLE"
        ev.Graphics.DrawString(msg, TextFont, Brushes.Black, xpos, ypos)
        ypos = ypos + Height
        WordWidth2 = 1 * ev.Graphics.MeasureString(msg, TextFont).Width

        Dim MyPen As Pen = New Pen(Drawing.Color.Black, 1)
        Dim x1 As Single = xpos
        Dim y1 As Single = ypos
        Dim x2 As Single = xpos + WordWidth2
        Dim y2 As Single = ypos
        ev.Graphics.DrawLine(MyPen, x1, y1, x2, y2)
        ypos = ypos + 1.2 * Height

    End Sub

    ''' <summary>
    ''' Heading rows come from the column captions, each split at a carriage return: the first part
    ''' goes into row 0 and the second into row 1. Data rows follow, with DBNull shown as blank, and
    ''' rows whose cells are all blank are left out.
    ''' </summary>
    Public Sub GetTableLines(ByRef AllLines As List(Of XSectionValues))
        AllLines = New List(Of XSectionValues)
        Dim Entry As String = ""
        Dim fs() As String
        Dim tempData As New XSectionValues
        For i As Integer = 0 To DesignQTableDT.Columns.Count - 1
            Entry = DesignQTableDT.Columns(i).Caption
            fs = Entry.Split(vbCr)
            tempData.ALine.Add(fs(0).Trim)
        Next
        AllLines.Add(tempData)

        tempData = New XSectionValues
        For i As Integer = 0 To DesignQTableDT.Columns.Count - 1
            Entry = DesignQTableDT.Columns(i).Caption
            fs = Entry.Split(vbCr)
            ' fs(1) needs a carriage return in every caption; Trim also removes any line feed left
            ' at the start of the second part after the split.
            tempData.ALine.Add(fs(1).Trim)
        Next
        AllLines.Add(tempData)


        Dim tData As DataRow
        Dim fld As Object
        Dim RecordHasData As Boolean

        RecordHasData = False

        For Each tData In DesignQTableDT.Rows
            RecordHasData = False
            tempData = New XSectionValues
            For Each fld In tData.ItemArray

                ' DBNull becomes an empty cell and does not count as data.
                If IsDBNull(fld) Then
                    Entry = ""
                Else
                    Entry = fld.ToString.Trim & ""
                End If

                tempData.ALine.Add(Entry)

                If Entry <> "" Then
                    RecordHasData = True
                End If

            Next

            If RecordHasData Then
                AllLines.Add(tempData)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Each column is as wide as its widest heading or data cell plus the width of "FF" as padding,
    ''' chained from xcol(0); for example, left 100, widths 90 and 50, and padding 12 give 100, 202
    ''' and 264. The array is filled in place and never resized.
    ''' </summary>
    Public Sub GetColumnSpacing(ByRef XCol() As Single, ByRef AllLines As List(Of XSectionValues), ByVal ev As PrintPageEventArgs)
        Dim WordWidth As Single
        Dim space As Single
        Dim i As Integer
        Dim j As Integer
        Dim TextFont As Font
        Dim ColWidth As Single
        Dim nbrWidth As Single
        Dim MaxCols As Integer
        Dim nbrLines As Integer

        nbrLines = AllLines.Count - 1
        ' Column count comes from heading row 0, so every row must hold at least that many cells.
        MaxCols = AllLines(0).ALine.Count - 1

        i = 0 'row counter
        j = 0 'col counter

        TextFont = New Font("Times New Roman", 10)
        WordWidth = ev.Graphics.MeasureString("FF", TextFont).Width

        For j = 0 To MaxCols
            ColWidth = 0
            For i = 0 To nbrLines
                nbrWidth = ev.Graphics.MeasureString(AllLines(i).ALine.Item(j), TextFont).Width
                If nbrWidth > ColWidth Then
                    ColWidth = nbrWidth
                End If
            Next

            XCol(j + 1) = XCol(j) + ColWidth + WordWidth

        Next

    End Sub

    ''' <summary>
    ''' Draws rows 0 and 1 of AllLines right-aligned like data cells, framed by top and bottom rules
    ''' and vertical lines at every boundary; pages after the first get one extra line of space
    ''' first.
    ''' </summary>
    Public Sub PrintTableHeader(ByRef ypos As Single, ByRef XCol() As Single, ByVal TopLine As List(Of XSectionValues), ByVal ev As PrintPageEventArgs)
        Dim WordWidth As Single
        Dim space As Single
        Dim i As Integer
        Dim j As Integer
        Dim xPos As Single = ev.MarginBounds.Left
        Dim Height As Single = 0
        Dim TextFont As Font
        Dim HeaderLine As XSectionValues
        Dim drawformat As StringFormat
        Dim msg As String = ""
        Dim WordWidth1 As Single = 0
        Dim TextWidth As Single
        Dim MyPen As Pen
        Dim cp As Integer
        Dim Start As Single
        Dim TextPosition As Single
        Dim NextColToRight As Single = 0
        Dim p1 As Point
        Dim p2 As Point

        drawformat = New StringFormat

        TextFont = New Font("Times New Roman", 10)
        Height = 1 * ev.Graphics.MeasureString("F", TextFont).Height
        WordWidth1 = ev.Graphics.MeasureString("FF", TextFont).Width
        If Not FirstPage Then
            ypos = ypos + Height
        End If

        MyPen = New Pen(Drawing.Color.Black, 1)
        p1.X = XCol(0)
        p1.Y = ypos
        p2.X = XCol(XCol.GetUpperBound(0))
        p2.Y = ypos
        ev.Graphics.DrawLine(MyPen, p1, p2)

        Dim LineTopY As Single = ypos

        ypos = ypos + 0.2 * Height
        HeaderLine = New XSectionValues
        Dim ln As Integer
        For ln = 0 To 1
            HeaderLine = AllLines(ln)
            For cp = 0 To HeaderLine.ALine.Count - 1
                TextWidth = ev.Graphics.MeasureString(HeaderLine.ALine(cp).ToString, TextFont).Width
                NextColToRight = XCol(cp + 1) - TextWidth - WordWidth1 / 2

                msg = HeaderLine.ALine(cp).ToString.Trim

                ev.Graphics.DrawString(msg, TextFont, Brushes.Black, NextColToRight, ypos, drawformat)

            Next cp

            ' Each heading row takes 1.2 line heights, so the block below the top rule is 2.6
            ' lines tall, including the 0.2 offset.
            ypos = ypos + 1.2 * Height
        Next

        p1.X = XCol(0)
        p1.Y = ypos
        p2.X = XCol(XCol.GetUpperBound(0))
        p2.Y = ypos
        ev.Graphics.DrawLine(MyPen, p1, p2)

        For cp = 0 To XCol.GetUpperBound(0)
            p1.X = XCol(cp)
            p1.Y = LineTopY
            p2.X = XCol(cp)
            p2.Y = ypos
            ev.Graphics.DrawLine(MyPen, p1, p2)
        Next

    End Sub

End Module
