''' <summary>
''' Manages the valley stage calculation table: it creates four text columns, binds them to the
''' stage-calculation form's grid, resets the table on file open or new, fills it cell by cell while
''' a file is read, and inserts blank or clipboard-pasted rows. CreateValleyStageCalcsDataTable must
''' run first, because every other routine uses ValleyStageCalcsDataTable. Blank rows and pasted
''' lines both go through PasteRowIntoValleyQCalsDataTable, which places each row at a given index
''' and shifts later rows down.
''' </summary>
Module modValleyStageCalcs

    Public ValleyStageCalcsDataTable As DataTable

    Public Sub CreateValleyStageCalcsDataTable()
        Dim column As DataColumn
        ValleyStageCalcsDataTable = New DataTable("ValleyStageCalcs")

        column = New DataColumn()
        column.AllowDBNull = True
        ' The column name contains a space, so any lookup must use exactly "Return Period".
        column.ColumnName = "Return Period"
        column.Caption = "Return Period" & vbCrLf & "(Years)"
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        ValleyStageCalcsDataTable.Columns.Add(column)


        column = New DataColumn()
        column.AllowDBNull = True
        column.ColumnName = "Q"
        column.Caption = "Q" & vbCrLf & "(ft^3/s)"
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        ValleyStageCalcsDataTable.Columns.Add(column)



        column = New DataColumn()
        column.AllowDBNull = True
        column.ColumnName = "Stage"
        column.Caption = "Stage" & vbCrLf & "(ft)"
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        ValleyStageCalcsDataTable.Columns.Add(column)

        column = New DataColumn()
        column.AllowDBNull = True
        column.ColumnName = "Depth"
        column.Caption = "Depth" & vbCrLf & "(ft)"
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        ValleyStageCalcsDataTable.Columns.Add(column)
    End Sub

    ''' <summary>
    ''' Grid columns are addressed by the table's column positions, so the four columns keep the
    ''' order Return Period, Q, Stage, Depth.
    ''' </summary>
    Public Sub LinkValleyStageCalcsTabletoFormGrid()
        frmValleyStageCalcs1.dgStageCalcs.DataSource = ValleyStageCalcsDataTable
        For i As Integer = 0 To ValleyStageCalcsDataTable.Columns.Count - 1
            frmValleyStageCalcs1.dgStageCalcs.Columns(i).HeaderText = ValleyStageCalcsDataTable.Columns(i).Caption
            frmValleyStageCalcs1.dgStageCalcs.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmValleyStageCalcs1.dgStageCalcs.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmValleyStageCalcs1.dgStageCalcs.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
    End Sub
    ''' <summary>
    ''' This routine is called when a new file is opened or a new file is selected from the main form.
    ''' </summary>
    Public Sub ResetValleyStageCalcsFormOnFileOpenOrFileNew()
        frmValleyStageCalcs1.HasPlotDone = False
        ValleyStageCalcsDataTable.Rows.Clear()
        ' Selecting the given-Q option restores it as the form's default choice when a file is
        ' opened or started.
        frmValleyStageCalcs1.radbtnGivenQ.Checked = True
        frmValleyStageCalcs1.Panel1.Refresh()
        ActivePlot = False
    End Sub

    ''' <summary>
    ''' i is a 1-based row number that must be at least 1, and j is a 0-based column index. Missing
    ''' rows are appended first, so cells can arrive in any order. For example, with 2 rows and i =
    ''' 5, three blank rows are added, giving 5 rows, and the value goes into row index 4.
    ''' </summary>
    Public Sub AddValleyStageCalcsFromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal Tmptext As String)
        While (i - 1 > ValleyStageCalcsDataTable.Rows.Count - 1)
            Dim NewRow As DataRow = ValleyStageCalcsDataTable.NewRow()
            ValleyStageCalcsDataTable.Rows.Add(NewRow)
        End While
        ValleyStageCalcsDataTable.Rows(i - 1)(j) = Tmptext.Trim
    End Sub

    ''' <summary>
    ''' Builds one row from the four values and inserts it at index rownum. Rows at and after that
    ''' index move down by one, and a position at or past the row count appends the row.
    ''' </summary>
    Public Sub PasteRowIntoValleyQCalsDataTable(ByVal tmpt1 As String, ByVal tmpt2 As String, ByVal tmpt3 As String, ByVal tmpt4 As String, ByVal rownum As Integer)
        Dim newRow As DataRow = ValleyStageCalcsDataTable.NewRow
        newRow.Item("Return Period") = tmpt1
        newRow.Item("Q") = tmpt2
        newRow.Item("Stage") = tmpt3
        newRow.Item("Depth") = tmpt4

        ValleyStageCalcsDataTable.Rows.InsertAt(newRow, rownum)
    End Sub

    ''' <summary>
    ''' This routine inserts empty rownums into a table.
    ''' </summary>
    ''' <param name="startRowNum">indicates where to start adding rows</param>
    ''' <param name="NumRows">indicates how many rows to add</param>
    Public Sub InsertEmptyRowsIntoDataTable(ByVal startRowNum As Integer, ByVal NumRows As Integer)
        Dim newRow As Integer
        Dim CellValue1 As String = ""
        Dim CellValue2 As String = ""
        Dim CellValue3 As String = ""
        Dim CellValue4 As String = ""

        ' Each blank row goes one index after the previous one, so the new rows stay together. For
        ' example, start 2 with 3 rows puts blanks at 2, 3 and 4, and the old row 2 moves to 5. A
        ' NumRows of zero or less adds nothing.
        newRow = startRowNum
        For loopcount As Integer = 0 To NumRows - 1
            CellValue1 = ""
            CellValue2 = ""
            CellValue3 = ""
            CellValue4 = ""

            PasteRowIntoValleyQCalsDataTable(CellValue1, CellValue2, CellValue3, CellValue4, newRow)
            newRow = newRow + 1
        Next
    End Sub

    ''' <summary>
    ''' Called when updates are pasted using the clipboard.
    ''' </summary>
    ''' <param name="startRowNum">indicates where to start placing clipboard text</param>
    Public Sub PasteClipBoardIntoDataTable(ByVal startRowNum As Integer)
        Dim ClipBoardRow As String = ""
        Dim CellValue1 As String = ""
        Dim CellValue2 As String = ""
        Dim CellValue3 As String = ""
        Dim CellValue4 As String = ""

        If Clipboard.ContainsText(TextDataFormat.Text) = False Then Exit Sub

        ' CRLF is replaced before lone LF, so each Windows line end becomes a single CR rather
        ' than two.
        ClipBoardRow = Clipboard.GetText(TextDataFormat.Text).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)

        ' Clipboard text that is empty or only whitespace adds no rows.
        If ClipBoardRow.Trim = String.Empty Then Exit Sub
        ClipBoardRow = ClipBoardRow.Trim

        Dim ParsedCB() As String
        Dim numCellsInClipBoard As Integer = 0
        Dim CellsInClipBoard As Integer = 0
        Dim ParsedCells() As String
        Dim CellValue() As String
        Dim MtRowNum As Integer
        Dim NumCellsToFill As Integer

        ReDim ParsedCB(0)
        ParsedCB(0) = ClipBoardRow
        ' Lines are split on CR; CRLF and LF line ends were turned into CR above.
        If InStr(ClipBoardRow, vbCr) Then
            ParsedCB = Split(ClipBoardRow, Chr(13))
        End If

        CellValue1 = ""
        CellValue2 = ""
        CellValue3 = ""
        CellValue4 = ""

        ' NumCellsToFill is the highest index, not a count, so CellValue gets four slots, 0 to 3,
        ' one per table column.
        NumCellsToFill = 3

        ReDim CellValue(NumCellsToFill)

        MtRowNum = startRowNum
        numCellsInClipBoard = ParsedCB.Length

        If numCellsInClipBoard < 1 Then Exit Sub
        Dim m As Integer = 0
        Dim n As Integer

        For j As Integer = 0 To numCellsInClipBoard - 1
            ParsedCB(j) = ParsedCB(j).Trim
            If ParsedCB(j) <> "" Then
                ' A line containing any comma is split on commas only, and empty fields are kept.
                ' For example, "10,,5" gives Return Period 10, an empty Q and Stage 5.
                If InStr(ParsedCB(j), ",") Then
                    ParsedCells = ParsedCB(j).Split(","c)
                Else
                    ' Split with no arguments breaks on whitespace but keeps empty entries, so two
                    ' spaces between values create an empty field that takes up a column.
                    ParsedCells = ParsedCB(j).Split()

                End If
                CellsInClipBoard = ParsedCells.Length
                CellValue1 = ""
                CellValue2 = ""
                CellValue3 = ""
                CellValue4 = ""

                ' All four slots are reset for every line, so a short line never inherits values
                ' from the line before it.
                For n = 0 To NumCellsToFill
                    CellValue(n) = ""
                Next

                If CellsInClipBoard > 0 Then
                    ' A line with more than four fields is cut to the first four, and the extra
                    ' fields are dropped.
                    If CellsInClipBoard > (NumCellsToFill + 1) Then
                        CellsInClipBoard = (NumCellsToFill + 1)
                    End If

                    ' Fields fill the columns from left to right. For example, "100 2500" fills
                    ' Return Period 100 and Q 2500 and leaves Stage and Depth empty.
                    For m = 0 To CellsInClipBoard - 1
                        CellValue(m) = ParsedCells(m).Trim & ""
                    Next

                    PasteRowIntoValleyQCalsDataTable(CellValue(0), CellValue(1), CellValue(2), CellValue(3), MtRowNum)
                    ' The target index advances only when a line produced a row, so blank
                    ' clipboard lines leave no gaps in the table.
                    MtRowNum = MtRowNum + 1

                End If
            End If
        Next

    End Sub
End Module
