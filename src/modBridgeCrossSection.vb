Module modBridgeCrossSection
    Public BridgeCrossSectionDataTable As DataTable

    ''' <summary>
    ''' The table must exist before it is linked to the grid, because linking reads its columns by
    ''' index.
    ''' </summary>
    Public Sub RunAtStartUp()
        CreateBridgeCrossSectionDataTable()
        LinkBridgeCrossSectionTabletoFormGrid()
        LoadComboBoxWithAbutmentTypes()
    End Sub

    Public Sub LoadComboBoxWithAbutmentTypes()
        'Loads the form's combo box with abutment types from knowledge base 
        Dim I As Integer
        Dim sAbutType(0) As String
        sAbutType(0) = ""
        ' Element 0 is only a placeholder. The loop below starts at 1, so whatever AbutmentNames
        ' leaves in element 0 never reaches the combo box. If the array still has one element on
        ' return, UBound is 0 and the list stays empty.
        AbutmentNames(sAbutType)
        'after return from call sAbutType() will be an array of abutment types

        frmBridgeCrossSection1.cmboBridgeAbutmentType.Items.Clear()
        For I = 1 To UBound(sAbutType)
            frmBridgeCrossSection1.cmboBridgeAbutmentType.Items.Add(sAbutType(I).Trim) 'add string to combo box             
        Next
        ' -1 leaves no abutment type chosen until the user picks one.
        frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex = -1
    End Sub


    Public Sub CreateBridgeCrossSectionDataTable()
        BridgeCrossSectionDataTable = New DataTable("BridgeCrossSection")
        'Set up station and elevation data table       
        '=====================
        ' Add columns to the Bridge Cross Section data table
        '=====================
        Dim MyDatacolumn As DataColumn
        ' column 1 'station   
        MyDatacolumn = New DataColumn
        MyDatacolumn.AllowDBNull = True
        MyDatacolumn.ColumnName = "Station"
        MyDatacolumn.Caption = "Station" & vbCrLf & "(ft)"
        ' Station and elevation are held as text so that whatever is typed or pasted can sit in
        ' the grid. Numeric checks happen later, as in SortBridgeCrossSectionByStation.
        MyDatacolumn.DataType = System.Type.GetType("System.String")
        MyDatacolumn.DefaultValue = ""
        BridgeCrossSectionDataTable.Columns.Add(MyDatacolumn)
        ' column 2 'elevation
        MyDatacolumn = New DataColumn
        MyDatacolumn.AllowDBNull = True
        MyDatacolumn.ColumnName = "Elevation"
        MyDatacolumn.Caption = "Elevaton" & vbCrLf & "(ft)"
        MyDatacolumn.DataType = System.Type.GetType("System.String")
        MyDatacolumn.DefaultValue = ""
        BridgeCrossSectionDataTable.Columns.Add(MyDatacolumn)
    End Sub


    Public Sub LinkBridgeCrossSectionTabletoFormGrid()
        '==============
        ' Set the Bridge Cross Section data table as the grid's data source
        '==============
        frmBridgeCrossSection1.dgBridgeCrossSection.DataSource = BridgeCrossSectionDataTable
        'right align the column headers and their column cell text
        Dim I As Integer
        ' Grid columns are matched to table columns by position. This holds because the grid
        ' builds its columns from the table in the same order.
        For I = 0 To BridgeCrossSectionDataTable.Columns.Count - 1
            frmBridgeCrossSection1.dgBridgeCrossSection.Columns(I).HeaderText = BridgeCrossSectionDataTable.Columns(I).Caption
            'right-align grid cells
            frmBridgeCrossSection1.dgBridgeCrossSection.Columns(I).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            'right align header text
            frmBridgeCrossSection1.dgBridgeCrossSection.Columns(I).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
        'make the columns non-sortable
        frmBridgeCrossSection1.dgBridgeCrossSection.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        ' Header sorting is turned off because it would compare text, putting "100" before "20".
        ' Use SortBridgeCrossSectionByStation for a numeric order.
        frmBridgeCrossSection1.dgBridgeCrossSection.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable

    End Sub
    Public Sub ResetBridgeCrossSectionFormOnFileNewOrFileOpen()
        frmBridgeCrossSection1.HasPlot = False
        frmBridgeCrossSection1.Panel1.Refresh()
        BridgeCrossSectionDataTable.Rows.Clear()
        frmBridgeCrossSection1.cmboBridgeAbutmentType.SelectedIndex = -1    'no abutment type is selected
        frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentElevation.Text = ""
        frmBridgeCrossSection1.txtBridgeDeckLeftAbutmentStation.Text = ""
        frmBridgeCrossSection1.txtBridgeDeckRightAbutmentElevation.Text = ""
        frmBridgeCrossSection1.txtBridgeDeckRightAbutmentStation.Text = ""
        frmBridgeCrossSection1.txtLowStructureElevation.Text = ""
        frmBridgeCrossSection1.txtScourPlotLeftAbutElev.Text = ""
        frmBridgeCrossSection1.txtScourPlotRightAbutElev.Text = ""
    End Sub
    ''' <summary>
    ''' Sorts rows by numeric station. Rows whose station is not a number are dropped from the
    ''' table, so stations "100", "20", "x" become "20", "100". Elevations travel with their station
    ''' and are trimmed.
    ''' </summary>
    Public Sub SortBridgeCrossSectionByStation()
        If (BridgeCrossSectionDataTable.Rows.Count < 1) Then
            Exit Sub
        End If
        Dim MyDataRow As DataRow
        Dim MyDataView As DataView
        Dim tmp0 As String = ""
        'create new datatable for sorting, 'StationValue' column is numeric, only valid data rows are added
        Dim dt As DataTable = CreateStationSortDataTable() 'set up a temporary datatable for sorting
        For Each row As DataRow In BridgeCrossSectionDataTable.Rows
            ' Appending "" turns a DBNull station into an empty string, which IsNumeric rejects.
            tmp0 = CStr(row.Item("Station") & "")
            If IsNumeric(tmp0) Then 'Only add Rows if the Station field is a valid number
                MyDataRow = dt.NewRow()
                MyDataRow("StationValue") = Convert.ToDouble(tmp0) 'this value is numeric, 
                MyDataRow("Station") = row.Item("Station")
                MyDataRow("Elevation") = row.Item("Elevation")
                dt.Rows.Add(MyDataRow)
            End If
        Next row
        ' Leave the table untouched when no row has a numeric station, rather than clearing it.
        If dt.Rows.Count < 1 Then
            Exit Sub
        End If

        ' The view reads from dt, so the form's table can be cleared below while the view is
        ' walked.
        MyDataView = New DataView(dt)
        MyDataView.Sort = "StationValue ASC"

        'finish with the form's ACTUAL datatable
        BridgeCrossSectionDataTable.Rows.Clear()
        For Each rowView As DataRowView In MyDataView
            MyDataRow = BridgeCrossSectionDataTable.NewRow
            MyDataRow("Station") = rowView("Station").ToString.Trim
            MyDataRow("Elevation") = rowView("Elevation").ToString.Trim
            BridgeCrossSectionDataTable.Rows.Add(MyDataRow)
        Next rowView
    End Sub  'End sort of form's datatable

    Public Function CreateStationSortDataTable() As DataTable
        'create a temporary datatable for sorting
        'create new datatable for sorting, 'StationValue' column is numeric, only valid data rows are added
        Dim MyColumn As DataColumn
        Dim dt As DataTable = New DataTable
        MyColumn = New DataColumn
        MyColumn.AllowDBNull = True
        MyColumn.ColumnName = "StationValue"
        MyColumn.DataType = System.Type.GetType("System.Double")
        ' Every row added to dt sets StationValue, so this default never affects the sort.
        MyColumn.DefaultValue = -1
        dt.Columns.Add(MyColumn)
        '
        MyColumn = New DataColumn
        MyColumn.AllowDBNull = True
        MyColumn.ColumnName = "Station"
        MyColumn.Caption = "Station" & vbCrLf & "(ft)"
        MyColumn.DataType = System.Type.GetType("System.String")
        MyColumn.DefaultValue = ""
        dt.Columns.Add(MyColumn)
        '
        MyColumn = New DataColumn
        MyColumn.AllowDBNull = True
        MyColumn.ColumnName = "Elevation"
        MyColumn.Caption = "Elevaton (ft)" 'the data table's column header is reset to the dgridview
        MyColumn.DataType = System.Type.GetType("System.String")
        MyColumn.DefaultValue = ""
        dt.Columns.Add(MyColumn)

        Return dt
    End Function

    ''' <summary>
    ''' InsertAt puts the row at rownum. A position past the last row adds it at the end.
    ''' </summary>
    Public Sub PasteRowIntoBridgeXSectionDataTable(ByVal tmpt1 As String, ByVal tmpt2 As String, ByVal rownum As Integer)
        Dim ThisDataRow As DataRow = BridgeCrossSectionDataTable.NewRow
        ThisDataRow("Station") = tmpt1
        ThisDataRow("Elevation") = tmpt2
        'add the row at position rownum

        BridgeCrossSectionDataTable.Rows.InsertAt(ThisDataRow, rownum)
    End Sub

    Public Sub PasteClipBoardIntoDataTable(ByVal startRowNum As Integer)
        'get clipboard data as a string
        'if the clipboard data is multiline separated by a cr
        'the get() method can't yet handle this situation
        Dim tmp0 As String = ""
        If Not (Clipboard.ContainsText(TextDataFormat.Text)) Then Exit Sub
        tmp0 = Clipboard.GetText(TextDataFormat.Text).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
        If tmp0.Trim = String.Empty Then Exit Sub
        tmp0 = tmp0.Trim
        Dim linesOfText(0) As String
        linesOfText(0) = tmp0
        ' Lines are split on CR; CRLF and LF line ends were turned into CR above.
        If InStr(tmp0, vbCr) Then
            linesOfText = Split(tmp0, vbCr)
        End If
        'break the data in the clipboard down into its parts.
        'The text from the clipboard may consist of one or two values (station and elevation). They should be delimited
        'by a comma or space. Remove leading and trailing whitespace. Lines should be delimited by a
        'carriage return and line feed.
        Dim sValues() As String         'component values in a row of text
        Dim tmpt1 As String = ""        'station
        Dim tmpt2 As String = ""        'elevation
        Dim rownum As Integer = startRowNum  'row number in the datatable - inserting the data starts with this row
        Dim numLines As Integer = linesOfText.Length 'number of lines of text
        Dim numValues As Integer = 0    'number of data elements in the line of text (1 or  2)
        If numLines < 1 Then Exit Sub
        Dim iRow As Integer
        For iRow = 0 To numLines - 1
            linesOfText(iRow) = linesOfText(iRow).Trim
            'Do not process empty lines. (Getting here on an empty line means the user pressed enter too
            'many times in the grid when pasting and the last rows of data exceeded the number of rows in the grid
            'causing DataGridView1.current.row.index to become 0 and that screws things up.)
            If linesOfText(iRow) <> "" Then
                ' A comma takes precedence over spaces. Without one, the line is split on runs of
                ' whitespace.
                If InStr(linesOfText(iRow), ",") Then
                    sValues = linesOfText(iRow).Split(","c)
                Else
                    sValues = linesOfText(iRow).Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                End If
                numValues = sValues.Length
                tmpt1 = ""
                tmpt2 = ""
                If numValues > 0 Then
                    ' Only the first two values are kept, so "10,20,30" gives station 10 and
                    ' elevation 20. A single value gives a station with an empty elevation.
                    If numValues > 2 Then numValues = 2
                    tmpt1 = sValues(0).Trim & "" 'convert to string before sending to PasteRowIntoBridgeXSectionDataTable()
                    If numValues > 1 Then
                        tmpt2 = sValues(1).Trim & "" 'convert to string before sending to PasteRowIntoBridgeXSectionDataTable()
                    End If
                    PasteRowIntoBridgeXSectionDataTable(tmpt1, tmpt2, rownum)
                    ' rownum only advances for non-empty lines, so blank lines leave no gaps in
                    ' the table.
                    rownum += 1                      'next line in the datatable
                End If
            End If
        Next

    End Sub 'PasteClipBoardIntoDataTable

    ''' <summary>
    ''' Inserts NumRows blank rows starting at startRowNum, pushing existing rows down. Zero or
    ''' negative NumRows inserts nothing.
    ''' </summary>
    Public Sub InsertEmptyRowsIntoDataTable(ByVal startRowNum As Integer, ByVal NumRows As Integer)
        Dim iRow As Integer
        Dim rownum As Integer = startRowNum
        Dim tmpt1 As String = ""
        Dim tmpt2 As String = ""
        For iRow = 0 To NumRows - 1
            tmpt1 = ""
            tmpt2 = ""
            PasteRowIntoBridgeXSectionDataTable(tmpt1, tmpt2, rownum)
            rownum += 1
        Next

    End Sub

End Module
