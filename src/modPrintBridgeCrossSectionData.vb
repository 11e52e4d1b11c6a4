' Prints the bridge cross-section report through a PrintDocument, either straight to the selected
' printer or through a preview dialog. The first page draws the title block with the project
' fields from the site identification form. It then draws a small table of the left and right
' bridge deck abutments, followed by the low structure elevation and abutment type. After that it
' loads the station/elevation rows from BridgeCrossSectionDataTable. Each table is held as a list
' of XSectionValues rows in AllLines, and GetColumnSpacing turns that list into column boundaries
' in xcol before any row is drawn. The drawing helpers take ypos by reference and advance it,
' while FirstPage and lastlineprinted carry the pagination state from one PrintPage call to the
' next.
Imports System
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows
Imports System.Windows.Forms
Imports System.Data.OleDb 'To access the oledbconnection and all that is needed
Imports System.IO.Directory
Imports Microsoft.VisualBasic.FileSystem
''' <summary>
''' One printed table row: ALine holds the cell texts from left to right, and row 0 of each table
''' holds the column headings.
''' </summary>
Public Class XSectionValues
    Public ALine As New List(Of String)
End Class

Module modPrintBridgeCrossSectionData

    ''' <summary>
    ''' True from BeginPrint until the first page's table header has been drawn; it selects the
    ''' first-page block in pd_PrintPage and suppresses the extra gap above the header in
    ''' PrintTableHeader.
    ''' </summary>
    Private FirstPage As Boolean

    ''' <summary>
    ''' Rows of the table currently being printed; GetBottomDeckTableLines and then
    ''' GetXSectionTableLines each replace it with a new list during the first page.
    ''' </summary>
    Private AllLines As New List(Of XSectionValues)
    ''' <summary>
    ''' Column boundaries in page units: xcol(0) is the left margin and xcol(k+1) is the right edge
    ''' of column k, so it holds one more entry than the table has columns.
    ''' </summary>
    Private xcol() As Single

    ''' <summary>
    ''' Index in AllLines of the last row already drawn; the next page resumes at the row after it.
    ''' </summary>
    Private lastlineprinted As Integer

    ''' <summary>
    ''' Builds a new PrintDocument on every call, so pd_BeginPrint resets pagination each time; any
    ''' exception raised while setting up or printing is shown in a message box instead of
    ''' propagating.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try

            ' Create a Printer object
            Dim pd As New PrintDocument()

            'Default Printer
            pd.PrinterSettings.PrinterName = SelectedPrinter

            ' Don't set object as Device field for compatibility
            pd.DefaultPageSettings.Landscape = False

            ' Add event handlers
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint
            ' PrintPage is raised once per page until a handler leaves HasMorePages False.
            AddHandler pd.PrintPage, AddressOf pd_PrintPage

            ' Preview the report on the screen first
            If DoPreview Then
                ' ShowDialog blocks until the preview window closes, and only then are the dialog
                ' and document disposed.
                Dim pd_preview As New PrintPreviewDialog()
                pd_preview.Document = pd
                pd_preview.ShowDialog()
                pd_preview.Dispose()
                pd.Dispose()

            Else
                pd.Print()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Resets pagination before the first page is rendered.
    ''' </summary>
    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal ev As PrintEventArgs)
        FirstPage = True
        lastlineprinted = -1
    End Sub

    ''' <summary>
    ''' The first page gets the title, the abutment table, the elevation lines and then the
    ''' cross-section table from its first data row; later pages get only the cross-section heading
    ''' row and the rows after lastlineprinted.
    ''' </summary>
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)

        Dim ColNo As Integer = 0
        Dim LineNo As Integer = 0
        Dim MarginHeight As Single = ev.MarginBounds.Top
        ' Starts at three quarters of the top margin; for example, a top margin of 100 puts the
        ' first line at 75.
        Dim topY As Single = MarginHeight * 0.75
        Dim ypos As Single = topY


        If FirstPage Then
            lastlineprinted = -1
            PrintMainTitle(ypos, ev)

            ' AllLines and xcol are passed by reference, so these calls replace the module fields
            ' themselves.
            GetBottomDeckTableLines(AllLines)
            GetColumnSpacing(xcol, AllLines, ev)

            PrintTopLineOfTable(ypos, xcol, ev)

            ' Starting from lastlineprinted + 1 = 0, this loop draws every abutment row, including
            ' heading row 0, right-aligned like a data row beneath the rule from
            ' PrintTopLineOfTable.
            ColNo = AllLines.Count - 1
            ev.HasMorePages = False
            For LineNo = lastlineprinted + 1 To ColNo
                PrintDataPoint(ypos, xcol, AllLines(LineNo), ev)
                ' The bottom check runs after a row is drawn, so the row that crosses the margin
                ' stays on this page and only the rows after it move over.
                If ypos > ev.MarginBounds.Bottom Then
                    If LineNo < ColNo Then
                        ev.HasMorePages = True
                        lastlineprinted = LineNo
                        Exit Sub
                    End If
                End If
            Next

            PrintLowStructureElevation(ypos, ev)
            ' Switches AllLines to the cross-section table and recomputes xcol, because the two
            ' tables have different columns and widths.
            GetXSectionTableLines(AllLines)
            GetColumnSpacing(xcol, AllLines, ev)
            ' 0 marks the heading row as done, so the loop below starts with the first data row at
            ' index 1.
            lastlineprinted = 0

        End If

        ' Every page repeats the cross-section heading row at the current ypos.
        PrintTableHeader(ypos, xcol, AllLines(0), ev)

        If FirstPage Then
            FirstPage = False
        End If


        ColNo = AllLines.Count - 1
        ev.HasMorePages = False
        ' On a continuation page this resumes one past the row stored when the previous page
        ' filled up.
        For LineNo = lastlineprinted + 1 To ColNo
            PrintDataPoint(ypos, xcol, AllLines(LineNo), ev)
            If ypos > ev.MarginBounds.Bottom Then
                If LineNo < ColNo Then
                    ev.HasMorePages = True
                    lastlineprinted = LineNo
                    Exit Sub
                End If

            End If
        Next

    End Sub
    ''' <summary>
    ''' Writes the low structure elevation and the abutment type on two lines, starting half a line
    ''' below the table, and leaves ypos 1.5 lines further down for the next table.
    ''' </summary>
    Public Sub PrintLowStructureElevation(ByRef ypos As Single, ByVal ev As PrintPageEventArgs)
        Dim xpos As Single = ev.MarginBounds.Left
        Dim StringToPrint As String
        Dim Height As Single = 0

        Dim TextFont As Font
        Dim drawformat As New StringFormat

        TextFont = New Font("Times New Roman", 10)

        ' Line height is taken from one capital letter in the 10-point font, and all spacing here
        ' is a multiple of it.
        Height = 1 * ev.Graphics.MeasureString("F", TextFont).Height

        StringToPrint = ""

        ypos = ypos + Height * 0.5


        StringToPrint = "Low Bridge Structure Elevation (ft): " & frmBridgeCrossSection1.txtLowStructureElevation.Text.Trim

        ev.Graphics.DrawString(StringToPrint, TextFont, Brushes.Black, xpos, ypos, drawformat)

        ypos = ypos + Height
        StringToPrint = "Bridge Abutment Type: " & frmBridgeCrossSection1.cmboBridgeAbutmentType.Text.Trim

        ev.Graphics.DrawString(StringToPrint, TextFont, Brushes.Black, xpos, ypos, drawformat)

        ypos = ypos + 1.5 * Height

    End Sub

    ''' <summary>
    ''' Draws a horizontal rule from the first to the last column boundary; it does not move ypos,
    ''' so the next row starts on the rule.
    ''' </summary>
    Public Sub PrintTopLineOfTable(ByRef ypos As Single, ByRef XCol() As Single, ByVal ev As PrintPageEventArgs)

        Dim MyPen As Pen = New Pen(Drawing.Color.Black, 1)
        Dim p1 As Point
        Dim p2 As Point

        ' Point holds integers, so the Single boundary and ypos values are converted to whole
        ' units here.
        p1.X = XCol(0)
        p1.Y = ypos
        p2.X = XCol(XCol.GetUpperBound(0))
        p2.Y = ypos

        ev.Graphics.DrawLine(MyPen, p1, p2)
    End Sub

    ''' <summary>
    ''' Draws the bold title, then flows the seven project fields left to right with wrapping at the
    ''' right margin, then the abutment table caption; ypos ends below that caption.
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

        Dim xpos As Single
        Dim i As Integer
        Dim msg As String
        Dim Height As Single
        Dim WordWidth1 As Single
        Dim TextFont As Font
        Dim TextFont2 As Font
        Dim drawformat As StringFormat
        Dim topline() As String

        Dim wordWidth As Single
        Dim nextPos As Single
        Dim maxPos As Single

        Dim rect As Rectangle = ev.MarginBounds
        xpos = rect.Left

        TextFont2 = New Font("Times New Roman", 12)

        Height = 0
        WordWidth1 = 0
        nextPos = 0
        drawformat = New StringFormat

        TextFont = New Font("Times New Roman", 11, FontStyle.Bold)
        ' Height comes from the 11-point bold font and is used for every line advance in this
        ' method, including the 10-point field lines.
        Height = 1 * ev.Graphics.MeasureString("F", TextFont).Height

        msg = "BRIDGE CROSS-SECTION"
        ev.Graphics.DrawString(msg, TextFont, Brushes.Black, xpos, ypos, drawformat)
        ypos = ypos + Height

        ReDim topline(6)

        TextFont2 = New Font("Times New Roman", 10)

        topline(0) = frmSiteIdentification1.txtProjectTitle.Text.Trim
        topline(1) = "   Date: " & CStr(frmSiteIdentification1.DateTimePicker1.Value.Date)
        topline(2) = "   County: " & frmSiteIdentification1.cmboCounty.Text.Trim.ToUpper
        topline(3) = "   Design No.: " & frmSiteIdentification1.txtDesignNumber.Text.Trim
        topline(4) = "   Project: " & frmSiteIdentification1.txtProjectNumber.Text.Trim
        topline(5) = "   By: " & frmSiteIdentification1.txtDesignedBy.Text.Trim
        topline(6) = "   Over: " & frmSiteIdentification1.txtOver.Text.Trim

        nextPos = xpos
        maxPos = ev.MarginBounds.Right
        i = 0
        Do
            wordWidth = ev.Graphics.MeasureString(topline(i), TextFont2).Width
            ' A field that does not fit starts a new line only if the current line already holds
            ' something; at the start of a line it is drawn even when wider than the margin, so i
            ' always advances and the loop ends.
            If (nextPos + wordWidth > maxPos) And nextPos > xpos Then
                ypos += Height
                nextPos = xpos
            Else
                ev.Graphics.DrawString(topline(i), TextFont2, Brushes.Black, nextPos, ypos, drawformat)
                nextPos += wordWidth
                i += 1
            End If
        Loop While i <= 6

        ' Leaves one and a half lines after the last field line.
        ypos = ypos + 1.5 * Height

        msg = "Bridge Deck Bottom Location"
        ev.Graphics.DrawString(msg, TextFont2, Brushes.Black, xpos, ypos, drawformat)
        ypos = ypos + 1.1 * Height

    End Sub

    ''' <summary>
    ''' Builds a three-row table: a heading row with a blank first cell, then the left and right
    ''' abutment rows with trimmed station and elevation texts taken from the form.
    ''' </summary>
    Public Sub GetBottomDeckTableLines(ByRef AllLines As List(Of XSectionValues))
        Dim Entry As String = ""

        AllLines = New List(Of XSectionValues)
        Dim tempData As New XSectionValues
        tempData.ALine.Add("")
        tempData.ALine.Add("Station (ft)")
        tempData.ALine.Add("Elevation (ft)")

        AllLines.Add(tempData)

        tempData = New XSectionValues
        tempData.ALine.Add("Left Abutment")

        Entry = frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text.Trim
        tempData.ALine.Add(Entry)
        Entry = frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text.Trim
        tempData.ALine.Add(Entry)

        AllLines.Add(tempData)


        tempData = New XSectionValues
        tempData.ALine.Add("Right Abutment")

        Entry = frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text.Trim
        tempData.ALine.Add(Entry)
        Entry = frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text.Trim
        tempData.ALine.Add(Entry)

        AllLines.Add(tempData)

    End Sub
    ''' <summary>
    ''' Makes each column as wide as its widest cell in any row plus the width of "FF" as padding;
    ''' for example, a left margin of 100, widest cells of 60 and 80, and padding 12 give XCol
    ''' values of 100, 172 and 264.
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
        ' The heading row fixes the column count, so every other row must have at least that many
        ' cells for the measuring loop.
        MaxCols = AllLines(0).ALine.Count - 1

        ' ReDim discards the previous boundaries and sizes the array for one left edge plus one
        ' right edge per column.
        ReDim XCol(MaxCols + 1)
        XCol(0) = ev.MarginBounds.Left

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
    ''' Draws one row with each cell right-aligned in its column, then a bottom rule and a vertical
    ''' line at every boundary from the row's top to its bottom, so consecutive rows form a closed
    ''' grid; ypos advances 1.2 line heights in total.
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

        ypos = ypos + 0.1 * Height
        For cp = 0 To TopLine.ALine.Count - 1
            TextWidth = ev.Graphics.MeasureString(TopLine.ALine(cp).ToString, TextFont).Width
            ' Places the text at the column's right edge less half the padding; for example, a
            ' 40-wide cell in a column ending at 172 with padding 12 is drawn from 126.
            NextColToRight = XCol(cp + 1) - TextWidth - WordWidth1 / 2

            spmsg = TopLine.ALine(cp).ToString.Trim

            ev.Graphics.DrawString(spmsg, TextFont, Brushes.Black, NextColToRight, ypos, drawformat)

        Next cp

        ypos = ypos + 1.1 * Height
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
    End Sub

    ''' <summary>
    ''' Builds the cross-section table: a two-cell heading row, then one row per data table row with
    ''' each field trimmed; rows whose fields are all blank are left out, so they never print as
    ''' empty grid rows.
    ''' </summary>
    Public Sub GetXSectionTableLines(ByRef AllLines As List(Of XSectionValues))

        Dim tData As DataRow
        Dim fld As String
        Dim RecordHasData As Boolean

        AllLines = New List(Of XSectionValues)
        Dim tempData As New XSectionValues

        tempData.ALine.Add("Station (ft)")
        tempData.ALine.Add("Elevation (ft)")

        AllLines.Add(tempData)
        RecordHasData = False

        For Each tData In BridgeCrossSectionDataTable.Rows

            ' Reset for each row, so a filled field keeps only its own row.
            RecordHasData = False
            tempData = New XSectionValues
            For Each fld In tData.ItemArray
                tempData.ALine.Add(fld.Trim & "")
                If fld.Trim <> "" Then
                    RecordHasData = True
                End If

            Next

            If RecordHasData Then
                AllLines.Add(tempData)
            End If

        Next

    End Sub
    ''' <summary>
    ''' Draws a heading row centred in each column between two rules with vertical separators and
    ''' advances ypos 1.4 line heights; on pages after the first it first drops one line.
    ''' </summary>
    Public Sub PrintTableHeader(ByRef ypos As Single, ByRef XCol() As Single, ByVal TopLine As XSectionValues, ByVal ev As PrintPageEventArgs)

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
        Dim NextColToRight As Single = 0
        Dim p1 As Point
        Dim p2 As Point

        drawformat = New StringFormat

        TextFont = New Font("Times New Roman", 10)
        Height = 1 * ev.Graphics.MeasureString("F", TextFont).Height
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

        For cp = 0 To TopLine.ALine.Count - 1
            TextWidth = ev.Graphics.MeasureString(TopLine.ALine(cp).ToString, TextFont).Width
            ' Places the text at the column centre less half the text width; for example, a
            ' 40-wide heading between boundaries 100 and 172 starts at 116.
            NextColToRight = (XCol(cp) + XCol(cp + 1)) / 2 - TextWidth / 2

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


    End Sub

End Module
