' Prints the right overbank road grade profile as a station and elevation table, either to the
' selected printer or through a preview dialog. On the first page the page handler draws the title
' block from the site identification form, builds the row list from the right road grade profile
' table and measures the column positions. Every page then redraws the header row and prints as
' many data rows as fit. The module fields carry the rows, the column positions, the first-page
' flag and the last printed row index between PrintPage calls, and BeginPrint resets them so each
' print run starts from the top.
Imports System.Drawing.Printing
Imports System.Math
Module modPrintRoadGradeProfileRight
    ''' <summary>
    ''' Row 0 holds the column headings and the later entries hold data rows; it is rebuilt on each
    ''' first page.
    ''' </summary>
    Private AllLines As New List(Of XSectionValues)
    Private FirstPage As Boolean
    ''' <summary>
    ''' Column edge positions: one left edge per column plus a final right edge, filled by
    ''' GetColumnSpacing.
    ''' </summary>
    Private xcol() As Single
    ''' <summary>
    ''' Index into AllLines of the last row already printed, so the next page resumes at the
    ''' following row.
    ''' </summary>
    Private lastlineprinted As Integer
    ''' <summary>
    ''' The handlers are attached before showing or printing, so BeginPrint always resets the paging
    ''' state before the first PrintPage.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try
            Dim pd As New PrintDocument
            pd.PrinterSettings.PrinterName = modPrinters.SelectedPrinter
            pd.DefaultPageSettings.Landscape = False
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
            If DoPreview Then
                Dim pdprev As New PrintPreviewDialog
                pdprev.Document = pd
                pdprev.ShowDialog()
                pdprev.Dispose()
            Else
                pd.Print()
            End If
            pd.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Runs at the start of each print run, including preview, so the first-page work is redone and
    ''' paging restarts.
    ''' </summary>
    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal ev As PrintEventArgs)
        FirstPage = True
        lastlineprinted = -1
    End Sub
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
        Dim lncnt As Integer
        Dim lncntend As Integer = 0
        lncnt = 0
        Dim ypos As Single = ev.MarginBounds.Top
        ' Starts drawing at three quarters of the top margin, so a 100 unit margin gives 75.
        ypos = ypos * 0.75
        Dim ytitlepos As Single = ypos
        If FirstPage Then
            lastlineprinted = -1
            PrintMainTitle(ytitlepos, ev)
            GetRoadGradeProfileRightTableLines(AllLines)
            GetColumnSpacing(xcol, AllLines, ev)
            ' Zero marks the heading row as done, so data printing begins at row 1.
            lastlineprinted = 0
        End If
        ' The heading is redrawn on every page; FirstPage is still True here on page one, which
        ' PrintTableHeader uses to skip its extra top gap.
        PrintTableHeader(ytitlepos, xcol, AllLines(0), ev)
        If FirstPage Then
            FirstPage = False
        End If
        lncntend = AllLines.Count - 1
        ev.HasMorePages = False
        ' The bottom check comes after a row is drawn, so the row that crosses the bottom margin
        ' is still printed on this page and recorded as lastlineprinted; a page break is requested
        ' only if rows remain after it.
        For lncnt = lastlineprinted + 1 To lncntend
            PrintDataPoint(ytitlepos, xcol, AllLines(lncnt), ev)
            If ytitlepos > ev.MarginBounds.Bottom Then
                If lncnt < lncntend Then
                    ev.HasMorePages = True
                    lastlineprinted = lncnt
                    Exit For
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Advances ypos through the title, the wrapped project details and the flow skew line, so the
    ''' table starts below them.
    ''' </summary>
    Public Sub PrintMainTitle(ByRef ypos As Single, ByVal ev As PrintPageEventArgs)
        Dim LMargin As Single
        Dim lnspacing As Single = 0
        Dim lnspacing2 As Single = 0
        Dim indent As Single = 0
        Dim titlehite As Single
        Dim PrtString As String
        Dim PrtRect As RectangleF
        Dim rect As Rectangle
        LMargin = ev.MarginBounds.Left
        Dim PageNumFont As Font = New Font("Times New Roman", 12)

        Dim DataFont As Font
        Dim totwidth As Single = 0
        Dim DistbetlogosY As Single = 0
        Dim TotalFootWidth As Single
        Dim NewX As Single = 0
        Dim Stringformatr As StringFormat = New StringFormat()
        totwidth = 0
        lnspacing = 0
        lnspacing2 = 0
        Dim headerfont As New Font("Times New Roman", 11, FontStyle.Bold)
        lnspacing = 1.0! * ev.Graphics.MeasureString("F", headerfont).Height
        PrtString = "RIGHT OVERBANK ROAD GRADE PROFILE"
        ev.Graphics.DrawString(PrtString, headerfont, Brushes.Black, LMargin, ypos, Stringformatr)
        ypos = ypos + lnspacing
        Dim headerfont2 As Font
        headerfont2 = New Font("Times New Roman", 10)
        Dim totstr(6) As String
        totstr(0) = frmSiteIdentification1.txtProjectTitle.Text.Trim
        totstr(1) = "   Date: " & frmSiteIdentification1.DateTimePicker1.Value.Date
        totstr(2) = "   County: " & frmSiteIdentification1.cmboCounty.Text.Trim.ToUpper
        totstr(3) = "   Design No.: " & frmSiteIdentification1.txtDesignNumber.Text.Trim
        totstr(4) = "   Project: " & frmSiteIdentification1.txtProjectNumber.Text.Trim
        totstr(5) = "   By: " & frmSiteIdentification1.txtDesignedBy.Text.Trim
        totstr(6) = "   Over: " & frmSiteIdentification1.txtOver.Text.Trim
        totwidth = LMargin
        rect = ev.MarginBounds
        TotalFootWidth = rect.Right
        Dim substringsize As Single = 0
        Dim work As Single
        Dim sizetotal As Single
        Dim subdwidth As Single = 0
        Dim lncnt As Integer
        lncnt = 0
        ' Lays the seven detail strings left to right and wraps to a new line when one would pass
        ' the right margin. The counter only advances after a string is drawn, so a wrapped string
        ' is retried on the next line. The totwidth > LMargin test makes a string that is too wide
        ' even for a fresh line be drawn anyway instead of looping forever.
        Do While lncnt <= 6
            work = ev.Graphics.MeasureString(totstr(lncnt), headerfont2).Width
            sizetotal = totwidth + work
            If sizetotal > TotalFootWidth And totwidth > LMargin Then
                ypos = ypos + lnspacing
                totwidth = LMargin
            Else
                ev.Graphics.DrawString(totstr(lncnt), headerfont2, Brushes.Black, totwidth, ypos, Stringformatr)
                totwidth = totwidth + work
                lncnt = lncnt + 1
            End If
        Loop
        ypos = ypos + (1.3 * lnspacing)
        PrtString = "FLOW SKEW (degrees): " & frmOverFlowProfile1.txtFlowSkewR.Text.Trim
        ev.Graphics.DrawString(PrtString, headerfont2, Brushes.Black, LMargin, ypos, Stringformatr)
        ypos = ypos + (1.2 * lnspacing)
    End Sub
    ''' <summary>
    ''' ByRef lets the new list replace the caller's list. Each table row becomes a line of trimmed
    ''' cell strings.
    ''' </summary>
    Public Sub GetRoadGradeProfileRightTableLines(ByRef AllLines As List(Of XSectionValues))
        AllLines = New List(Of XSectionValues)
        Dim IsRowEmpty As Boolean
        Dim ALine As New XSectionValues
        Dim Strval As String
        ALine.ALine.Add("Station (ft)")
        ALine.ALine.Add("Elevation (ft)")
        AllLines.Add(ALine)
        IsRowEmpty = False
        Dim currentrow As DataRow
        For Each currentrow In modOverFlowProfile.RightRoadGradeProfileDT.Rows
            IsRowEmpty = False
            ALine = New XSectionValues
            For Each Value As Object In currentrow.ItemArray
                Strval = CStr(Value)
                ALine.ALine.Add(Strval.Trim & "")
                ' The flag is set when any cell is non-blank after trimming, so rows with only
                ' blank cells are left out of the list.
                If Strval.Trim <> "" Then
                    IsRowEmpty = True
                End If
            Next
            If IsRowEmpty Then
                AllLines.Add(ALine)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Sizes each column to its widest string, heading included, plus a gap two "F" characters
    ''' wide. For example, with the left margin at 100, widest strings of 80 and 90 and a gap of 15,
    ''' XCol becomes 100, 195, 300.
    ''' </summary>
    Public Sub GetColumnSpacing(ByRef XCol() As Single, ByRef AllLines As List(Of XSectionValues), ev As PrintPageEventArgs)
        '****FIND X COL SPACING
        Dim pos As Single
        Dim maxwidth As Single
        Dim lncnt As Integer
        Dim colcnt As Integer
        Dim width As Single
        Dim numCols As Integer
        Dim numrows As Integer
        numrows = AllLines.Count - 1
        ' The heading row sets the column count, so every data row must have at least as many
        ' cells.
        numCols = AllLines(0).ALine.Count - 1
        ' One extra slot holds the right edge of the last column.
        ReDim XCol(numCols + 1)
        XCol(0) = ev.MarginBounds.Left 'initial position at left margin
        lncnt = 0
        colcnt = 0
        Dim hdfont As New Font("Times New Roman", 10)

        Dim ColSpacing As Single = ev.Graphics.MeasureString("FF", hdfont).Width
        For colcnt = 0 To numCols Step 1  'address each column
            maxwidth = 0
            For lncnt = 0 To numrows Step 1 'go thru each element and find longest string
                width = ev.Graphics.MeasureString(AllLines(lncnt).ALine(colcnt), hdfont).Width
                If width > maxwidth Then
                    maxwidth = width
                End If
            Next
            XCol(colcnt + 1) = XCol(colcnt) + maxwidth + ColSpacing 'a little space between columns
        Next
    End Sub
    ''' <summary>
    ''' Draws the heading row between two horizontal rules and closes each column with vertical
    ''' lines from the top rule to the bottom rule, advancing ypos past the row.
    ''' </summary>
    Public Sub PrintTableHeader(ByRef ypos As Single, ByRef XCol() As Single, TopLine As XSectionValues, ev As PrintPageEventArgs)
        Dim sngLMargin As Single = ev.MarginBounds.Left
        Dim yposSav As Single

        Dim cnt As Integer
        Dim Cell As String
        Dim hdfont As New Font("Times New Roman", 10)
        Dim lnspacing As Single = 0
        Dim hite As Single = 0
        Dim curPoint, nextPoint As Point
        Dim strformat As StringFormat
        Dim strg As String
        Dim width As Single
        Dim sing As Single = 0
        Dim WidthNeeded As Single
        Dim printpen1 As Pen

        strg = ""
        strformat = New StringFormat()
        lnspacing = 1 * ev.Graphics.MeasureString("F", hdfont).Height
        ' Later pages begin at the same start height as the title on page one, so a gap of one
        ' line is added there instead.
        If Not FirstPage Then
            ypos = ypos + lnspacing
        End If
        printpen1 = New Pen(Color.Black, 1)
        curPoint.X = XCol(0)
        curPoint.Y = ypos

        ' The last XCol entry is the table's right edge, so the rules span all columns.
        nextPoint.X = XCol(XCol.GetUpperBound(0))
        nextPoint.Y = ypos

        ev.Graphics.DrawLine(printpen1, curPoint, nextPoint)
        yposSav = ypos
        ypos = ypos + 0.2 * lnspacing
        For cnt = 0 To TopLine.ALine.Count - 1
            WidthNeeded = ev.Graphics.MeasureString(TopLine.ALine(cnt).ToString, hdfont).Width   'width of string
            ' Centres each heading in its column. With edges at 100 and 195 and a 60 wide string,
            ' the string starts at 147.5 minus 30, giving 117.5.
            width = (XCol(cnt) + XCol(cnt + 1)) / 2 - WidthNeeded / 2
            Cell = TopLine.ALine(cnt).ToString.Trim
            ev.Graphics.DrawString(Cell, hdfont, Brushes.Black, width, ypos, strformat)
        Next
        ypos = ypos + 1.2 * lnspacing
        curPoint.X = XCol(0)
        curPoint.Y = ypos

        nextPoint.X = XCol(XCol.GetUpperBound(0))
        nextPoint.Y = ypos
        ev.Graphics.DrawLine(printpen1, curPoint, nextPoint)
        'draw cols
        For cnt = 0 To XCol.GetUpperBound(0)
            curPoint.X = XCol(cnt)
            curPoint.Y = yposSav
            nextPoint.X = XCol(cnt)
            nextPoint.Y = ypos
            ev.Graphics.DrawLine(printpen1, curPoint, nextPoint)
        Next
    End Sub
    ''' <summary>
    ''' Draws one data row with a rule beneath it and vertical column lines, advancing ypos so the
    ''' caller can compare it with the bottom margin.
    ''' </summary>
    Public Sub PrintDataPoint(ByRef ypos As Single, ByRef XCol() As Single, TopLine As XSectionValues, ev As PrintPageEventArgs)
        Dim sngLMargin As Single = ev.MarginBounds.Left
        Dim cnt As Integer
        Dim Cell As String
        Dim hdfont As Font = New Font("Times New Roman", 10)
        Dim lnspacing As Single = 0
        Dim hite As Single = 0
        Dim curPoint, nextPoint As Point
        Dim strformat As StringFormat
        Dim strg As String
        Dim width As Single
        Dim sing As Single = 0
        Dim WidthNeeded As Single
        Dim printpen1 As Pen

        strg = ""
        strformat = New StringFormat()
        lnspacing = 1 * ev.Graphics.MeasureString("F", hdfont).Height
        printpen1 = New Pen(Color.Black, 1)

        Dim spacewidth As Single
        spacewidth = ev.Graphics.MeasureString("FF", hdfont).Width

        Dim yposSav As Single = ypos
        ypos = ypos + 0.1 * lnspacing
        For cnt = 0 To TopLine.ALine.Count - 1
            WidthNeeded = ev.Graphics.MeasureString(TopLine.ALine(cnt).ToString, hdfont).Width   'width of string
            ' Right-aligns each value half a gap inside the column's right edge. With the next
            ' edge at 195, a 40 wide value and a 15 wide gap, the value starts at 147.5.
            width = XCol(cnt + 1) - WidthNeeded - spacewidth / 2 'put rt edge of string at next col less one space
            Cell = TopLine.ALine(cnt).ToString.Trim
            ev.Graphics.DrawString(Cell, hdfont, Brushes.Black, width, ypos, strformat)
        Next
        ' Moving down by 1.1 lines and not 1.0 leaves room below the text for the rule, and the
        ' rows keep a fixed height.
        ypos = ypos + 1.1 * lnspacing
        curPoint.X = XCol(0)
        curPoint.Y = ypos

        nextPoint.X = XCol(XCol.GetUpperBound(0))
        nextPoint.Y = ypos
        ev.Graphics.DrawLine(printpen1, curPoint, nextPoint)
        'draw cols
        For cnt = 0 To XCol.GetUpperBound(0)
            curPoint.X = XCol(cnt)
            curPoint.Y = yposSav
            nextPoint.X = XCol(cnt)
            nextPoint.Y = ypos
            ev.Graphics.DrawLine(printpen1, curPoint, nextPoint)
        Next
        hdfont.Dispose()
        printpen1.Dispose()
    End Sub
End Module
