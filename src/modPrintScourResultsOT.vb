Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Prints the scour report one page per PrintPage call. Each call resumes from the Started/Done
''' flags, lastlineprinted and ub, so these must persist between pages of one job. Only
''' the BeginPrint handler resets them, at the start of each job.
''' </summary>
Module modPrintScourResultsOT

    Public PrintSummary As Boolean
    Public PrintDetails As Boolean
    Public PrintCoefficients As Boolean

    Public PrintSummaryStarted As Boolean
    Public PrintDetailsStarted As Boolean
    Public PrintCoefficientsStarted As Boolean

    Public PrintSummaryDone As Boolean
    Public PrintDetailsDone As Boolean
    Public PrintCoefficientsDone As Boolean

    Private FirstPage As Boolean

    ''' <summary>
    ''' xcol holds column boundary x positions. xcol(k) is the left edge of column k and the last
    ''' entry is the table's right edge, so it has one more entry than there are columns.
    ''' </summary>
    Private xcol() As Single

    Private AllLines As New List(Of XSectionValues)

    ''' <summary>
    ''' ub is the last row index of the current table and lastlineprinted is the last row already
    ''' drawn. The next page resumes at lastlineprinted + 1.
    ''' </summary>
    Private ub As Integer = 0
    Private lastlineprinted As Integer

    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try

            Using pd As New PrintDocument

            pd.PrinterSettings.PrinterName = SelectedPrinter

            pd.DefaultPageSettings.Landscape = False

            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint

            If DoPreview Then
                Using dlg As New PrintPreviewDialog()
                    dlg.Document = pd
                    dlg.ShowDialog()
                End Using
            Else
                pd.Print()
            End If
            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal ev As PrintEventArgs)
        ' The title and general information table print on the first page whether or not any
        ' section flag is set.
        FirstPage = True

        'Set up the print flags
        If PrintSummary Then
            PrintSummaryStarted = False
            PrintSummaryDone = False
        Else
            PrintSummaryStarted = True
            PrintSummaryDone = True
        End If


        If PrintDetails Then
            PrintDetailsStarted = False
            PrintDetailsDone = False
        Else
            PrintDetailsStarted = True
            PrintDetailsDone = True
        End If


        If PrintCoefficients Then
            PrintCoefficientsStarted = False
            PrintCoefficientsDone = False
        Else
            PrintCoefficientsStarted = True
            PrintCoefficientsDone = True
        End If
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim RowCount As Integer = 0

        ' Starts at three quarters of the top margin; a top margin of 100 puts the first line at
        ' 75.
        Dim ypos As Single = ev.MarginBounds.Top * 0.75

        Dim MainTitlePos As Single

        MainTitlePos = ypos

        If FirstPage = True Then

            PrintMainTitle(MainTitlePos, ev)

            ' Set up the first table, get the lines, then
            ' use the column widths of the first table for all of the tables
            GetGeneralInfoTableLines(AllLines)

            GetColumnSpacing(xcol, AllLines, ev)

            ' Row 0 is the heading row built by GetGeneralInfoTableLines, so data rows start at
            ' index 1.
            PrintTableHeader(MainTitlePos, xcol, AllLines(0), ev)

            ub = AllLines.Count - 1

            ev.HasMorePages = False

            lastlineprinted = 0

            ' This table has no page-break check and is always drawn whole on the first page.
            For RowCount = lastlineprinted + 1 To ub
                PrintDataPoint(MainTitlePos, xcol, AllLines(RowCount), ev)
            Next

            FirstPage = False

        End If


        ' The general information is setup.  Now create the summary table
        ' We will print that next.  While we print that, set up the 
        ' Calculation Details
        If PrintSummaryDone = False Then

            ' If we have not juist started, we need to 
            ' finish this table
            If PrintSummaryStarted = False Then

                ' First print the header portion of the table
                PrintTableHeader("Estimated Scour Depths (ft)", MainTitlePos, ev)

                GetScourDepthsTableLines(AllLines)
                GetColumnSpacing(xcol, AllLines, ev)

                ' -1 because these tables have no separate heading row; their first row is drawn
                ' as data from index 0.
                lastlineprinted = -1
                ub = AllLines.Count - 1

                PrintSummaryStarted = True

            End If

            ' Reset on each page. It stays False when the table finishes here, so the next section
            ' can continue on the same page.
            ev.HasMorePages = False

            'All of the contents to print are set
            'So print the top line.
            PrintTopLineOfTable(MainTitlePos, xcol, ev)

            For RowCount = lastlineprinted + 1 To ub

                'Print the line
                PrintDataPoint(MainTitlePos, xcol, AllLines(RowCount), ev)

                'Test to see if this was the last thing printed 
                'and if we need to set up for a new page.  We will print the border
                'below the table when showing the next page.
                ' NOTE: This will probably work, BUT it is possible that just before the end of the table,
                ' there will be an empty page.  Not likely to happen, and OK if it does.  NOT worth the effort
                ' to fix that...
                If MainTitlePos > ev.MarginBounds.Bottom Then
                    ' The test comes after drawing, so the row that crosses the bottom margin is
                    ' still printed. The last row never starts a new page, even when it is past
                    ' the margin.
                    If RowCount < ub Then
                        ' This is not the last line
                        ' prepare to do the next page
                        ev.HasMorePages = True
                        lastlineprinted = RowCount
                        Exit Sub
                    End If
                End If
            Next

            'It is done if we made it to here
            PrintSummaryDone = True


            'Usually will not have a page break here, because we will print the Calculation Details 
            'in the next section.  However, we might need to process the page break.
            'We will use the second loop here to determine if a page break is needed.
            ' If PrintCoefficientsDone OR PrintDetailsDone are False, then go to the beginning of the page
            ' and continue with those processes.

            If PrintDetailsDone = False Or PrintCoefficientsDone = False Then

                ' We will need to go to a new page and start new activities

                ev.HasMorePages = True

                ' Leaving with HasMorePages True makes the next call skip the finished summary and
                ' start details or coefficients at the top of a new page. Details then run
                ' straight into coefficients on the same page.
                Exit Sub

            End If

        End If


        ' The Summary Table is complete.  Now create the Calculation Details table
        ' We will print that next.  

        If PrintDetailsDone = False Then

            ' If we have not juist started, we need to 
            ' finish this table
            If PrintDetailsStarted = False Then

                ' First print the header portion of the table
                PrintTableHeader("Scour Calculation Details", MainTitlePos, ev)

                GetDetailsTableLines(AllLines)
                GetColumnSpacing(xcol, AllLines, ev)
                ' AllLines and xcol are now set. 
                lastlineprinted = -1

                ub = AllLines.Count - 1

                PrintDetailsStarted = True

            End If

            ev.HasMorePages = False

            'All of the contents to print are set
            'So print the top line 
            PrintTopLineOfTable(MainTitlePos, xcol, ev)

            For RowCount = lastlineprinted + 1 To ub

                'Print the line
                PrintDataPoint(MainTitlePos, xcol, AllLines(RowCount), ev)

                'Test to see if this was the last thing printed 
                'and if we need to set up for a new page.  We will print the border
                'below the table when showing the next page.
                ' NOTE: This will probably work, BUT it is possible that just before the end of the table,
                ' there will be an empty page.  Not likely to happen, and OK if it does.  NOT worth the effort
                ' to fix that...
                If MainTitlePos > ev.MarginBounds.Bottom Then
                    If RowCount < ub Then
                        ' This is not the last line
                        ' prepare to do the next page
                        ev.HasMorePages = True
                        lastlineprinted = RowCount
                        Exit Sub
                    End If
                End If
            Next

            'It is done if we made it to here
            PrintDetailsDone = True
        End If


        ' The Calculation Detalis Table is complete.  Now create the Scour Coefficients table
        ' We will print that next.


        If PrintCoefficientsDone = False Then

            If PrintCoefficientsStarted = False AndAlso MainTitlePos > ypos Then
                Using boldFont As New Font("Times New Roman", 11, FontStyle.Bold), rowFont As New Font("Times New Roman", 10)
                    Dim NeededY As Single = CSng(2.2 * ev.Graphics.MeasureString("F", boldFont).Height + 1.2 * ev.Graphics.MeasureString("F", rowFont).Height)
                    If MainTitlePos + NeededY > ev.MarginBounds.Bottom Then
                        ev.HasMorePages = True
                        Exit Sub
                    End If
                End Using
            End If

            ' If we have not juist started, we need to 
            ' finish this table
            If PrintCoefficientsStarted = False Then

                ' First print the header portion of the table
                PrintTableHeader("Bridge and Pier Coefficients", MainTitlePos, ev)

                ' Column widths are measured again for each table, so every table has its own
                ' layout.
                GetCoefficientsTableLines(AllLines)
                GetColumnSpacing(xcol, AllLines, ev)
                ' AllLines and xcol are now set. 
                lastlineprinted = -1

                ub = AllLines.Count - 1

                PrintCoefficientsStarted = True

            End If

            ev.HasMorePages = False

            'All of the contents to print are set
            'So print the top line.
            PrintTopLineOfTable(MainTitlePos, xcol, ev)

            For RowCount = lastlineprinted + 1 To ub

                'Print the line
                PrintDataPoint(MainTitlePos, xcol, AllLines(RowCount), ev)

                'Test to see if this was the last thing printed 
                'and if we need to set up for a new page.  We will print the border
                'below the table when showing the next page.
                ' NOTE: This will probably work, BUT it is possible that just before the end of the table,
                ' there will be an empty page.  Not likely to happen, and OK if it does.  NOT worth the effort
                ' to fix that...
                If MainTitlePos > ev.MarginBounds.Bottom Then
                    If RowCount < ub Then
                        ' This is not the last line
                        ' prepare to do the next page
                        ev.HasMorePages = True
                        lastlineprinted = RowCount
                        Exit Sub
                    End If
                End If
            Next

            'It is done if we made it to here
            PrintCoefficientsDone = True
        End If


    End Sub

    ''' <summary>
    ''' Builds one row per DTScourPierCoefficents row. The table's first row is skipped, and so is
    ''' any row whose cells are all blank after trimming.
    ''' </summary>
    Public Sub GetCoefficientsTableLines(ByRef AllLines As List(Of XSectionValues))

        ' Destroy any possibly existing lines, and create 
        ' a new list.
        AllLines = New List(Of XSectionValues)

        Dim i As Integer = 0
        Dim AddThisLine As Boolean = False

        Dim aline As XSectionValues

        Dim myDR As DataRow
        Dim tstr As String

        ' Loop through the DTScourPierCoefficents Data Table
        For Each myDR In modScourOT.DTScourPierCoefficents.Rows

            i += 1
            ' The first row of the data table is never printed.
            If i > 1 Then

                AddThisLine = False

                'Start a new new each line to add to All Lines
                aline = New XSectionValues

                ' Get the information that is of interest
                ' and add it to the table lines
                For Each tstr In myDR.ItemArray

                    ' not all check boxes are reached, so a default 
                    ' entry may be empty.  If any check box was reached,
                    ' the default is not empty. 
                    aline.ALine.Add(tstr.Trim + "")

                    'If the results is not an empty string, then something 
                    ' is in this line,and it sshould be added to the output
                    If tstr.Trim <> "" Then
                        AddThisLine = True
                    End If

                Next

                If AddThisLine = True Then
                    AllLines.Add(aline)
                End If
            End If

        Next


    End Sub

    ''' <summary>
    ''' Builds rows from ScourDetailsDT, dropping rows that are blank in every cell. Unlike the
    ''' coefficients builder, it keeps the first row.
    ''' </summary>
    Public Sub GetDetailsTableLines(ByRef AllLines As List(Of XSectionValues))

        ' Destroy any possibly existing lines, and create 
        ' a new list.
        AllLines = New List(Of XSectionValues)

        Dim AddThisLine As Boolean = False

        Dim aline As XSectionValues

        Dim myDR As DataRow
        Dim tstr As String

        ' Loop through the ScourDetailsDT Data Table
        For Each myDR In modScourOT.ScourDetailsDT.Rows

            AddThisLine = False

            'Start a new new each line to add to All Lines
            aline = New XSectionValues

            ' Get the information that is of interest
            ' and add it to the table lines
            For Each tstr In myDR.ItemArray

                ' not all check boxes are reached, so a default 
                ' entry may be empty.  If any check box was reached,
                ' the default is not empty. 
                aline.ALine.Add(tstr.Trim + "")

                'If the results is not an empty string, then something 
                ' is in this line,and it sshould be added to the output
                If tstr.Trim <> "" Then
                    AddThisLine = True
                End If

            Next

            If AddThisLine = True Then
                AllLines.Add(aline)
            End If

        Next


    End Sub


    ''' <summary>
    ''' Builds rows from ScourSummaryResultsDT, dropping rows that are blank in every cell. The
    ''' result must not be empty, because GetColumnSpacing reads row 0.
    ''' </summary>
    Public Sub GetScourDepthsTableLines(ByRef AllLines As List(Of XSectionValues))

        ' Destroy any possibly existing lines, and create 
        ' a new list.
        AllLines = New List(Of XSectionValues)

        Dim AddThisLine As Boolean = False

        Dim aline As XSectionValues

        Dim myDR As DataRow
        Dim tstr As String

        ' Loop through the ScourSummaryResults Data Table
        For Each myDR In modScourOT.ScourSummaryResultsDT.Rows

            AddThisLine = False

            'Start a new new each line to add to All Lines
            aline = New XSectionValues

            ' Get the information that is of interest
            ' and add it to the table lines
            For Each tstr In myDR.ItemArray

                ' not all check boxes are reached, so a default 
                ' entry may be empty.  If any check box was reached,
                ' the default is not empty. 
                aline.ALine.Add(tstr.Trim + "")

                'If the results is not an empty string, then something 
                ' is in this line,and it sshould be added to the output
                If tstr.Trim <> "" Then
                    AddThisLine = True
                End If

            Next

            If AddThisLine = True Then
                AllLines.Add(aline)
            End If

        Next


    End Sub

    ' PrintTableHeader is overloaded 
    'This is a short fucntion to print the table header lines, and
    ' should be called once before the data points are printed

    Public Sub PrintTableHeader(ByVal HeaderLabel As String, ByRef ypos As Single, ByVal ev As PrintPageEventArgs)

        ' Adds one line height above the label and 1.2 below it, so the table's top border sits
        ' under the label.
        Dim xpos As Single = ev.MarginBounds.Left

        Dim xFixed As String

        Dim TitleFont As New Font("Times New Roman", 12)
        Dim DataFont As Font
        Dim LineHeight As Single = 0
        Dim StrLength As Single = 0

        Dim sf As New StringFormat
        Dim LeftofString As Single = 0

        DataFont = New Font("Times New Roman", 11, FontStyle.Bold)
        LineHeight = 1.0 * ev.Graphics.MeasureString("F", DataFont).Height

        ypos += LineHeight

        xFixed = HeaderLabel
        ev.Graphics.DrawString(xFixed, DataFont, Brushes.Black, xpos, ypos, sf)
        ypos += 1.2 * LineHeight

    End Sub

    ''' <summary>
    ''' Prints the title, then the seven site fields from left to right, wrapping when a field does
    ''' not fit.
    ''' </summary>
    Public Sub PrintMainTitle(ByRef ypos As Single, ByVal ev As PrintPageEventArgs)

        Dim xpos As Single = ev.MarginBounds.Left


        Dim TitleFont As New Font("Times New Roman", 12)
        Dim DataFont As Font
        Dim LineHeight As Single = 0
        Dim StrLength As Single = 0
        Dim Sites() As String
        Dim i As Integer
        Dim LeftofString As Single = 0
        Dim ColWidth As Single

        Dim sf As New StringFormat

        DataFont = New Font("Times New Roman", 11, FontStyle.Bold)
        LineHeight = 1.0 * ev.Graphics.MeasureString("F", DataFont).Height

        Dim MainTitleString As String

        MainTitleString = "SCOUR (WITH Overtopping)"

        ev.Graphics.DrawString(MainTitleString, DataFont, Brushes.Black, xpos, ypos, sf)
        ypos += LineHeight

        TitleFont = New Font("Times New Roman", 10)

        ReDim Sites(6)

        'Add to the table
        Sites(0) = frmSiteIdentification1.txtProjectTitle.Text.Trim
        ' CStr uses the current culture, so the date format follows the machine's settings.
        Sites(1) = "   Date: " + CStr(frmSiteIdentification1.DateTimePicker1.Value.Date)
        Sites(2) = "   County: " + frmSiteIdentification1.cmboCounty.Text.Trim.ToUpper
        Sites(3) = "   Design No.: " + frmSiteIdentification1.txtDesignNumber.Text.Trim
        Sites(4) = "   Project: " + frmSiteIdentification1.txtProjectNumber.Text.Trim
        Sites(5) = "   By: " + frmSiteIdentification1.txtDesignedBy.Text.Trim
        Sites(6) = "   Over: " + frmSiteIdentification1.txtOver.Text.Trim

        LeftofString = xpos
        ColWidth = ev.MarginBounds.Right - ev.MarginBounds.Left
        Dim sText As Single
        i = 0
        Do
            ' A field moves to a new line only if it is not already at the line start. A field
            ' wider than the line is therefore still drawn, and the loop cannot repeat forever.
            sText = ev.Graphics.MeasureString(Sites(i), TitleFont).Width
            ' We are out of room at the end, so go to the next line
            If LeftofString - xpos + sText > ColWidth AndAlso LeftofString > xpos Then
                ' i is not advanced here, so the same field is retried at the start of the next
                ' line.
                ypos += LineHeight
                'place cursor at the beginning
                LeftofString = xpos
            Else
                'There is room left on the line, so print the string
                ev.Graphics.DrawString(Sites(i), TitleFont, Brushes.Black, LeftofString, ypos, sf)
                LeftofString += sText
                i += 1
                ' Sites has indexes 0 to 6; the loop stops after the last one.
                If i > 6 Then Exit Do
            End If
        Loop

        ypos += 1.5 * LineHeight

    End Sub


    ''' <summary>
    ''' Row 0 is a fixed heading row of six labels. Every data row needs the same number of cells,
    ''' because column widths come from row 0's count while PrintDataPoint places cells by each
    ''' row's own count.
    ''' </summary>
    Public Sub GetGeneralInfoTableLines(ByRef AllLines As List(Of XSectionValues))

        ' Destroy any possibly existing lines, and create 
        ' a new list.
        AllLines = New List(Of XSectionValues)

        Dim AddThisLine As Boolean

        Dim aline As New XSectionValues

        'Create the column headings
        aline.ALine.Add("Type")
        aline.ALine.Add("Soil Class")
        aline.ALine.Add("D50(in)")
        aline.ALine.Add("D95(in)")
        aline.ALine.Add("Active Flow %")
        aline.ALine.Add("Piers Angle of Attack %")

        AllLines.Add(aline)

        AddThisLine = False

        Dim myDR As DataRow
        Dim tstr As String

        ' Loop through the ScourGeneralInfoDT Data Table
        For Each myDR In modScourOT.ScourGeneralInfoDT.Rows

            ' Make sure we put in something in this line with each new line
            AddThisLine = False

            'Start a new new each line to add to All Lines
            aline = New XSectionValues

            ' Get the information that is of interest
            ' and add it to the table lines
            For Each tstr In myDR.ItemArray

                'strip off any blanks
                aline.ALine.Add(tstr.Trim + "")

                'If the results is not an empty string, then something 
                ' is in this line,and it sshould be added to the output
                If tstr.Trim <> "" Then
                    AddThisLine = True
                End If

            Next

            If AddThisLine = True Then
                AllLines.Add(aline)
            End If

        Next


        ' General table is set up
        ' AllLines now contains all table entries.
        ' The column widths are set by GetColumnSpacing.


    End Sub

    ''' <summary>
    ''' Makes each column as wide as its widest cell in any row, plus the width of "FF". For
    ''' example, left margin 100, widest cells 40 and 60, and "FF" 14 give XCol = {100, 154, 228}.
    ''' AllLines needs at least one row, and every row needs at least as many cells as row 0.
    ''' </summary>
    Public Sub GetColumnSpacing(ByRef XCol() As Single, ByRef AllLines As List(Of XSectionValues), ByVal ev As PrintPageEventArgs)

        Dim halfspace As Single
        Dim i, colcnt As Integer
        Dim DataFont As Font
        Dim CurLineStringMax, ThisLineLength As Single

        ' This local ub is separate from the module's ub.
        Dim ub As Integer = AllLines.Count - 1
        Dim UbColCnt As Integer = AllLines(0).ALine.Count - 1

        ReDim XCol(UbColCnt + 1)
        XCol(0) = ev.MarginBounds.Left

        i = 0
        colcnt = 0

        DataFont = New Font("Times New Roman", 10)
        halfspace = ev.Graphics.MeasureString("FF", DataFont).Width

        ' Need to find the maximum string width in each column.
        ' For each column.  Setthe XCol Values.

        For colcnt = 0 To UbColCnt
            CurLineStringMax = 0
            For i = 0 To ub
                ThisLineLength = ev.Graphics.MeasureString(AllLines(i).ALine(colcnt), DataFont).Width
                If ThisLineLength > CurLineStringMax Then CurLineStringMax = ThisLineLength
            Next
            XCol(colcnt + 1) = XCol(colcnt) + CurLineStringMax + halfspace
        Next


    End Sub

    ''' <summary>
    ''' Draws the general table's heading row: top border, centered labels, bottom border and column
    ''' dividers. ypos ends 1.2 line heights lower.
    ''' </summary>
    Public Sub PrintTableHeader(ByRef ypos As Single, ByRef XCol() As Single, ByVal TopLine As XSectionValues, ByVal ev As PrintPageEventArgs)

        Dim myPen As Pen
        Dim colcnt As Integer

        Dim xpos As Single = ev.MarginBounds.Left

        Dim xFixed As String

        Dim DataFont As New Font("Times New Roman", 10)
        Dim LineHeight As Single = 0
        Dim StrLength As Single = 0

        Dim b As Point
        Dim e As Point
        Dim LeftofString, ThisLength As Single

        ' Need to draw the top line
        'Need to find the maximum string width in each column
        LeftofString = 0
        xFixed = ""

        Dim sf As New StringFormat

        LineHeight = 1.0 * ev.Graphics.MeasureString("F", DataFont).Height

        If FirstPage = False Then
            ypos += LineHeight
        End If

        myPen = New Pen(Color.Black, 1)

        b.X = CInt(XCol(0))
        b.Y = CInt(ypos)
        e.X = CInt(XCol(XCol.GetUpperBound(0)))
        e.Y = CInt(ypos)
        ev.Graphics.DrawLine(myPen, b, e)

        Dim TopBar As Single = ypos

        ypos += 0.2 * LineHeight

        ' Print the Column Headings
        For colcnt = 0 To TopLine.ALine.Count - 1

            'Longest string
            ThisLength = ev.Graphics.MeasureString(TopLine.ALine(colcnt).ToString, DataFont).Width

            'XPosition should fall right in the middle of each 
            LeftofString = ((XCol(colcnt)) + (XCol(colcnt + 1))) / 2 - ThisLength / 2

            ' The label is centered in its column. Between 100 and 154, a 30-wide label starts at
            ' 127 - 15 = 112.
            xFixed = TopLine.ALine(colcnt).ToString.Trim
            ev.Graphics.DrawString(xFixed, DataFont, Brushes.Black, LeftofString, ypos, sf)

        Next

        ypos += 1.2 * LineHeight

        'This is the bottom lile of the header line
        b.X = CInt(XCol(0))
        b.Y = CInt(ypos)
        e.X = CInt(XCol(XCol.GetUpperBound(0)))
        e.Y = CInt(ypos)
        ev.Graphics.DrawLine(myPen, b, e)

        ' This is the vertical lines in the header
        For colcnt = 0 To XCol.GetUpperBound(0)
            b.X = CInt(XCol(colcnt))
            b.Y = CInt(TopBar)
            e.X = CInt(XCol(colcnt))
            e.Y = CInt(ypos)

            ev.Graphics.DrawLine(myPen, b, e)
        Next


    End Sub


    ''' <summary>
    ''' Draws one right-justified data row 1.2 line heights tall, with its bottom border and column
    ''' dividers. The border above it must already be drawn.
    ''' </summary>
    Public Sub PrintDataPoint(ByRef ypos As Single, ByRef XCol() As Single, ByVal TopLine As XSectionValues, ByVal ev As PrintPageEventArgs)

        Dim colcnt As Integer

        Dim xpos As Single = ev.MarginBounds.Left

        Dim xFixed As String

        Dim DataFont As New Font("Times New Roman", 10)
        Dim LineHeight As Single = 0
        Dim StrLength As Single = 0

        Dim b As Point
        Dim e As Point
        Dim LeftofString, ThisLength As Single

        ' Need to draw the top line
        'Need to find the maximum string width in each column
        LeftofString = 0
        xFixed = ""


        Dim sf As New StringFormat

        LineHeight = 1.0 * ev.Graphics.MeasureString("F", DataFont).Height

        Dim myPen As New Pen(Color.Black, 1)

        ' Get the widest character in the font.  This should be
        ' a fine place to start from when doing the right justify
        Dim RightJust As Single
        RightJust = ev.Graphics.MeasureString("FF", DataFont).Width

        Dim LeftBar As Single = ypos

        ypos += 0.1 * LineHeight

        ' Print the data values
        For colcnt = 0 To TopLine.ALine.Count - 1

            'Longest string
            ThisLength = ev.Graphics.MeasureString(TopLine.ALine(colcnt).ToString, DataFont).Width

            ' The Lefthand of the string must be moved to the left
            ' by this width, plus the width of "FF"
            LeftofString = XCol(colcnt + 1) - ThisLength - RightJust / 2

            ' Each cell ends half an "FF" width short of its column's right edge, matching the
            ' padding from GetColumnSpacing. With XCol(1) = 154, "FF" 14 and a 30-wide cell, the
            ' cell starts at 154 - 30 - 7 = 117.
            xFixed = TopLine.ALine(colcnt).ToString.Trim
            ev.Graphics.DrawString(xFixed, DataFont, Brushes.Black, LeftofString, ypos, sf)

        Next

        ' Get to the next line for the line below the data
        ypos += 1.1 * LineHeight

        b.X = CInt(XCol(0))
        b.Y = CInt(ypos)
        e.X = CInt(XCol(XCol.GetUpperBound(0)))
        e.Y = CInt(ypos)
        ev.Graphics.DrawLine(myPen, b, e)

        ' This is the vertical lines
        For colcnt = 0 To XCol.GetUpperBound(0)
            b.X = CInt(XCol(colcnt))
            b.Y = CInt(LeftBar)
            e.X = CInt(XCol(colcnt))
            e.Y = CInt(ypos)

            ev.Graphics.DrawLine(myPen, b, e)
        Next

        myPen.Dispose()
        DataFont.Dispose()
        sf.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the table's top border at ypos without moving ypos.
    ''' </summary>
    Public Sub PrintTopLineOfTable(ByRef ypos As Single, ByRef XCol() As Single, ByVal ev As PrintPageEventArgs)

        Dim myPen As New Pen(Color.Black, 1)
        Dim b As Point
        Dim e As Point

        b.X = CInt(XCol(0))
        b.Y = CInt(ypos)
        e.X = CInt(XCol(XCol.GetUpperBound(0)))
        e.Y = CInt(ypos)
        ev.Graphics.DrawLine(myPen, b, e)

    End Sub


End Module
