' Prints a scour report for the no-overtopping case to the chosen printer or to a print preview.
' The first page gets a title block, the site identification fields from the form, and a
' general-info table. Up to three further tables follow in a fixed order: summary, details,
' coefficients. Each table is built from a DataTable into a list of string rows, its columns are
' sized from the widest cells, and rows are drawn until the bottom margin. Module-level fields
' keep the current table and the next row to print between PrintPage calls, so a table split
' across pages resumes where it stopped.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Data
Imports System.Drawing
Imports System.Drawing.Printing

Module modPrintScourResultsNoOT

    ''' <summary>
    ''' The caller sets the three Print* choice flags before SendToPrinter; pd_BeginPrint reads them
    ''' to decide which sections this job will print.
    ''' </summary>
    Public PrintSummary As Boolean

    Public PrintDetails As Boolean

    Public PrintCoefficients As Boolean

    ''' <summary>
    ''' A Started flag means the section's heading is drawn and its rows are loaded into AllLines. A
    ''' Done flag means all of its rows are drawn. A section that was not requested gets both flags
    ''' set to True in pd_BeginPrint, so pd_PrintPage skips it.
    ''' </summary>
    Public PrintSummaryStarted As Boolean

    Public PrintDetailsStarted As Boolean

    Public PrintCoefficientsStarted As Boolean

    Public PrintSummaryDone As Boolean

    Public PrintDetailsDone As Boolean

    Public PrintCoefficientsDone As Boolean
    ''' <summary>
    ''' True only while the first page is being drawn. The row-header overload of PrintTableHeader
    ''' also reads it to skip its leading gap below the title block.
    ''' </summary>
    Dim FirstPage As Boolean

    ''' <summary>
    ''' Column boundary x positions, with one more entry than there are columns. Entry 0 is the left
    ''' margin and the last entry is the table's right edge.
    ''' </summary>
    Dim xcol() As Single

    ''' <summary>
    ''' Rows of the table now being printed. Each Get...TableLines call replaces the list through
    ''' its ByRef parameter.
    ''' </summary>
    Dim AllLines As New List(Of XSectionValues)

    ''' <summary>
    ''' ub is the last row index of AllLines and lastlineprinted is the last row already drawn. Both
    ''' survive between PrintPage calls so a split table can resume. They are set to -1 and Count-1
    ''' when a section starts, so drawing begins at row 0.
    ''' </summary>
    Dim ub As Integer = 0

    Dim lastlineprinted As Integer

    ''' <summary>
    ''' Builds a portrait PrintDocument for SelectedPrinter and either shows it in a preview dialog
    ''' or prints it directly. Both paths raise BeginPrint once and then PrintPage repeatedly until
    ''' HasMorePages stays False. Any exception thrown on the way out is shown in a message box.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try

            Dim pd As New System.Drawing.Printing.PrintDocument

            'Select the printer from the Combo Box
            pd.PrinterSettings.PrinterName = SelectedPrinter


            pd.DefaultPageSettings.Landscape = False
            ' The handlers must be attached before Print or ShowDialog, because those calls raise
            ' the events.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint

            If DoPreview = True Then

                Dim dlg As New PrintPreviewDialog
                dlg.Document = pd

                dlg.ShowDialog()
                dlg.Dispose()

            Else

                pd.Print()


            End If 'DoPreview = True Then
            ' Reached only after the preview dialog closes or Print returns, so the document is no
            ' longer in use.
            pd.Dispose()

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Runs at the start of every print job on the document, so each job starts from the same
    ''' section state whatever an earlier job left behind.
    ''' </summary>
    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        FirstPage = True

        ' A requested section starts as not started and not done. Otherwise it is marked finished
        ' in advance so pd_PrintPage passes over it.
        If PrintSummary = True Then
            PrintSummaryStarted = False
            PrintSummaryDone = False
        Else
            PrintSummaryStarted = True
            PrintSummaryDone = True
        End If

        If PrintDetails = True Then
            PrintDetailsStarted = False
            PrintDetailsDone = False
        Else
            PrintDetailsStarted = True
            PrintDetailsDone = True
        End If

        If PrintCoefficients = True Then
            PrintCoefficientsStarted = False
            PrintCoefficientsDone = False
        Else
            PrintCoefficientsStarted = True
            PrintCoefficientsDone = True
        End If
    End Sub

    ''' <summary>
    ''' Called once per page. It draws as much as fits, then sets HasMorePages to True and returns
    ''' early to be called for the next page. The sections run in order, and each one is skipped
    ''' once its Done flag is set.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim i As Integer
        Dim ypos As Single = ev.MarginBounds.Top
        ' Content starts at three quarters of the top margin; for example, a top margin of 100
        ' gives 75. The value kept in ypos is later compared with CurrentY to tell whether
        ' anything has been drawn on this page yet.
        ypos = CSng(ypos * 0.75)

        Dim CurrentY As Single = ypos


        ' The general-info table is drawn without any page-break check, so it is expected to fit
        ' on the first page below the title.
        If FirstPage = True Then

            PrintMainTitle(CurrentY, ev)

            GetGeneralInfoTableLines(AllLines)
            GetColumnSpacing(xcol, AllLines, ev)

            ' AllLines(0) is the hard-coded label row, so the data loop below starts at index 1.
            PrintTableHeader(CurrentY, xcol, AllLines(0), ev)

            ub = AllLines.Count - 1

            ' Reset here; a later section sets it to True when it needs another page.
            ev.HasMorePages = False

            lastlineprinted = 0

            For i = lastlineprinted + 1 To ub

                PrintDataPoint(CurrentY, xcol, AllLines(i), ev)

            Next i

            FirstPage = False

        End If 'FirstPage = True Then

        If PrintSummaryDone = False Then

            'Print the Summary of Scour Depths (the quick bite)
            If PrintSummaryStarted = False Then

                PrintTableHeader("Estimated Scour Depths (ft)", CurrentY, ev)

                GetScourDepthsTableLines(AllLines)
                GetColumnSpacing(xcol, AllLines, ev)

                ' Every row from the summary DataTable, including its first, is drawn as a data
                ' row. Any column labels must come from the table contents themselves.
                lastlineprinted = -1
                ub = AllLines.Count - 1

                PrintSummaryStarted = True

            End If 'PrintSummaryStarted = False Then

            ev.HasMorePages = False

            ' Closes the top of the table fragment on this page, because PrintDataPoint draws only
            ' the line under each row.
            PrintTopLineOfTable(CurrentY, xcol, ev)

            For i = lastlineprinted + 1 To ub

                PrintDataPoint(CurrentY, xcol, AllLines(i), ev)

                ' The check runs after a row is drawn, so the last row on a page may extend past
                ' the bottom margin. If the overflowing row is the table's last row, the section
                ' finishes on this page and no new page is requested for it.
                If CurrentY > ev.MarginBounds.Bottom Then
                    If i < ub Then
                        ev.HasMorePages = True
                        lastlineprinted = i
                        Exit Sub
                    End If
                End If

            Next i

            PrintSummaryDone = True

            ' When the summary finishes and another section remains, the rest of the page is left
            ' empty and the next section starts on a fresh page.
            If PrintDetailsDone = False Or PrintCoefficientsDone = False Then

                ev.HasMorePages = True

                Exit Sub

            End If 'PrintDetailsDone = False Or  PrintCoefficientsDone = False Then

        End If 'PrintSummaryDone = False Then

        ' Unlike the summary, a finished details table does not force a page break, so the
        ' coefficients can follow on the same page.
        If PrintDetailsDone = False Then

            'Print the Scour Depths Calculation Details
            If PrintDetailsStarted = False Then

                PrintTableHeader("Scour Calculation Details", CurrentY, ev)

                GetDetailsTableLines(AllLines)
                GetColumnSpacing(xcol, AllLines, ev)

                lastlineprinted = -1
                ub = AllLines.Count - 1

                PrintDetailsStarted = True

            End If 'PrintDetailsStarted = False Then

            ev.HasMorePages = False

            PrintTopLineOfTable(CurrentY, xcol, ev)

            For i = lastlineprinted + 1 To ub

                PrintDataPoint(CurrentY, xcol, AllLines(i), ev)

                If CurrentY > ev.MarginBounds.Bottom Then
                    If i < ub Then
                        ev.HasMorePages = True
                        lastlineprinted = i
                        Exit Sub
                    End If
                End If

            Next i

            PrintDetailsDone = True

        End If 'PrintDetailsDone = False Then


        If PrintCoefficientsDone = False Then

            'Print the Bridge and Pier Coefficients
            If PrintCoefficientsStarted = False AndAlso CurrentY > ypos Then
                Using boldFont As New Font("Times New Roman", 11, FontStyle.Bold), rowFont As New Font("Times New Roman", 10)
                    Dim NeededY As Single = CSng(2.2 * ev.Graphics.MeasureString("F", boldFont).Height + 1.2 * ev.Graphics.MeasureString("F", rowFont).Height)
                    If CurrentY + NeededY > ev.MarginBounds.Bottom Then
                        ev.HasMorePages = True
                        Exit Sub
                    End If
                End Using
            End If

            If PrintCoefficientsStarted = False Then

                PrintTableHeader("Bridge and Pier Coefficients", CurrentY, ev)

                GetCoefficientsTableLines(AllLines)
                GetColumnSpacing(xcol, AllLines, ev)

                lastlineprinted = -1
                ub = AllLines.Count - 1

                PrintCoefficientsStarted = True

            End If 'PrintCoefficientsStarted = False Then

            ev.HasMorePages = False

            PrintTopLineOfTable(CurrentY, xcol, ev)

            For i = lastlineprinted + 1 To ub

                PrintDataPoint(CurrentY, xcol, AllLines(i), ev)

                If CurrentY > ev.MarginBounds.Bottom Then
                    If i < ub Then
                        ev.HasMorePages = True
                        lastlineprinted = i
                        Exit Sub
                    End If
                End If

            Next i

            PrintCoefficientsDone = True

        End If 'PrintCoefficientsDone = False Then


    End Sub

    ''' <summary>
    ''' Rebuilds the coefficient rows from modScour.DTScourPierCoefficents but skips the table's
    ''' first DataRow (ct = 1). Each cell is turned into trimmed text with CStr, and a row whose
    ''' cells are all blank is dropped.
    ''' </summary>
    Public Sub GetCoefficientsTableLines(ByRef AllLines As List(Of XSectionValues))

        AllLines = New List(Of XSectionValues)

        Dim ct As Integer = 0
        Dim OneLine As XSectionValues
        Dim DR As DataRow

        Dim hasdata As Boolean = False

        For Each DR In modScour.DTScourPierCoefficents.Rows

            ct = ct + 1

            If ct > 1 Then

                hasdata = False

                OneLine = New XSectionValues
                For Each item In DR.ItemArray
                    Dim msg As String = CStr(item)
                    OneLine.ALine.Add(msg.Trim & "")
                    If msg.Trim <> "" Then
                        hasdata = True
                    End If
                Next item

                If hasdata Then
                    AllLines.Add(OneLine)
                End If

            End If 'ct > 1 Then

        Next DR

    End Sub

    ''' <summary>
    ''' Same conversion as the coefficients table, but every row of ScourDetailsDT is a candidate
    ''' and only all-blank rows are dropped.
    ''' </summary>
    Public Sub GetDetailsTableLines(ByRef AllLines As List(Of XSectionValues))

        AllLines = New List(Of XSectionValues)
        Dim OneLine As XSectionValues
        Dim DR As DataRow
        Dim hasdata As Boolean = False

        For Each DR In modScour.ScourDetailsDT.Rows

            hasdata = False

            OneLine = New XSectionValues
            For Each item In DR.ItemArray
                Dim msg As String = CStr(item)
                OneLine.ALine.Add(msg.Trim & "")
                If msg.Trim <> "" Then
                    hasdata = True
                End If
            Next item

            If hasdata Then
                AllLines.Add(OneLine)
            End If

        Next DR

    End Sub

    ''' <summary>
    ''' Builds the summary rows from ScourSummaryResultsDT the same way, keeping only rows that have
    ''' at least one non-blank cell.
    ''' </summary>
    Public Sub GetScourDepthsTableLines(ByRef AllLines As List(Of XSectionValues))

        AllLines = New List(Of XSectionValues)

        Dim OneLine As XSectionValues
        Dim DR As DataRow

        Dim hasdata As Boolean = False

        For Each DR In modScour.ScourSummaryResultsDT.Rows

            hasdata = False

            OneLine = New XSectionValues
            For Each item In DR.ItemArray
                Dim msg As String = CStr(item)
                OneLine.ALine.Add(msg.Trim & "")
                If msg.Trim <> "" Then
                    hasdata = True
                End If
            Next item

            If hasdata = True Then
                AllLines.Add(OneLine)
            End If

        Next DR

    End Sub

    ''' <summary>
    ''' Text-heading overload: moves down one bold line, draws the label at the left margin, then
    ''' moves down another 1.2 lines, for 2.2 bold line heights in total.
    ''' </summary>
    Public Sub PrintTableHeader(ByVal HeaderLabel As String, ByRef ypos As Single, _
                            ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim xpos As Single = ev.MarginBounds.Left
        Dim msg As String
        Dim thisfont As Font = New Font("Times New Roman", 12)
        Dim LineHeight As Single = 0
        Dim ExtraY As Single = 0
        Dim MyPageHeight As Single = 0
        Dim LeftMargin As Single = 0
        Dim labelstringformat As New StringFormat
        Dim TitleFont As Font = New Font("Times New Roman", 11, FontStyle.Bold)
        LineHeight = 1 * ev.Graphics.MeasureString("F", TitleFont).Height
        ypos = ypos + LineHeight
        msg = HeaderLabel
        ev.Graphics.DrawString(msg, TitleFont, Brushes.Black, xpos, ypos, labelstringformat)
        ypos = CSng(ypos + 1.2 * LineHeight)

    End Sub

    ''' <summary>
    ''' Draws the bold report title at ypos and then flows the seven site identification strings
    ''' left to right on 10-point lines. The line height comes from the 11-point bold font for all
    ''' lines. The block ends with a 1.5-line gap.
    ''' </summary>
    Public Sub PrintMainTitle(ByRef ypos As Single, _
                                ByVal ev As System.Drawing.Printing.PrintPageEventArgs)


        Dim xpos As Single
        xpos = ev.MarginBounds.Left
        Dim msg As String
        Dim thisfont As Font = New Font("Times New Roman", 12)
        Dim LineHeight As Single = 0
        Dim ExtraY As Single = 0
        Dim MyPageHeight As Single = 0
        Dim LeftMargin As Single = 0
        Dim labelstringformat As New StringFormat
        Dim TitleFont As Font = New Font("Times New Roman", 11, FontStyle.Bold)
        LineHeight = 1 * ev.Graphics.MeasureString("F", TitleFont).Height
        msg = "SCOUR (NO Overtopping)"
        ev.Graphics.DrawString(msg, TitleFont, Brushes.Black, xpos, ypos, labelstringformat)
        ypos = ypos + LineHeight

        thisfont = New Font("Times New Roman", 10)

        Dim RowTitle(6) As String
        RowTitle(0) = frmSiteIdentification1.txtProjectTitle.Text.Trim()
        ' The Date value is joined to the text using VB's default date-to-string conversion for
        ' the current culture.
        RowTitle(1) = "   Date: " & frmSiteIdentification1.DateTimePicker1.Value.Date
        RowTitle(2) = "   County: " & frmSiteIdentification1.cmboCounty.Text.Trim.ToUpper
        RowTitle(3) = "   Design No.: " & frmSiteIdentification1.txtDesignNumber.Text.Trim
        RowTitle(4) = "   Project: " & frmSiteIdentification1.txtProjectNumber.Text.Trim
        RowTitle(5) = "   By: " & frmSiteIdentification1.txtDesignedBy.Text.Trim
        RowTitle(6) = "   Over: " & frmSiteIdentification1.txtOver.Text.Trim

        Dim CurrentX As Single = xpos

        Dim SublineWidth As Single
        Dim XrightMargin As Single = ev.MarginBounds.Right
        Dim irowtitle As Integer
        Dim ExtraX As Single

        ' Pieces are placed side by side, each starting where the previous one ended.
        For irowtitle = 0 To 6

            SublineWidth = ev.Graphics.MeasureString(RowTitle(irowtitle), thisfont).Width

            ' A piece that would cross the right margin wraps to a new line. The exception is a
            ' piece already at the line start, which is drawn anyway so an over-wide piece cannot
            ' loop. For example, with the left margin at 100, the right margin at 750, CurrentX at
            ' 600 and a width of 200, the piece moves to the next line at x = 100.
            If CurrentX + SublineWidth > (XrightMargin) AndAlso CurrentX > xpos Then
                ypos = ypos + LineHeight
                CurrentX = xpos
            End If

            ev.Graphics.DrawString(RowTitle(irowtitle), thisfont, Brushes.Black, CurrentX, ypos, labelstringformat)
            CurrentX = CurrentX + SublineWidth

        Next irowtitle 'irowtitle = 0 To 6
        ypos = CSng(ypos + 1.5 * LineHeight)

    End Sub

    ''' <summary>
    ''' The first row is a hard-coded six-label header, and the data rows from ScourGeneralInfoDT
    ''' follow, dropping all-blank ones. GetColumnSpacing and the header take the column count from
    ''' that label row. PrintDataPoint indexes XCol by each row's cell count, so data rows are
    ''' expected to have six cells.
    ''' </summary>
    Public Sub GetGeneralInfoTableLines(ByRef AllLines As List(Of XSectionValues))

        AllLines = New List(Of XSectionValues)

        'Soil Class and D50 were added to this worksheet on 12-24-2008
        Dim OneLine As XSectionValues
        OneLine = New XSectionValues
        OneLine.ALine.Add("Type")
        OneLine.ALine.Add("Soil Class")
        OneLine.ALine.Add("D50(in)")
        OneLine.ALine.Add("D95(in)")
        OneLine.ALine.Add("Active Flow %")
        OneLine.ALine.Add("Piers Angle of Attack %")
        AllLines.Add(OneLine)

        Dim DR As DataRow

        Dim hasdata As Boolean = False
        For Each DR In modScour.ScourGeneralInfoDT.Rows
            hasdata = False
            OneLine = New XSectionValues
            For Each item In DR.ItemArray
                Dim msg As String = CStr(item)
                OneLine.ALine.Add(msg.Trim & "")
                If msg.Trim <> "" Then
                    hasdata = True
                End If
            Next item
            If hasdata = True Then
                AllLines.Add(OneLine)
            End If
        Next DR


    End Sub

    ''' <summary>
    ''' Each column's width is the widest cell in that column across every row in AllLines, plus the
    ''' width of "FF" as padding, in the 10-point table font. The boundaries are cumulative. For
    ''' example, a left margin of 100, a widest cell of 50 and padding of 14 give XCol(1) = 164. The
    ''' ReDim sizes the array to column count plus one.
    ''' </summary>
    Public Sub GetColumnSpacing(ByRef XCol() As Single, ByRef AllLines As List(Of XSectionValues), _
                            ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        'Calculate the size of each column and fill the XCol array
        Dim i, ci As Integer
        Dim thisfont As Font = New Font("Times New Roman", 10)

        Dim MyTextWidth As Single
        Dim MyMaxTextWidth As Single
        Dim ExtraX As Single

        Dim ubvec As Integer = AllLines.Count - 1
        Dim ubCol As Integer = AllLines(0).ALine.Count - 1

        ReDim XCol(ubCol + 1)
        XCol(0) = ev.MarginBounds.Left

        i = 0
        ci = 0

        'Add some blank space between columns for readability
        ExtraX = ev.Graphics.MeasureString("FF", thisfont).Width

        'Compute Column Spacing
        For ci = 0 To ubCol

            MyMaxTextWidth = 0
            For i = 0 To ubvec
                MyTextWidth = ev.Graphics.MeasureString(AllLines(i).ALine(ci), thisfont).Width
                If MyTextWidth > MyMaxTextWidth Then
                    MyMaxTextWidth = MyTextWidth
                End If
            Next

            XCol(ci + 1) = CSng(XCol(ci) + MyMaxTextWidth + ExtraX)

        Next ci

    End Sub

    ''' <summary>
    ''' Row-header overload: draws the top border, the column labels centered between boundaries,
    ''' the bottom border and the vertical column lines. The labels sit 0.2 lines below the top
    ''' border, and ypos ends 1.2 lines lower.
    ''' </summary>
    Public Sub PrintTableHeader(ByRef ypos As Single, ByRef XCol() As Single, _
                                ByVal TopLine As XSectionValues, _
                             ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim xpos As Single = ev.MarginBounds.Left
        Dim msg As String
        Dim thisfont As Font = New Font("Times New Roman", 10)
        Dim LineHeight As Single = 0
        Dim ExtraY As Single = 0
        Dim MyPageHeight As Single = 0
        Dim LeftMargin As Single = 0
        Dim labelstringformat As New StringFormat
        Dim MyTextX As Single = 0
        Dim MyTextWidth As Single
        Dim i As Integer

        LineHeight = 1 * ev.Graphics.MeasureString("F", thisfont).Height

        'add some space between the current ypos and the first line of the table
        If FirstPage = False Then
            ypos = ypos + LineHeight
        End If

        Dim myDrawPen As New Pen(Color.Black, 1)

        Dim myStartPoint As New Point
        myStartPoint.X = CInt(XCol(0))
        myStartPoint.Y = CInt(ypos)
        Dim myEndPoint As New Point
        myEndPoint.X = CInt(XCol(XCol.GetUpperBound(0)))
        myEndPoint.Y = CInt(ypos)

        ev.Graphics.DrawLine(myDrawPen, myStartPoint, myEndPoint)

        Dim myYsave As Single
        myYsave = ypos

        ypos = CSng(ypos + 0.2 * LineHeight)


        'Column Labels Here
        msg = ""
        For i = 0 To (TopLine.ALine.Count - 1)

            MyTextWidth = ev.Graphics.MeasureString(TopLine.ALine(i).ToString, thisfont).Width

            'Center the text in the column
            MyTextX = (XCol(i) + XCol(i + 1)) / 2 - MyTextWidth / 2

            msg = TopLine.ALine(i).ToString.Trim
            ev.Graphics.DrawString(msg, thisfont, Brushes.Black, MyTextX, ypos, labelstringformat)

        Next i

        ypos = CSng(ypos + 1.2 * LineHeight)

        myStartPoint = New Point
        myStartPoint.X = CInt(XCol(0))
        myStartPoint.Y = CInt(ypos)
        myEndPoint = New Point
        myEndPoint.X = CInt(XCol(XCol.GetUpperBound(0)))
        myEndPoint.Y = CInt(ypos)
        ev.Graphics.DrawLine(myDrawPen, myStartPoint, myEndPoint)

        'Draw the Vertical Lines
        Dim vStartPoint As New Point
        Dim vEndPoint As New Point

        ' The verticals run from the saved top border down to the new ypos, boxing every label
        ' cell.
        For i = 0 To XCol.GetUpperBound(0)
            'start at the saved Y location
            vStartPoint.X = CInt(XCol(i))
            vStartPoint.Y = CInt(myYsave)
            'end where ypos is now
            vEndPoint.X = CInt(XCol(i))
            vEndPoint.Y = CInt(ypos)

            ev.Graphics.DrawLine(myDrawPen, vStartPoint, vEndPoint)

        Next i

    End Sub  'PrintTableHeader

    ''' <summary>
    ''' Draws one table row with each cell right-justified, then the line under the row and the
    ''' vertical lines spanning the row. The row's top edge comes from the previous row's bottom
    ''' line, the header, or PrintTopLineOfTable. ypos advances 0.1 lines before the text and 1.1
    ''' lines after it, 1.2 lines in total.
    ''' </summary>
    Public Sub PrintDataPoint(ByRef ypos As Single, ByRef XCol() As Single, _
                                ByVal TopLine As XSectionValues, _
                                ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim xpos As Single = ev.MarginBounds.Left
        Dim msg As String
        Dim thisfont As Font = New Font("Times New Roman", 10)
        Dim LineHeight As Single = 0
        Dim ExtraY As Single = 0
        Dim MyPageHeight As Single = 0
        Dim LeftMargin As Single = 0
        Dim labelstringformat As New StringFormat
        Dim MyTextX As Single = 0
        Dim MyTextWidth As Single
        Dim i As Integer

        LineHeight = 1 * ev.Graphics.MeasureString("F", thisfont).Height

        Dim myDrawPen As New Pen(Color.Black, 1)

        Dim myColumnXPad As Single = ev.Graphics.MeasureString("FF", thisfont).Width

        'Save the Y location to draw the vertical lines
        Dim myYsave As Single
        myYsave = ypos

        'Column Labels Here
        msg = ""
        ypos = CSng(ypos + 0.1 * LineHeight)
        For i = 0 To (TopLine.ALine.Count - 1)

            MyTextWidth = ev.Graphics.MeasureString(TopLine.ALine(i).ToString, thisfont).Width

            'Right Justify The Column
            MyTextX = XCol(i + 1) - MyTextWidth - myColumnXPad / 2

            msg = TopLine.ALine(i).ToString.Trim
            ev.Graphics.DrawString(msg, thisfont, Brushes.Black, MyTextX, ypos, labelstringformat)

        Next i

        ypos = CSng(ypos + 1.1 * LineHeight)
        Dim myStartPoint As New Point
        myStartPoint.X = CInt(XCol(0))
        myStartPoint.Y = CInt(ypos)
        Dim myEndPoint As New Point
        myEndPoint.X = CInt(XCol(XCol.GetUpperBound(0)))
        myEndPoint.Y = CInt(ypos)
        ev.Graphics.DrawLine(myDrawPen, myStartPoint, myEndPoint)


        'Draw the Vertical Lines
        Dim vStartPoint As New Point
        Dim vEndPoint As New Point

        For i = 0 To XCol.GetUpperBound(0)
            'start at the saved Y location
            vStartPoint.X = CInt(XCol(i))
            vStartPoint.Y = CInt(myYsave)
            'end where ypos is now
            vEndPoint.X = CInt(XCol(i))
            vEndPoint.Y = CInt(ypos)

            ev.Graphics.DrawLine(myDrawPen, vStartPoint, vEndPoint)
        Next i

        thisfont.Dispose()
        myDrawPen.Dispose()
        labelstringformat.Dispose()

    End Sub  'PrintDataPoint

    ''' <summary>
    ''' Draws a horizontal line across the full table width at ypos without moving ypos.
    ''' pd_PrintPage calls it each time a section starts or resumes on a page.
    ''' </summary>
    Public Sub PrintTopLineOfTable(ByRef ypos As Single, ByRef XCol() As Single, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim myDrawPen As New Pen(Color.Black, 1)
        Dim myStartPoint As New Point
        myStartPoint.X = CInt(XCol(0))
        myStartPoint.Y = CInt(ypos)
        Dim myEndPoint As New Point
        myEndPoint.X = CInt(XCol(XCol.GetUpperBound(0)))
        myEndPoint.Y = CInt(ypos)
        ev.Graphics.DrawLine(myDrawPen, myStartPoint, myEndPoint)

    End Sub

End Module
