Module modValleyCrossSection

    ''' <summary>
    ''' Nothing until CreateTWDataTable runs, and every other routine in this module uses it, so
    ''' that sub must run first.
    ''' </summary>
    Public TWDataTable As DataTable
    ''' <summary>
    ''' This sub creates a datatable over which the grid of the tailwater cross section form is bound to.
    ''' </summary>
    Public Sub CreateTWDataTable()
        Dim column As DataColumn
        TWDataTable = New DataTable("TailWaterCrossSection")

        column = New DataColumn()
        column.AllowDBNull = True
        column.ColumnName = "Station"
        column.Caption = "Station" & vbCrLf & "(ft)"
        ' All three columns hold strings, so the grid accepts any typed or pasted text; numbers
        ' are only checked when sorting, through IsNumeric.
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        TWDataTable.Columns.Add(column)

        column = New DataColumn
        column.AllowDBNull = True
        column.ColumnName = "Elevation"
        column.Caption = "Elevaton (ft)"
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        TWDataTable.Columns.Add(column)

        column = New DataColumn
        column.AllowDBNull = True
        column.ColumnName = "ManningN"
        column.Caption = "Manning n"
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        TWDataTable.Columns.Add(column)

    End Sub

    ''' <summary>
    ''' This must run after CreateTWDataTable. Binding builds the grid columns in table column
    ''' order, so grid column i matches table column i.
    ''' </summary>
    Public Sub LinkTWTabletoFormGrid()
        frmValleyCrossSection1.dgTWXSection.DataSource = TWDataTable
        For i As Integer = 0 To TWDataTable.Columns.Count - 1
            frmValleyCrossSection1.dgTWXSection.Columns(i).HeaderText = TWDataTable.Columns(i).Caption
            frmValleyCrossSection1.dgTWXSection.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmValleyCrossSection1.dgTWXSection.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        ' With header-click sorting off, rows are only reordered by
        ' SortValleyCrossSectionByStation, which orders by numeric value.
        frmValleyCrossSection1.dgTWXSection.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        frmValleyCrossSection1.dgTWXSection.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
        frmValleyCrossSection1.dgTWXSection.Columns(2).SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub

    ''' <summary>
    ''' This sub is called when a new file is opened or a new file is selected from the main form.
    ''' </summary>
    Public Sub ResetTailwaterXSectionForm()
        frmValleyCrossSection1.HasPlotDone = False
        frmValleyCrossSection1.Panel1.Refresh()
        TWDataTable.Rows.Clear()
        frmValleyCrossSection1.txtChannelSlope.Text = ""
        frmValleyCrossSection1.txtLeftOverBankStation.Text = ""
        frmValleyCrossSection1.txtRightOverBankStation.Text = ""
        frmValleyCrossSection1.Panel1.Refresh()
    End Sub
    ''' <summary>
    ''' This sub creates a temporary table, which is then sorted the station value in a ascending order. The sorting for station is done by this subroutine.
    ''' The sorting for the elevation and the Manning n do not need sorting.
    ''' </summary>
    Public Sub SortValleyCrossSectionByStation()
        ' An empty table has nothing to sort.
        If (TWDataTable.Rows.Count) < 1 Then Exit Sub
        Dim v1 As Integer = 0
        Dim Stat As String
        Dim CreatedStationSortDataTable As DataTable = CreateStationSortDataTable()
        For Each row As DataRow In TWDataTable.Rows
            ' Appending "" turns a null cell into an empty string, which IsNumeric rejects.
            Stat = CStr(row.Item("Station") & "")
            ' Rows with a blank or non-numeric station are not copied, so they are deleted when
            ' the table is rebuilt below.
            If IsNumeric(Stat) Then
                Dim NewRow As DataRow = CreatedStationSortDataTable.NewRow()
                ' This keeps the original row position; the sort below does not use it.
                NewRow("index") = v1
                NewRow("StationValue") = Convert.ToDouble(Stat)
                NewRow("Station") = row.Item("Station")
                NewRow("Elevation") = row.Item("Elevation")
                NewRow("ManningN") = row.Item("ManningN")
                CreatedStationSortDataTable.Rows.Add(NewRow)
            End If
            v1 = v1 + 1
        Next

        ' If no station was numeric, exit before clearing, so the table is left exactly as it was.
        If CreatedStationSortDataTable.Rows.Count < 1 Then Exit Sub

        Dim MtView As New DataView(CreatedStationSortDataTable)
        ' The sort is on the Double copy, so stations 9, 10, 100 stay in that order. Sorting the
        ' strings would give 10, 100, 9.
        MtView.Sort = "StationValue" & " ASC"
        ' The view reads from the separate sort table, so clearing the source here loses nothing
        ' that is written back.
        TWDataTable.Rows.Clear()

        For Each rowView As DataRowView In MtView
            Dim newRow As DataRow = TWDataTable.NewRow()
            newRow("Station") = rowView("Station").ToString.Trim
            newRow("Elevation") = rowView("Elevation").ToString.Trim
            newRow("ManningN") = rowView("ManningN").ToString.Trim
            TWDataTable.Rows.Add(newRow)
        Next

    End Sub
    ''' <summary>
    ''' This function setups the sort table used in SortValleyCrossSectionByStation.
    ''' </summary>
    ''' <returns>a datatable</returns>
    Public Function CreateStationSortDataTable() As DataTable

        'this datatable will be a one to one copy of the Valley Cross Section data table, but the index and the StationValue
        'will be added for sorting

        Dim MtDT As New DataTable
        Dim MtColumn As New DataColumn()
        MtColumn.AllowDBNull = True
        MtColumn.ColumnName = "index"
        MtColumn.DataType = System.Type.GetType("System.Int32")
        MtColumn.DefaultValue = -1
        MtDT.Columns.Add(MtColumn)

        MtColumn = New DataColumn()
        MtColumn.AllowDBNull = True
        MtColumn.ColumnName = "StationValue"
        MtColumn.DataType = System.Type.GetType("System.Double")
        MtColumn.DefaultValue = -1
        MtDT.Columns.Add(MtColumn)

        MtColumn = New DataColumn()
        MtColumn.AllowDBNull = True
        MtColumn.ColumnName = "Station"
        MtColumn.Caption = "Station" & vbCrLf & "(ft)"
        MtColumn.DataType = System.Type.GetType("System.String")
        MtColumn.DefaultValue = ""
        MtDT.Columns.Add(MtColumn)

        MtColumn = New DataColumn()
        MtColumn.AllowDBNull = True
        MtColumn.ColumnName = "Elevation"
        MtColumn.Caption = "Elevaton (ft)"
        MtColumn.DataType = System.Type.GetType("System.String")
        MtColumn.DefaultValue = ""
        MtDT.Columns.Add(MtColumn)

        MtColumn = New DataColumn()
        MtColumn.AllowDBNull = True
        MtColumn.ColumnName = "ManningN"
        MtColumn.Caption = "Manning n"
        MtColumn.DataType = System.Type.GetType("System.String")
        MtColumn.DefaultValue = ""
        MtDT.Columns.Add(MtColumn)

        Return MtDT
    End Function

    ''' <summary>
    ''' This routine is called when a clipboard text is pasted to 3 cells of the grid (3 columns of data).
    ''' </summary>
    ''' <param name="tmpt1">string: field to be added to the table</param>
    ''' <param name="tmpt2">string: field to be added to the table</param>
    ''' <param name="tmpt3">string: field to be added to the table</param>
    ''' <param name="rownum">integer: row to be added to</param>
    Public Sub PasteRowIntoValleyXSectionDataTable(ByVal tmpt1 As String, ByVal tmpt2 As String, ByVal tmpt3 As String, ByVal rownum As Integer)
        ' This inserts rather than overwrites: rows at rownum and below shift down one. A rownum
        ' past the end appends the row; a negative rownum throws.
        Dim r As DataRow = TWDataTable.NewRow()
        r.Item("Station") = tmpt1
        r.Item("Elevation") = tmpt2
        r.Item("ManningN") = tmpt3
        TWDataTable.Rows.InsertAt(r, rownum)
    End Sub

    ''' <summary>
    ''' Called when updates are pasted using the clipboard.
    ''' </summary>
    ''' <param name="startRowNum">integer: indicates where to start placing clipboard text</param>
    Public Sub PasteClipBoardIntoDataTable(ByVal startRowNum As Integer)
        Dim ClipBoardRow As String = ""
        Dim CellValue1 As String = ""
        Dim CellValue2 As String = ""
        Dim CellValue3 As String = ""

        If Clipboard.ContainsText(TextDataFormat.Text) = False Then Exit Sub

        ClipBoardRow = Clipboard.GetText(TextDataFormat.Text).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)

        ' A whitespace-only clipboard is ignored. The outer Trim also drops blank lines at the
        ' start and end.
        If ClipBoardRow.Trim = String.Empty Then Exit Sub
        ClipBoardRow = ClipBoardRow.Trim

        Dim ParsedCB() As String
        Dim NumRows As Integer = 0
        Dim NumCols As Integer = 0
        Dim ParsedCells() As String
        Dim MtRowNum As Integer

        ReDim ParsedCB(0)
        ParsedCB(0) = ClipBoardRow
        ' Lines are split on CR; CRLF and LF line ends were turned into CR above.
        If InStr(ClipBoardRow, vbCr) Then
            ParsedCB = Split(ClipBoardRow, Chr(13))
        End If

        CellValue1 = ""
        CellValue2 = ""
        CellValue3 = ""

        MtRowNum = startRowNum
        NumRows = ParsedCB.Length

        If NumRows < 1 Then Exit Sub

        For j As Integer = 0 To NumRows - 1
            ParsedCB(j) = ParsedCB(j).Trim
            ' Blank lines are skipped and do not use up a target row.
            If ParsedCB(j) <> "" Then
                If InStr(ParsedCB(j), ",") Then
                    ParsedCells = ParsedCB(j).Split(","c)
                Else
                    ParsedCells = ParsedCB(j).Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)

                End If
                NumCols = ParsedCells.Length
                CellValue1 = ""
                CellValue2 = ""
                CellValue3 = ""

                If NumCols > 0 Then
                    ' Cells after the third are dropped. Missing cells stay "", so a one-cell line
                    ' fills only Station.
                    If NumCols > 3 Then
                        NumCols = 3
                    End If
                    If NumCols = 3 Then
                        CellValue3 = ParsedCells(NumCols - 1).Trim & ""
                    End If
                    CellValue1 = ParsedCells(0).Trim & ""
                    If NumCols > 1 Then
                        CellValue2 = ParsedCells(1).Trim & ""
                    End If

                    ' Pasted lines are inserted one after another from startRowNum; existing rows
                    ' are pushed down, not replaced.
                    PasteRowIntoValleyXSectionDataTable(CellValue1, CellValue2, CellValue3, MtRowNum)
                    MtRowNum = MtRowNum + 1

                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Inserts empty rows into the table.
    ''' </summary>
    ''' <param name="startRowNum">integer: where to start adding rows</param>
    ''' <param name="NumRows">integer: how many rows to add</param>
    Public Sub InsertEmptyRowsIntoDataTable(ByVal startRowNum As Integer, ByVal NumRows As Integer)
        Dim newRow As Integer
        Dim CellValue1 As String = ""
        Dim CellValue2 As String = ""
        Dim CellValue3 As String = ""

        newRow = startRowNum
        ' A NumRows of zero or less inserts nothing.
        For loopcount As Integer = 0 To NumRows - 1
            CellValue1 = ""
            CellValue2 = ""
            CellValue3 = ""

            PasteRowIntoValleyXSectionDataTable(CellValue1, CellValue2, CellValue3, newRow)
            newRow = newRow + 1
        Next
    End Sub


End Module
