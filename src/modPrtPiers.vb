Option Strict Off
Option Explicit On
Module modPrtPiers
    ''' <summary>
    ''' Table rows for the current job: index 0 is the column-header row and each later index is one
    ''' pier, rebuilt on the first page of every job.
    ''' </summary>
    Private AllLines As New List(Of XSectionValues)
    Private FirstPage As Boolean
    ''' <summary>
    ''' Column boundary x positions: entry k is the left edge of column k and the last entry is the
    ''' table's right edge, so it holds one more entry than there are columns.
    ''' </summary>
    Private xcol() As Single
    ''' <summary>
    ''' Index in AllLines of the last row drawn; the next page resumes at the row after it.
    ''' </summary>
    Private lastlineprinted As Integer

    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try
            ' Using disposes the document once Print or the preview dialog returns.
            Using pd As New System.Drawing.Printing.PrintDocument
            pd.PrinterSettings.PrinterName = SelectedPrinter
            pd.DefaultPageSettings.Landscape = False
            ' BeginPrint is raised at the start of each print job, so the handler resets the
            ' paging state before that job's first PrintPage.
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
            ' Any exception raised while setting up or printing is shown in a message box instead
            ' of reaching the caller.
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub pd_BeginPrint(ByVal sender As System.Object,
                              ByVal ev As System.Drawing.Printing.PrintEventArgs)
        ' Marks the next PrintPage as the first so the title, row list and column spacing get
        ' built; -1 means no row has been drawn yet.
        FirstPage = True
        lastlineprinted = -1
    End Sub
    Private Sub pd_PrintPage(ByVal sender As System.Object,
                             ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim i As Integer
        Dim j As Integer = 0
        i = 0
        ' The table starts at three quarters of the top margin, e.g. a top margin of 100 gives a
        ' starting y of 75.
        Dim topmargin As Single = ev.MarginBounds.Top * 0.75
        Dim ypos As Single = topmargin

        ' First-page setup must come before PrintTableHeader, which needs xcol and AllLines(0);
        ' PrintMainTitle advances ypos so the table starts below the title block.
        If FirstPage Then
            lastlineprinted = -1
            PrintMainTitle(ypos, ev)
            GetPierTableLines(AllLines)
            GetColumnSpacing(xcol, AllLines, ev)
            ' Setting 0 makes the row loop start at index 1, skipping the header row that
            ' PrintTableHeader already draws.
            lastlineprinted = 0
        End If
        ' The header row is repeated at the top of every page; on later pages PrintTableHeader
        ' adds a one-line gap because FirstPage is cleared just after this call.
        PrintTableHeader(ypos, xcol, AllLines(0), ev)
        If FirstPage Then
            FirstPage = False
        End If

        Dim linmax As Integer
        j = 0
        linmax = AllLines.Count - 1
        ' Cleared first so the job ends unless the loop finds rows left over.
        ev.HasMorePages = False
        For i = lastlineprinted + 1 To linmax
            PrintDataPoint(ypos, xcol, AllLines(i), ev)
            ' The bottom check runs after a row is drawn, so the row that crosses
            ' MarginBounds.Bottom stays on this page and the next page starts at the following
            ' row. E.g. with rows 1 to 40 and row 25 crossing the bottom, lastlineprinted becomes
            ' 25 and the next page draws 26 to 40. If the crossing row is the last one, no further
            ' page is requested.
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
    ''' Draws one table row at ypos and moves ypos down past it, so successive calls stack rows.
    ''' Each cell is right-aligned in its column, half an "FF" width from the right boundary; e.g.
    ''' with XCol(2)=160, "FF" 12 wide and text 40 wide, cell 1 starts at x=160-40-6=114. A rule
    ''' goes under the row and a vertical line at every boundary. XCol needs one more entry than
    ''' TopLine has cells.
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
        ' twidth is the line height of the 10 point font and is the unit for all vertical spacing
        ' here.
        twidth = 1 * ev.Graphics.MeasureString("F", aFont).Height
        'Set up pen variables for cell line
        Dim blackPen As Pen = New Pen(Drawing.Color.Black, 1)

        'get sample text width
        Dim samplewidth As Single = ev.Graphics.MeasureString("FF", aFont).Width

        Dim ytop As Single = ypos
        ypos = CSng(ypos + 0.1 * twidth)
        For i = 0 To TopLine.ALine.Count - 1
            Dim rowwidth As Single = ev.Graphics.MeasureString(TopLine.ALine(i).ToString, aFont).Width
            Dim offset As Single = 0
            ' Width is measured on the untrimmed text while the trimmed text is what gets drawn.
            offset = XCol(i + 1) - rowwidth - samplewidth / 2
            atext = TopLine.ALine(i).ToString.Trim
            ev.Graphics.DrawString(atext, aFont, Brushes.Black, offset, ypos, astring)
        Next
        ' With the 0.1 gap above, each row advances ypos by 1.2 line heights.
        ypos = CSng(ypos + 1.1 * twidth)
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
        blackPen.Dispose()
        aFont.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the column-header row boxed by rules above and below and vertical lines at every
    ''' boundary, moving ypos below it. Captions are centred between their two boundaries; e.g. a
    ''' 50-wide caption between 100 and 180 starts at 140-25=115. The row is 1.4 line heights tall.
    ''' </summary>
    Public Sub PrintTableHeader(ByRef ypos As Single,
                        ByRef XCol() As Single,
                        ByVal TopLine As XSectionValues,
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
        ' FirstPage is still True during the first page's call, so only later pages get the
        ' one-line gap above the header.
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
        For i = 0 To TopLine.ALine.Count - 1
            Dim rowwidth As Single = ev.Graphics.MeasureString(TopLine.ALine(i).ToString, aFont).Width
            Dim offset As Single = 0
            offset = (XCol(i) + XCol(i + 1)) / 2 - rowwidth / 2
            atext = TopLine.ALine(i).ToString.Trim
            ev.Graphics.DrawString(atext, aFont, Brushes.Black, offset, ypos, astring)
        Next
        ypos = CSng(ypos + 1.2 * twidth)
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
        blackPen.Dispose()
        aFont.Dispose()

    End Sub

    ''' <summary>
    ''' Computes column boundaries from the widest text in each column across all rows, header
    ''' included. XCol starts at the left margin and each column is its widest cell plus the width
    ''' of "FF" as padding; e.g. widths 30, 45 and 20 in column 0 with padding 12 give
    ''' XCol(1)=left+57. The column count comes from row 0, so every row needs at least that many
    ''' cells.
    ''' </summary>
    Public Sub GetColumnSpacing(ByRef XCol() As Single,
                                ByRef AllLines As List(Of XSectionValues),
                                ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim i As Integer
        Dim j As Integer
        Dim aFont As New Font("Times New Roman", 10)
        Dim textwidth As Single
        Dim maxwidth As Single
        Dim aCol As Integer
        Dim aRow As Integer

        aRow = AllLines.Count - 1
        aCol = AllLines(0).ALine.Count - 1

        ' ReDim replaces the array, and because XCol is ByRef the caller's array is the one
        ' replaced.
        ReDim XCol(aCol + 1)
        XCol(0) = ev.MarginBounds.Left
        i = 0
        j = 0
        Dim samplewidth As Single = ev.Graphics.MeasureString("FF", aFont).Width

        For j = 0 To aCol
            maxwidth = 0
            For i = 0 To aRow
                textwidth = ev.Graphics.MeasureString(AllLines(i).ALine(j), aFont).Width
                If textwidth > maxwidth Then
                    maxwidth = textwidth
                End If
            Next
            XCol(j + 1) = XCol(j) + maxwidth + samplewidth
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds AllLines as a header row of six captions followed by one row per active pier in the
    ''' order given by Piers.SortedIndex, numbering piers from 1 in that order. AllLines is ByRef,
    ''' so the new list replaces the caller's variable; with no active piers only the header row
    ''' results.
    ''' </summary>
    Public Sub GetPierTableLines(ByRef AllLines As List(Of XSectionValues))
        Dim i As Integer
        Dim Piernum As Integer
        Dim cnt As Integer
        Dim pp As String = ""
        Dim aLine As Integer
        Dim PierLine As XSectionValues


        AllLines = New List(Of XSectionValues)

        'get header
        PierLine = New XSectionValues
        PierLine.ALine.Add("Pier #")
        PierLine.ALine.Add("Station (ft)")
        PierLine.ALine.Add("Top Elevation (ft)")
        PierLine.ALine.Add("Pier Type")
        PierLine.ALine.Add("Width (ft)")
        PierLine.ALine.Add("Length (ft)")
        AllLines.Add(PierLine)

        'get lines
        cnt = Piers.NumActivePiers()

        For Piernum = 1 To cnt
            'do top line
            aLine = Piers.SortedIndex(Piernum)
            PierLine = New XSectionValues
            PierLine.ALine.Add(CStr(Piernum)) 'pier #
            PierLine.ALine.Add(CStr(Piers.PierStation(aLine))) 'station
            PierLine.ALine.Add(CStr(Piers.PierTOP(aLine))) 'top elevation
            PierLine.ALine.Add(modIBCPiers.GetPierName(Piers.PierType(aLine))) 'pier type
            PierLine.ALine.Add(Piers.PierWidth(aLine))
            PierLine.ALine.Add(Piers.PierLength(aLine))

            'piers only can have one section
            AllLines.Add(PierLine)
        Next

    End Sub
    ''' <summary>
    ''' Draws the title block and leaves ypos below it: a bold heading, the site identification
    ''' fields flowed across the page, then the angle of attack line.
    ''' </summary>
    Public Sub PrintMainTitle(ByRef ypos As Single, ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim i As Integer
        Dim s As String
        Dim leftst As Single
        Dim tw As Single
        Dim lfont As Font
        Dim aFont As Font
        Dim aStringformat As New System.Drawing.StringFormat
        Dim xcrd() As String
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
        ' Line spacing for the whole block comes from the 11 point bold font, including the 10
        ' point lines below.
        rowheight = 1 * ev.Graphics.MeasureString("F", lfont).Height
        s = "PIERS"
        ev.Graphics.DrawString(s, lfont, Brushes.Black, leftst, ypos, aStringformat)
        ypos = ypos + rowheight

        aFont = New Font("Times New Roman", 10)
        ReDim xcrd(6)
        xcrd(0) = frmSiteIdentification1.txtProjectTitle.Text.Trim
        xcrd(1) = "   Date: " & CStr(frmSiteIdentification1.DateTimePicker1.Value.Date)
        xcrd(2) = "   County: " & frmSiteIdentification1.cmboCounty.Text.Trim.ToUpper
        xcrd(3) = "   Design No.: " & frmSiteIdentification1.txtDesignNumber.Text.Trim
        xcrd(4) = "   Project: " & frmSiteIdentification1.txtProjectNumber.Text.Trim
        xcrd(5) = "   By: " & frmSiteIdentification1.txtDesignedBy.Text.Trim
        xcrd(6) = "   Over: " & frmSiteIdentification1.txtOver.Text.Trim

        Dim maxx As Single
        Dim rightst As Single
        rightst = leftst
        With ev.MarginBounds
            maxx = .Right
        End With
        i = 0
        ' Places the seven pieces left to right; a piece that would pass the right margin starts a
        ' new line instead and is retried there. The rightst > leftst test makes a piece at the
        ' start of a line always draw even if wider than the page, so the loop cannot repeat
        ' forever. i only advances after a draw, ending after piece 6.
        Do
            tw = ev.Graphics.MeasureString(xcrd(i), aFont).Width

            'figure out if we do anyting with this row
            If (rightst + tw) > maxx And rightst > leftst Then
                ypos = ypos + rowheight
                rightst = leftst
            Else
                ev.Graphics.DrawString(xcrd(i), aFont, Brushes.Black, rightst, ypos, aStringformat)
                rightst = rightst + tw
                i = i + 1
                If i > 6 Then
                    Exit Do
                End If
            End If
        Loop
        ' Moves past the last line of site fields plus a 0.2 row gap.
        ypos = CSng(ypos + 1.2 * rowheight)

        s = "Angle of Attack (degrees): " & frmBridgePiers1.cmboAngleOfAttack.Text.Trim
        ev.Graphics.DrawString(s, aFont, Brushes.Black, leftst, ypos, aStringformat)

        ' Moves past the angle of attack line plus a 0.3 row gap so the table header starts
        ' beneath it.
        ypos = CSng(ypos + 1.3 * rowheight)

    End Sub

End Module
