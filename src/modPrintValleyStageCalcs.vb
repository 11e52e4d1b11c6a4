' Prints the valley stage calculation table, either straight to the selected printer or through a
' preview dialog. SendToPrinter attaches the BeginPrint and PrintPage handlers to a PrintDocument.
' BeginPrint resets the page state, and the first PrintPage call prints the title, copies the data
' table into AllLines and measures the column boundaries into xcol. Every page then repeats the
' two-line header and draws data rows until the Y cursor passes the bottom margin, storing the row
' index in lastlineprinted so the next page resumes there. The Y position is passed by reference,
' so each drawing routine advances the one shared cursor.
Imports System.Drawing.Printing

Module modPrintValleyStageCalcs
    Private FirstPage As Boolean
    ''' <summary>
    ''' Index in AllLines of the last row already printed; indexes 0 and 1 are the header lines, so
    ''' data rows start at index 2.
    ''' </summary>
    Private lastlineprinted As Integer
    ''' <summary>
    ''' Holds two header lines built from the column captions, followed by one line for each data
    ''' row that has at least one non-empty cell.
    ''' </summary>
    Private AllLines As New List(Of XSectionValues)
    ''' <summary>
    ''' Column boundaries in page units: xcol(0) is the left margin and xcol(j+1) is the right edge
    ''' of column j, so these five entries leave room for at most four columns.
    ''' </summary>
    Private xcol(4) As Single

    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try
            Using pd As New PrintDocument
            pd.PrinterSettings.PrinterName = SelectedPrinter
            ' The handlers share module state, and BeginPrint runs before the first PrintPage, so
            ' both a preview and a real print start from the first row.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
            If DoPreview Then
                Using dialog As New PrintPreviewDialog
                dialog.Document = pd
                dialog.ShowDialog()
                End Using
            Else
                pd.Print()
            End If
            End Using
        Catch x As Exception
            MessageBox.Show(x.Message)
        End Try

    End Sub
    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal ev As PrintEventArgs)
        FirstPage = True ' This will determine if we do page headers, etc.
        ' Starting at 1 makes the first page's loop begin at AllLines(2), just after the two
        ' header lines.
        lastlineprinted = 1
    End Sub
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)

        Dim yPos As Single = ev.MarginBounds.Top
        Dim printpos As Single = yPos
        Dim lastline As Integer
        Dim i As Integer

        If FirstPage Then
            PrintMainTitle(printpos, ev)
            ' The table is built and measured only on the first page; later pages reuse AllLines
            ' and xcol.
            GetTableLines(AllLines)
            xcol(0) = ev.MarginBounds.Left
            GetColumnSpacing(xcol, AllLines, ev)
        End If

        ' The header is repeated on every page and is drawn before FirstPage is cleared, so
        ' PrintTableHeader can still tell the first page from later ones.
        PrintTableHeader(printpos, xcol, AllLines, ev)

        If FirstPage Then FirstPage = False
        i = 0
        lastline = 0
        lastline = AllLines.Count - 1
        ev.HasMorePages = False
        For i = lastlineprinted + 1 To lastline
            PrintDataPoint(printpos, xcol, AllLines(i), ev)
            ' The test comes after a row is drawn, so a page ends once the row just drawn has
            ' moved the cursor below the bottom margin. HasMorePages is set only when rows remain,
            ' and the next page resumes at i + 1.
            If printpos > ev.MarginBounds.Bottom Then
                If i < lastline Then
                    ev.HasMorePages = True
                    lastlineprinted = i
                    Exit For
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Draws one data row, with each cell right-aligned in its column. The row's bottom border and
    ''' vertical dividers are drawn here, and ypos is advanced by 1.4 text heights in total.
    ''' </summary>
    Sub PrintDataPoint(ByRef ypos As Single, ByRef XCol() As Single, ByVal TopLine As XSectionValues, ByVal ev As PrintPageEventArgs)

        Dim TextFont As New Font("Times New Roman", 10)
        Dim TextHeight As Single = 0
        Dim XName As Single = 0
        Dim parstring As String
        Dim p1, p2 As Point
        Dim x1, x2, y1 As Single
        Dim thiswidth As Single = 0
        Dim thispos As Single = 0
        Dim sf As New StringFormat
        Dim LineDash As Drawing2D.DashStyle

        Dim xPos As Single = ev.MarginBounds.Left
        Dim thisval As String = ""
        Dim A, B As Single

        TextHeight = 1 * ev.Graphics.MeasureString("F", TextFont).Height
        Dim p As New Pen(Color.Black, 1.0)
        x1 = ev.Graphics.MeasureString("FF", TextFont).Width

        Dim Y0 As Single = ypos

        ypos = CSng(ypos + 0.2 * TextHeight)


        ' Now the actual data.
        For i = 0 To TopLine.ALine.Count - 1
            thiswidth = ev.Graphics.MeasureString(TopLine.ALine(i).ToString, TextFont).Width
            ' This right-aligns the cell, leaving half the "FF" gap before the boundary; with
            ' XCol(1) = 174, a width of 40 and x1 = 14, the text starts at 174 - 40 - 7 = 127.
            thispos = XCol(i + 1) - thiswidth - x1 / 2
            parstring = TopLine.ALine(i).ToString.Trim
            ev.Graphics.DrawString(parstring, TextFont, Brushes.Black, thispos, ypos, sf)
        Next


        ' Only the bottom border is drawn, because the row above, or the header, supplies this
        ' row's top edge.
        ypos = CSng(ypos + 1.2 * TextHeight)
        p1.X = CInt(XCol(0))
        p1.Y = CInt(ypos)
        p2.X = CInt(XCol(XCol.GetUpperBound(0)))
        p2.Y = CInt(ypos)

        ev.Graphics.DrawLine(p, p1, p2)

        ' Vertical dividers run from the row's top, Y0, down to the new bottom at every boundary,
        ' including both outer edges.
        For i = 0 To XCol.GetUpperBound(0)
            p1.X = CInt(XCol(i))
            p1.Y = CInt(Y0)
            p2.X = CInt(XCol(i))
            p2.Y = CInt(ypos)
            ev.Graphics.DrawLine(p, p1, p2)
        Next

        TextFont.Dispose()
        p.Dispose()
        sf.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the boxed two-line header from AllLines(0) and AllLines(1), using the same
    ''' right-aligned layout as PrintDataPoint, and leaves ypos at the header's bottom line.
    ''' </summary>
    Sub PrintTableHeader(ByRef ypos As Single, ByRef XCol() As Single, ByVal TopLine As List(Of XSectionValues), ByVal ev As PrintPageEventArgs)

        Dim TextFont As New Font("Times New Roman", 10)
        Dim TextHeight As Single = 0
        Dim XName As Single = 0
        Dim parstring As String
        Dim p1, p2 As Point
        Dim x1, x2, y1 As Single
        Dim thiswidth As Single = 0
        Dim thispos As Single = 0
        Dim sf As New StringFormat
        Dim LineDash As Drawing2D.DashStyle

        Dim xPos As Single = ev.MarginBounds.Left
        Dim thisval As String = ""
        Dim A, B As Single

        TextHeight = 1 * ev.Graphics.MeasureString("F", TextFont).Height

        x1 = ev.Graphics.MeasureString("FF", TextFont).Width
        ' On pages after the first, this leaves one text height of space above the header; on the
        ' first page the title has already left a gap.
        If Not FirstPage Then
            ypos = ypos + TextHeight
        End If
        Dim p As New Pen(Color.Black, 1.0)
        p1.X = CInt(XCol(0))
        p1.Y = CInt(ypos)
        p2.X = CInt(XCol(XCol.GetUpperBound(0)))
        p2.Y = CInt(ypos)

        ev.Graphics.DrawLine(p, p1, p2)
        Dim Y0 As Single = ypos

        ypos = CSng(ypos + 0.2 * TextHeight)
        Dim headerLine As New XSectionValues
        Dim j As Integer
        For j = 0 To 1
            headerLine = AllLines(j)
            For i = 0 To headerLine.ALine.Count - 1
                thiswidth = ev.Graphics.MeasureString(headerLine.ALine(i).ToString, TextFont).Width
                thispos = XCol(i + 1) - thiswidth - x1 / 2
                parstring = headerLine.ALine(i).ToString.Trim
                ev.Graphics.DrawString(parstring, TextFont, Brushes.Black, thispos, ypos, sf)
            Next
            ypos = CSng(ypos + 1.2 * TextHeight)
        Next

        p1.X = CInt(XCol(0))
        p1.Y = CInt(ypos)
        p2.X = CInt(XCol(XCol.GetUpperBound(0)))
        p2.Y = CInt(ypos)

        ev.Graphics.DrawLine(p, p1, p2)

        For i = 0 To XCol.GetUpperBound(0)
            p1.X = CInt(XCol(i))
            p1.Y = CInt(Y0)
            p2.X = CInt(XCol(i))
            p2.Y = CInt(ypos)
            ev.Graphics.DrawLine(p, p1, p2)
        Next

        TextFont.Dispose()
        p.Dispose()
        sf.Dispose()

    End Sub
    ''' <summary>
    ''' The title uses an 11-point bold font and the site line uses 10-point, and each step advances
    ''' ypos by the height of its own font.
    ''' </summary>
    Sub PrintMainTitle(ByRef ypos As Single, ByVal ev As PrintPageEventArgs)

        ' Print the main title and the site identification, then return the new Y position.
        Dim xPos As Single = ev.MarginBounds.Left
        Dim parstring As String
        Dim TextFont As New Font("Times New Roman", 12)
        Dim TextHeight As Single = 0
        Dim thiswidth As Single


        Dim sf As New StringFormat


        Dim x1 As Single = 0
        Dim thisstring As String = ""

        Dim thisfont As Font
        thisfont = New Font("Times New Roman", 11, FontStyle.Bold)
        TextHeight = 1 * ev.Graphics.MeasureString("F", thisfont).Height

        parstring = "VALLEY STAGE CALCULATIONS"
        ev.Graphics.DrawString(parstring, thisfont, Brushes.Black, xPos, ypos, sf)
        ypos = ypos + TextHeight


        TextFont = New Font("Times New Roman", 10)
        TextHeight = 1 * ev.Graphics.MeasureString("F", TextFont).Height

        parstring = SiteIDString()
        ev.Graphics.DrawString(parstring, TextFont, Brushes.Black, xPos, ypos, sf)
        ' Advancing two text heights leaves a blank line between the site line and the table.
        ypos = CSng(ypos + 2.0 * TextHeight)

    End Sub

    ''' <summary>
    ''' Because the parameter is ByRef, the new list replaces the caller's list; when called from
    ''' pd_PrintPage, that is the module's AllLines.
    ''' </summary>
    Sub GetTableLines(ByRef AllLines As List(Of XSectionValues))

        ' This one is simple enough.

        AllLines = New List(Of XSectionValues)

        Dim j As Integer
        Dim cells() As String
        Dim thisval As String = ""
        Dim a As New XSectionValues
        For j = 0 To ValleyStageCalcsDataTable.Columns.Count - 1
            thisval = ValleyStageCalcsDataTable.Columns(j).Caption

            cells = thisval.Split(vbCr)
            a.ALine.Add(cells(0).Trim)
        Next
        AllLines.Add(a)

        a = New XSectionValues
        For j = 0 To ValleyStageCalcsDataTable.Columns.Count - 1
            thisval = ValleyStageCalcsDataTable.Columns(j).Caption

            cells = thisval.Split(vbCr)
            a.ALine.Add(cells(1).Trim)
        Next

        AllLines.Add(a)
        Dim isgoodline As Boolean
        isgoodline = False
        Dim anobj As Object
        Dim ditem As DataRow
        For Each ditem In ValleyStageCalcsDataTable.Rows
            isgoodline = False
            a = New XSectionValues
            For Each anobj In ditem.ItemArray
                ' A DBNull cell becomes an empty string, so it counts as blank in the test below.
                If IsDBNull(anobj) Then
                    thisval = ""
                Else
                    thisval = anobj.ToString.Trim & ""
                End If

                a.ALine.Add(thisval)
                If thisval <> "" Then isgoodline = True
            Next
            ' A row is dropped when every one of its cells is empty.
            If isgoodline Then
                AllLines.Add(a)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sets each column's right boundary from the widest text in that column across the header
    ''' lines and the data rows, plus a gap the width of "FF".
    ''' </summary>
    Sub GetColumnSpacing(ByRef XCol() As Single, ByRef AllLines As List(Of XSectionValues), ByVal ev As PrintPageEventArgs)

        ' This will make sure that all of the columns are as wide as they need to be,
        ' with the option of adding a little extra.

        Dim MinColSpace As Single = 0
        Dim CurWidth As Single = 0

        Dim nRowTops As Integer
        Dim nCols As Integer
        Dim i, j As Integer
        Dim TableFont As Font
        Dim MyThing As Single

        nRowTops = AllLines.Count - 1
        nCols = AllLines.Item(0).ALine.Count - 1
        i = 0 : j = 0
        TableFont = New Font("Times New Roman", 10)
        MinColSpace = ev.Graphics.MeasureString("FF", TableFont).Width

        For j = 0 To nCols
            CurWidth = 0
            For i = 0 To nRowTops
                MyThing = ev.Graphics.MeasureString(AllLines(i).ALine.Item(j), TableFont).Width
                If MyThing > CurWidth Then
                    CurWidth = MyThing
                End If
            Next
            ' For example, with XCol(0) = 100, a widest cell of 60 and "FF" measuring 14, XCol(1)
            ' becomes 174, and the next column starts from there.
            XCol(j + 1) = XCol(j) + CurWidth + MinColSpace

        Next

    End Sub
End Module
