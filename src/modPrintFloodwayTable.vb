' Prints the floodway calculation results as a landscape ruled table, either to the selected
' printer or into a print preview dialog. SendToPrinter attaches pd_BeginPrint and pd_PrintPage to
' a new PrintDocument. pd_BeginPrint resets the module-level page state. The first pd_PrintPage
' call of a job draws the title, loads the non-blank rows of FloodwayCalcsDataTable into AllLines
' and computes the column boundaries in xcol. Every page then draws a top rule and as many rows as
' fit, and records the last row drawn so the next page resumes after it.
Imports System.Drawing.Printing
Imports System.Windows.Forms


Module modPrintFloodwayTable
    ''' <summary>
    ''' True until the current job's first page has drawn the title and built the table;
    ''' pd_BeginPrint sets it again.
    ''' </summary>
    Private FirstPage As Boolean
    Private AllLines As New List(Of XSectionValues)
    ''' <summary>
    ''' Column boundary x positions, with one more entry than there are columns, starting at the
    ''' left margin.
    ''' </summary>
    Private xcol() As Single
    ''' <summary>
    ''' -1 means no row has been printed yet; after a page break it holds the index of the last row
    ''' drawn.
    ''' </summary>
    Private lastlineprinted As Integer ' 0 based

    ''' <summary>
    ''' Builds a fresh PrintDocument on each call; any exception during setup, preview or printing
    ''' is shown in a message box instead of being passed on.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try
            Dim pd As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument

            pd.PrinterSettings.PrinterName = modPrinters.SelectedPrinter
            pd.DefaultPageSettings.Landscape = True
            ' AddHandler the delegate to the event
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint


            '.Print calls the OnPrintPage event.This is the event where the drawing code goes.
            If DoPreview Then
                Dim ppvw As PrintPreviewDialog
                ppvw = New PrintPreviewDialog()
                ppvw.Document = pd

                ppvw.ShowDialog()
                ppvw.Dispose()
            Else
                pd.Print()
            End If
            pd.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Runs at the start of each print job, so every job starts again from the title and the first
    ''' row.
    ''' </summary>
    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal ev As PrintEventArgs)
        FirstPage = True
        lastlineprinted = -1
    End Sub


    Private Sub pd_PrintPage(ByVal sender As Object, _
          ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim ypos As Single
        Dim nLines As Integer
        Dim LineNumber As Integer

        ypos = ev.MarginBounds.Top
        ' Content starts at three quarters of the top margin, so the title sits above the margin;
        ' e.g. a top margin of 100 gives 75.
        ypos = ypos * 0.75
        Dim ypostitle As Single = ypos

        ' The title, row list and column positions are produced once per job; later pages start
        ' directly with the table at the same height.
        If (FirstPage) Then
            PrintMainTitle(ypostitle, ev)
            ' GetColumnSpacing takes the column count from the first line; with no lines there are
            ' no columns.
            GetTableLines(AllLines)
            GetColumnSpacing(xcol, AllLines, ev)
        End If
        If (FirstPage) Then
            FirstPage = False
        End If


        nLines = 0
        LineNumber = 0

        ' nLines is the last valid index, or -1 when there are no rows, in which case the loop
        ' below draws nothing.
        nLines = AllLines.Count - 1

        ev.HasMorePages = False

        PrintTopLineOfTable(ypostitle, xcol, ev)
        ' The bottom check runs after a row is drawn, so the row that crosses the bottom margin is
        ' still printed on this page. A new page is requested only while rows remain, so ending
        ' exactly at the margin adds no blank page.
        For LineNumber = lastlineprinted + 1 To nLines
            PrintDataPoint(ypostitle, xcol, AllLines(LineNumber), ev)
            If ypostitle > ev.MarginBounds.Bottom AndAlso _
                LineNumber < nLines Then
                ev.HasMorePages = True
                lastlineprinted = LineNumber
                Exit For
            End If
        Next
        Exit Sub

    End Sub


    ''' <summary>
    ''' Joins the computation mode, allowable rise and manual encroachment stations shown on
    ''' frmFloodway1 into one comma-separated line for the title block.
    ''' </summary>
    Public Function GetCalcParms() As String
        Dim st As String = ""
        st = "Mode: " & frmFloodway1.lblCompMode.Text.Trim
        st = st & ", Allowable Rise (ft): " & frmFloodway1.lblAllowableRise.Text.Trim
        st = st & ", Manual Left Encroachment Station (ft): " & frmFloodway1.lblEncroachmentManStationLeft.Text.Trim
        st = st & ", Manual Right Encroachment Station (ft): " & frmFloodway1.lblEncroachmentManStationRight.Text.Trim
        Return st
    End Function
#Region "Top Line of table"
    ''' <summary>
    ''' Draws a rule across the full table width at ypos without moving ypos; XCol must already hold
    ''' the boundaries from GetColumnSpacing.
    ''' </summary>
    Public Sub PrintTopLineOfTable(ByRef ypos As Single, _
                         ByRef XCol() As Single, _
                         ByVal ev As System.Drawing.Printing.PrintPageEventArgs)


        Dim p As Pen
        p = New Pen(Color.Black, 1) 'grid lines
        Dim p0, p1 As Point
        p0.X = XCol(0) : p0.Y = ypos
        p1.X = XCol(XCol.GetUpperBound(0)) : p1.Y = ypos

        ev.Graphics.DrawLine(p, p0, p1)


    End Sub

#End Region
#Region "PrintDataPoint"
    ''' <summary>
    ''' Draws one row starting at ypos and moves ypos down 1.2 font heights in total (0.1 above the
    ''' text, 1.1 below it). It then draws the row's bottom rule and a vertical line at every column
    ''' boundary, from the row's top to its bottom.
    ''' </summary>
    Public Sub PrintDataPoint(ByRef ypos As Single, _
                        ByRef XCol() As Single, _
                        ByVal TopLine As XSectionValues, _
                        ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim LeftMargin As Single = ev.MarginBounds.Left
        Dim deltax As Single
        Dim I As Integer
        Dim st As String
        Dim textxpos As Single
        Dim FontHeight As Single = 0
        Dim LineXpos As Single = 0
        Dim p0, p1 As Point
        Dim drawFormat As New StringFormat
        Dim slabel As String = ""
        Dim slength, textwidth As Single
        Dim xl As Single = 0
        Dim ystart As Single

        Dim drawFont As Font = New System.Drawing.Font("Times New Roman", 10)
        FontHeight = 1.0 * ev.Graphics.MeasureString("F", drawFont).Height
        Dim P As Pen
        P = New Pen(Color.Black, 1) 'grid lines
        deltax = ev.Graphics.MeasureString("FF", drawFont).Width
        ystart = ypos
        ypos = ypos + (0.1 * FontHeight)
        For I = 0 To TopLine.ALine.Count - 1
            'right justify the strings
            slength = ev.Graphics.MeasureString(TopLine.ALine(I).ToString, drawFont).Width
            ' Right-justifies each cell half a "FF" width inside its right boundary: with
            ' XCol(I+1)=300, text width 40 and deltax 20, the text starts at 300-40-10=250.
            xl = XCol(I + 1) - slength - deltax / 2
            st = TopLine.ALine(I).ToString.Trim()
            ev.Graphics.DrawString(st, drawFont, Brushes.Black, xl, ypos, drawFormat)
        Next I


        ypos = ypos + 1.1 * FontHeight

        p0.X = XCol(0) : p0.Y = ypos
        p1.X = XCol(XCol.GetUpperBound(0)) : p1.Y = ypos

        ev.Graphics.DrawLine(P, p0, p1)

        For I = 0 To XCol.GetUpperBound(0)
            p0.X = XCol(I) : p0.Y = ystart
            p1.X = XCol(I) : p1.Y = ypos
            ev.Graphics.DrawLine(P, p0, p1)
        Next I
        P.Dispose()
        drawFont.Dispose()
    End Sub
#End Region


#Region "PrintMainTitle"
    ''' <summary>
    ''' Draws the bold title, the site identification line and the calculation-parameter line at the
    ''' left margin, advancing ypos past each; the block ends 1.1 font heights below the parameter
    ''' line.
    ''' </summary>
    Public Sub PrintMainTitle(ByRef ypos As Single, _
                ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim LeftMargin As Single = ev.MarginBounds.Left
        Dim slabel As String
        Dim FontHeight, RightMargin As Single
        Dim LineXpos As Single = 0
        Dim drawFormat As New StringFormat
        Dim slength, textwidth As Single
        Dim xl As Single = 0
        Dim I As Integer
        Dim y As Single
        Dim saVal() As String
        Dim xpos, ymaxpos As Single

        Dim drawFont As Font = New System.Drawing.Font("Times New Roman", 12)
        Dim titleFont As Font = New System.Drawing.Font("Times New Roman", 11, FontStyle.Bold)
        FontHeight = 1.0 * ev.Graphics.MeasureString("F", titleFont).Height
        Dim P As Pen
        P = New Pen(Color.Black, 1) 'grid lines

        slabel = "VALLEY FLOODWAY RESULTS"
        ev.Graphics.DrawString(slabel, titleFont, Brushes.Black, LeftMargin, ypos, drawFormat)
        ypos = ypos + FontHeight

        drawFont = New System.Drawing.Font("Times New Roman", 10)
        FontHeight = 1.0 * ev.Graphics.MeasureString("F", drawFont).Height

        slabel = SiteIDString

        ev.Graphics.DrawString(slabel, drawFont, Brushes.Black, LeftMargin, ypos, drawFormat)
        ypos = ypos + 1.8 * FontHeight


        slabel = GetCalcParms()
        ev.Graphics.DrawString(slabel, drawFont, Brushes.Black, LeftMargin, ypos, drawFormat)

        ypos = ypos + 1.1 * FontHeight

    End Sub
#End Region

    ''' <summary>
    ''' Replaces the passed list with one XSectionValues per row of FloodwayCalcsDataTable, holding
    ''' each field as trimmed text. A row whose fields are all blank is dropped and takes no space
    ''' in the printed table.
    ''' </summary>
    Public Sub GetTableLines(ByRef AllLines As List(Of XSectionValues))

        AllLines = New List(Of XSectionValues)
        Dim sdata, st As String
        Dim ATopLine As XSectionValues
        Dim HasData As Boolean
        sdata = ""

        ATopLine = New XSectionValues

        HasData = False

        For Each dr As DataRow In FloodwayCalcsDataTable.Rows
            HasData = False
            ATopLine = New XSectionValues
            Dim ar() As Object = dr.ItemArray()
            ' Each ItemArray element is converted to String as it is assigned to sdata.
            For Each sdata In ar
                ATopLine.ALine.Add(String.Concat(sdata.Trim, ""))
                If sdata.Trim <> "" Then HasData = True
            Next sdata
            If (HasData) Then
                AllLines.Add(ATopLine)
            End If
        Next dr


    End Sub



    ''' <summary>
    ''' Sets XCol(0) to the left margin. Each next boundary is the previous one plus the widest text
    ''' in that column plus the width of "FF"; e.g. a left margin of 100, widest text 60 and gap 20
    ''' give XCol(1)=180. The column count comes from the first row, so every row needs at least
    ''' that many cells.
    ''' </summary>
    Public Sub GetColumnSpacing(ByRef XCol() As Single, _
               ByRef AllLines As List(Of XSectionValues), _
                ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim minspacing As Single
        Dim strwidth As Single
        Dim line, col As Integer
        Dim drawFont As Font

        Dim xpos As Single

        Dim nlines As Integer = AllLines.Count - 1 ' 0 based.
        ' With no rows XCol holds only the left margin, so the rules drawn later have zero length.
        Dim ncolumns As Integer = If(AllLines.Count > 0, AllLines.Item(0).ALine.Count - 1, -1) ' 0 based

        ReDim XCol(ncolumns + 1)

        XCol(0) = ev.MarginBounds.Left 'starting margin.
        line = 0
        col = 0
        drawFont = New Font("Times New Roman", 10)
        minspacing = ev.Graphics.MeasureString("FF", drawFont).Width


        For col = 0 To ncolumns
            xpos = 0.0
            For line = 0 To nlines
                strwidth = ev.Graphics.MeasureString(AllLines(line).ALine(col), drawFont).Width
                If (strwidth > xpos) Then xpos = strwidth
            Next
            XCol(col + 1) = XCol(col) + xpos + minspacing
        Next
    End Sub

End Module
