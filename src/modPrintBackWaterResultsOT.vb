' Prints or previews the backwater results table for the overtopping case, one row per non-blank
' row of modBackwaterOT.BackwaterCalcsDT, under a title and a site line. SendToPrinter wires a
' PrintDocument to BeginPrint and PrintPage handlers that share the module fields. On the first
' page the PrintPage handler draws the title, builds AllLines from the DataTable and computes the
' column boundaries in xcol, and every page then prints rows from lastlineprinted + 1 until the
' page is full. BeginPrint clears that state, so a document printed again (for example from the
' preview) restarts at row 0.
Imports System.Drawing.Printing
Imports System.Data
Imports System.Drawing

Module modPrintBackWaterResultsOT


    ''' <summary>
    ''' Gates the one-time title drawing and the table and column setup to the first page of a run.
    ''' </summary>
    Private FirstPage As Boolean
    ''' <summary>
    ''' Holds the x positions of the column boundaries; entry 0 is the left margin, so the array is
    ''' one longer than the column count.
    ''' </summary>
    Private xcol() As Single
    ''' <summary>
    ''' Holds the last AllLines index printed on a completed page, or -1 before any page has been
    ''' printed.
    ''' </summary>
    Private lastlineprinted As Integer
    Private AllLines As New List(Of XSectionValues)

    Public Sub SendToPrinter(ByVal DoPreview As Boolean)

        FirstPage = True
        lastlineprinted = -1

        Try
            Dim pd As New PrintDocument
            pd.PrinterSettings.PrinterName = SelectedPrinter
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
            AddHandler pd.PrintPage, AddressOf pd_PrintPage


            If DoPreview Then
                Dim pDlg As New PrintPreviewDialog
                pDlg.Document = pd
                pDlg.ShowDialog()
                pDlg.Dispose()
            Else
                pd.Print()
            End If
            pd.Dispose()


        Catch ex As Exception
            ' Exceptions that reach here are reported in a message box and go no further.
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal ev As PrintEventArgs)
        ' each print run starts again at the first page
        FirstPage = True
        lastlineprinted = -1
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)

        Dim topmarg As Single = ev.MarginBounds.Top
        ' Every page begins its layout halfway down the top margin.
        topmarg = topmarg * 0.5
        Dim ypos As Single = topmarg ' location on page

        If FirstPage Then
            PrintMainTitle(ypos, ev)
            ' Rebuilds the module's AllLines from the current DataTable contents at the start of
            ' each run.
            GetTableLines(AllLines)
            ' Depends on AllLines having just been filled, because each column's width is the
            ' widest text in that column.
            GetColumnSpacing(xcol, AllLines, ev)
        End If

        If FirstPage Then FirstPage = False ' after first call for page 1 this is now false

        Dim i As Integer
        Dim j As Integer = 0
        i = 0
        j = AllLines.Count - 1

        ev.HasMorePages = False


        ' Draws the top rule at the current ypos without advancing it, so each page's table starts
        ' boxed.
        PrintTopLineOfTable(ypos, xcol, ev)

        For i = lastlineprinted + 1 To j
            PrintDataPoint(ypos, xcol, AllLines(i), ev)
            ' The row that passes the bottom margin is kept on this page, and a new page is
            ' requested only if rows remain. Example: with 12 rows, if row 11 (the last) overruns,
            ' i = j and no further page is printed.
            If ypos > ev.MarginBounds.Bottom AndAlso i < j Then
                ev.HasMorePages = True
                lastlineprinted = i
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Draws a rule across the full table width at ypos, from the first to the last column
    ''' boundary.
    ''' </summary>
    Sub PrintTopLineOfTable(ByRef ypos As Single, ByRef XCol() As Single, ByVal ev As PrintPageEventArgs)

        Dim dBlackPen As New Pen(Color.Black, 1)
        Dim dl As Point
        dl.X = XCol(0)
        dl.Y = ypos
        Dim dr As New Point
        dr.X = XCol(XCol.GetUpperBound(0))
        dr.Y = ypos
        ev.Graphics.DrawLine(dBlackPen, dl, dr)


    End Sub

    ''' <summary>
    ''' Lays out one boxed table row and advances ypos by 1.2 line heights; pd_PrintPage then uses
    ''' that value for its page-break check.
    ''' </summary>
    Public Sub PrintDataPoint(ByRef ypos As Single, ByRef XCol() As Single, ByVal TopLine As XSectionValues, ByVal ev As PrintPageEventArgs)

        Dim leftmarg As Single = ev.MarginBounds.Left
        Dim pf As Font = New Font("Times New Roman", 10)
        Dim linespace, xpos, ystart As Single
        linespace = 0.0
        xpos = 0.0

        Dim coordFrom As Point
        Dim coordTo As Point
        Dim DataString As String
        Dim sf As StringFormat
        Dim BlockWidth As Single = 0.0
        DataString = ""
        sf = New StringFormat
        linespace = 1.0 * ev.Graphics.MeasureString("F", pf).Height
        Dim dBlackPen As New Pen(Color.Black, 1)

        BlockWidth = ev.Graphics.MeasureString("FF", pf).Width

        ystart = ypos

        ' Text starts 0.1 line below the rule above it.
        ypos = ypos + 0.1 * linespace


        Dim iWidth As Single

        Dim datapointXpos As Single = 0.0

        For i As Integer = 0 To TopLine.ALine.Count - 1


            iWidth = ev.Graphics.MeasureString(TopLine.ALine(i).ToString, pf).Width

            ' Right-aligns the text, with half a padding block between the text and the column's
            ' right edge. Example: XCol(2) = 228, a width of 50 and BlockWidth 14 give x = 228 -
            ' 50 - 7 = 171.
            datapointXpos = XCol(i + 1) - iWidth - BlockWidth / 2


            DataString = TopLine.ALine.Item(i).ToString.Trim


            ev.Graphics.DrawString(DataString, pf, Brushes.Black, datapointXpos, ypos, sf)

        Next

        ' Moves ypos to the bottom of this row, where the row's underline is drawn.
        ypos = ypos + 1.1 * linespace

        coordFrom.X = XCol(0)
        coordFrom.Y = ypos
        coordTo.X = XCol(XCol.GetUpperBound(0))
        coordTo.Y = ypos
        ev.Graphics.DrawLine(dBlackPen, coordFrom, coordTo)

        ' Draws a vertical line at every boundary, including both outer edges, from this row's top
        ' to its bottom.
        For i As Integer = 0 To XCol.GetUpperBound(0)
            coordFrom.X = XCol(i)
            coordFrom.Y = ystart
            coordTo.X = XCol(i)
            coordTo.Y = ypos
            ev.Graphics.DrawLine(dBlackPen, coordFrom, coordTo)

        Next

        pf.Dispose()
        sf.Dispose()
        dBlackPen.Dispose()


    End Sub

    ''' <summary>
    ''' Draws the bold report title and then the site identification line, leaving ypos just below
    ''' them for the table.
    ''' </summary>
    Sub PrintMainTitle(ByRef ypos As Single, ByVal ev As PrintPageEventArgs)

        Dim leftmarg As Single = ev.MarginBounds.Left
        Dim pf As Font = New Font("Times New Roman", 12)
        Dim linespace, xpos As Single
        linespace = 0.0
        xpos = 0.0
        Dim font1 As Font
        Dim Datastring As String
        Dim sf As StringFormat
        Dim BlockWidth As Single = 0.0
        Datastring = ""
        sf = New StringFormat

        ' print the report and subtitle
        font1 = New Font("Times New Roman", 11, FontStyle.Bold)
        linespace = 1.0 * ev.Graphics.MeasureString("F", font1).Height
        Datastring = "ZALLEREL BRIDGE BACKWATER RESULTS (With Overtopping)"
        ev.Graphics.DrawString(Datastring, font1, Brushes.Black, leftmarg, ypos, sf)
        ypos = ypos + linespace

        pf = New Font("Times New Roman", 10)
        linespace = 1.0 * ev.Graphics.MeasureString("F", pf).Height
        Datastring = modSiteIdentification.SiteIDString()
        ev.Graphics.DrawString(Datastring, pf, Brushes.Black, leftmarg, ypos, sf)
        ' Adds 0.1 line of extra space between the site line and the table.
        ypos = 1.1 * linespace + ypos

    End Sub


    ''' <summary>
    ''' The parameter hides the module field of the same name; the caller passes that field ByRef,
    ''' so the field receives the new list.
    ''' </summary>
    Sub GetTableLines(ByRef AllLines As List(Of XSectionValues))

        AllLines = New List(Of XSectionValues)


        Dim lineAddedToPrint As Boolean
        Dim Summary As String = ""
        Dim Line As New XSectionValues


        lineAddedToPrint = False


        For Each dr As DataRow In modBackwaterOT.BackwaterCalcsDT.Rows


            lineAddedToPrint = False

            Line = New XSectionValues


            ' Stores each cell as a trimmed string in DataTable column order.
            For Each s As String In dr.ItemArray

                Line.ALine.Add(s.Trim + "")
                If s.Trim <> "" Then lineAddedToPrint = True

            Next


            ' Only rows with at least one non-blank cell are kept for printing and for measuring
            ' column widths.
            If lineAddedToPrint Then
                AllLines.Add(Line)

            End If


        Next

    End Sub

    ' line printing
    Sub GetColumnSpacing(ByRef XCol() As Single, ByRef AllLines As List(Of XSectionValues), ByVal ev As PrintPageEventArgs)

        Dim BlockWidth As Single
        Dim i As Integer
        Dim j As Integer


        Dim pf As Font
        Dim stringwidth, maxwidth As Single
        Dim iMaxRow As Integer = AllLines.Count - 1
        ' Takes the column count from the first kept row, so AllLines must not be empty.
        Dim iMaxCol As Integer = AllLines(0).ALine.Count - 1

        ' Sizes the array to the column count plus one boundary for the left margin.
        ReDim XCol(iMaxCol + 1)
        XCol(0) = ev.MarginBounds.Left

        i = 0 ' Lines
        j = 0 ' Col

        pf = New Font("Times New Roman", 10)
        ' The width of "FF" is used as per-column padding here and, halved, as the right inset in
        ' PrintDataPoint.
        BlockWidth = ev.Graphics.MeasureString("FF", pf).Width

        For j = 0 To iMaxCol
            '-- loop through each row in this column and get the maximum width
            maxwidth = 0
            ' Example: if column 0's widest cell is 40 wide with BlockWidth 14 and a left margin
            ' of 100, then XCol(1) = 154.
            For i = 0 To iMaxRow
                stringwidth = ev.Graphics.MeasureString(AllLines(i).ALine(j), pf).Width
                If stringwidth > maxwidth Then
                    maxwidth = stringwidth
                End If
            Next i
            ' -- now set the width of the column to be the maximum
            ' width that any row uses in that column
            XCol(j + 1) = XCol(j) + maxwidth + BlockWidth
        Next j

    End Sub

End Module
