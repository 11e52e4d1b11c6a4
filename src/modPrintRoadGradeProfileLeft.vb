' Prints the left overbank road grade profile to the selected printer or into a print preview, as
' a portrait two-column table of station and elevation. pd_BeginPrint resets the shared page
' state. The first pd_PrintPage call draws the title block, builds AllLines from
' LeftRoadGradeProfileDT and computes the column boundaries in xcol. lastlineprinted carries the
' resume point from page to page. AllLines(0) is a fixed header row that PrintTableHeader repeats
' at the top of every page, while data rows start at index 1.
Option Explicit On
Imports System.Drawing.Printing
Imports System.Windows.Forms

Module modPrintRoadGradeProfileLeft
    ''' <summary>
    ''' True until the first page has drawn the title and built the table; PrintTableHeader also
    ''' reads it to decide the spacing above the header.
    ''' </summary>
    Private FirstPage As Boolean
    Private AllLines As New List(Of XSectionValues)
    ''' <summary>
    ''' Column boundary x positions, one more than the column count, starting at the left margin.
    ''' </summary>
    Private xcol() As Single
    ''' <summary>
    ''' Index of the last data row drawn; 0 after the first page's setup, so printing starts after
    ''' the header row.
    ''' </summary>
    Private lastlineprinted As Integer ' 0 based


    ''' <summary>
    ''' Creates a new PrintDocument on each call; any exception from setup, preview or printing is
    ''' shown in a message box.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try
            Dim pd As System.Drawing.Printing.PrintDocument = New System.Drawing.Printing.PrintDocument

            pd.PrinterSettings.PrinterName = modPrinters.SelectedPrinter
            pd.DefaultPageSettings.Landscape = False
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
    ''' Runs at the start of every print job, so each job starts again from the title and the first
    ''' data row.
    ''' </summary>
    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        FirstPage = True
        lastlineprinted = -1
    End Sub


    Private Sub pd_PrintPage(ByVal sender As Object, _
          ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        Dim ypos As Single
        Dim nLines, PartLines As Integer
        Dim LineNumber As Integer
        PartLines = 0
        LineNumber = 0

        ypos = ev.MarginBounds.Top
        ' Starts three quarters of the way down the top margin, e.g. a top margin of 100 gives 75.
        ypos = ypos * 0.75
        Dim ypostitle As Single = ypos

        If (FirstPage) Then
            lastlineprinted = -1
            PrintMainTitle(ypostitle, ev)
            GetRoadGradeProfileLeftTableLines(AllLines)
            GetColumnSpacing(xcol, AllLines, ev)
            ' Set after the table is built so the loop below begins at index 1 and never prints
            ' the header row as data.
            lastlineprinted = 0
        End If
        ' Called while FirstPage still holds the first page's value, so only the first page's
        ' header follows the title directly.
        PrintTableHeader(ypostitle, xcol, AllLines(0), ev)
        If (FirstPage) Then
            FirstPage = False
        End If


        nLines = 0


        ' With only the header row, nLines is 0 and the loop below draws no rows.
        nLines = AllLines.Count - 1

        ev.HasMorePages = False
        ' Each row is drawn before the bottom check, so the row that crosses the bottom margin
        ' still prints on this page. A new page is requested only if rows remain, so no trailing
        ' blank page is produced.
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
    ''' Draws the bold title, then the project fields from frmSiteIdentification1 flowed left to
    ''' right and wrapped at the right margin, then the flow skew from frmOverFlowProfile1. ypos is
    ''' left 1.2 font heights below the last line.
    ''' </summary>
    Public Sub PrintMainTitle(ByRef ypos As Single, _
        ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        Dim r As Rectangle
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
        ' FontHeight is measured from the title font and is not measured again when drawFont
        ' changes, so all later spacing in this method uses the title font's height.
        FontHeight = 1.0 * ev.Graphics.MeasureString("F", titleFont).Height
        Dim P As Pen
        P = New Pen(Color.Black, 1) 'grid lines

        slabel = "LEFT OVERBANK ROAD GRADE PROFILE"
        ev.Graphics.DrawString(slabel, titleFont, Brushes.Black, LeftMargin, ypos, drawFormat)
        ypos = ypos + FontHeight

        drawFont = New System.Drawing.Font("Times New Roman", 10)
        'First line is the sitename.
        Dim CalcburstSiteID As String
        ' Seven fields, indexes 0 to 6; the loop below stops after index 6, so this size and that
        ' bound must change together.
        ReDim saVal(6) 'siteid  and Date
        saVal(0) = frmSiteIdentification1.txtProjectTitle.Text.Trim()
        saVal(1) = String.Concat("   Date: ", CStr(frmSiteIdentification1.DateTimePicker1.Value.Date))
        saVal(2) = String.Concat("   County: ", frmSiteIdentification1.cmboCounty.Text.Trim.ToUpper)
        saVal(3) = String.Concat("   Design No.: ", frmSiteIdentification1.txtDesignNumber.Text.Trim)
        saVal(4) = String.Concat("   Project: ", frmSiteIdentification1.txtProjectNumber.Text.Trim)
        saVal(5) = String.Concat("   By: ", frmSiteIdentification1.txtDesignedBy.Text.Trim)
        saVal(6) = String.Concat("   Over: ", frmSiteIdentification1.txtOver.Text.Trim)
        xpos = LeftMargin
        RightMargin = ev.MarginBounds.Right
        I = 0
        Do
            textwidth = ev.Graphics.MeasureString(saVal(I), drawFont).Width
            ' A field that would cross the right margin moves ypos down one line and is tried
            ' again from the left margin without advancing I. A field that already starts at the
            ' left margin is drawn even if it is too wide, so the loop cannot repeat forever.
            If (xpos + textwidth) > RightMargin AndAlso xpos > LeftMargin Then
                'read nextline
                ypos = ypos + FontHeight
                xpos = LeftMargin
            Else
                ev.Graphics.DrawString(saVal(I), drawFont, Brushes.Black, xpos, ypos, drawFormat)
                xpos = xpos + textwidth
                I = I + 1
                If (I > 6) Then Exit Do
            End If
        Loop

        ypos = ypos + 1.3 * FontHeight

        slabel = "FLOW SKEW (degrees): " + frmOverFlowProfile1.txtFlowSkew.Text.Trim()
        ev.Graphics.DrawString(slabel, drawFont, Brushes.Black, LeftMargin, ypos, drawFormat)


        ypos = ypos + 1.2 * FontHeight

    End Sub


    ''' <summary>
    ''' Rebuilds the list with a two-cell header row first, followed by one entry per row of
    ''' LeftRoadGradeProfileDT with each field trimmed. Rows whose fields are all blank are skipped.
    ''' </summary>
    Public Sub GetRoadGradeProfileLeftTableLines(ByRef AllLines As List(Of XSectionValues))

        AllLines = New List(Of XSectionValues)
        Dim sdata, st As String
        Dim ATopLine As XSectionValues
        Dim HasData As Boolean

        'Title line
        ATopLine = New XSectionValues
        ATopLine.ALine.Add("Station (ft)")
        ATopLine.ALine.Add("Elevation (ft)")
        AllLines.Add(ATopLine)

        sdata = ""

        HasData = False

        For Each dr As DataRow In LeftRoadGradeProfileDT.Rows
            HasData = False
            ATopLine = New XSectionValues
            Dim ar() As Object = dr.ItemArray()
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
    ''' Boundaries start at the left margin, and each column's width is its widest text, header
    ''' included, plus a "FF" gap. The column count comes from AllLines(0), the header, which always
    ''' exists here, so data rows need at least two cells.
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
        Dim ncolumns As Integer = AllLines.Item(0).ALine.Count - 1 ' 0 based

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

    ''' <summary>
    ''' Draws the header row as a box: a rule at ypos, then the text 0.2 font heights lower, then a
    ''' rule 1.2 font heights below the text, then vertical lines at every boundary spanning the
    ''' box.
    ''' </summary>
    Public Sub PrintTableHeader(ByRef ypos As Single, _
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
        Dim ySave As Single

        Dim drawFont As Font = New System.Drawing.Font("Times New Roman", 10)
        FontHeight = 1.0 * ev.Graphics.MeasureString("F", drawFont).Height
        ' On pages after the first, one extra font height separates the page top from the header.
        If Not (FirstPage) Then ypos = ypos + FontHeight


        Dim P As Pen
        P = New Pen(Color.Black, 1) 'grid lines


        'top double line.        
        p0.X = XCol(0) : p0.Y = ypos
        p1.X = XCol(XCol.GetUpperBound(0)) : p1.Y = ypos

        ev.Graphics.DrawLine(P, p0, p1)

        ySave = ypos
        ypos = ypos + 0.2 * FontHeight


        For I = 0 To TopLine.ALine.Count - 1
            'center text
            slength = ev.Graphics.MeasureString(TopLine.ALine(I).ToString, drawFont).Width
            ' Centers the text between its boundaries: with boundaries 100 and 200 and text width
            ' 40, xl = 150 - 20 = 130.
            xl = (XCol(I) + XCol(I + 1)) / 2 - slength / 2
            st = TopLine.ALine(I).ToString.Trim()
            ev.Graphics.DrawString(st, drawFont, Brushes.Black, xl, ypos, drawFormat)
        Next I

        ypos = ypos + 1.2 * FontHeight


        p0.X = XCol(0) : p0.Y = ypos
        p1.X = XCol(XCol.GetUpperBound(0)) : p1.Y = ypos

        ev.Graphics.DrawLine(P, p0, p1)

        For I = 0 To XCol.GetUpperBound(0)
            p0.X = XCol(I) : p0.Y = ySave
            p1.X = XCol(I) : p1.Y = ypos
            ev.Graphics.DrawLine(P, p0, p1)
        Next I
    End Sub


    ''' <summary>
    ''' Draws one data row and moves ypos down 1.2 font heights in total. It then closes the row
    ''' with a bottom rule and vertical lines at every boundary, from the row's top to its bottom.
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
            ' Right-justifies the cell half a "FF" width inside its right boundary: with a
            ' boundary of 200, text width 30 and deltax 20, xl = 200-30-10 = 160.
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
        drawFont.Dispose()
        P.Dispose()
    End Sub

End Module
