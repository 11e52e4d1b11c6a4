''' <summary>
''' Keeps a two-column text table of return periods and design flows, binds it to the grid on
''' frmDesignQTable1, and seeds it with eight standard return periods. RunAtStartUp must create the
''' table before binding it, and binding before seeding, because the grid's columns are read by
''' index after the table becomes its DataSource. Clipboard paste and blank-row insertion both go
''' through PasteRowIntoDesignQDataTable, which inserts at a given position so later rows shift
''' down. Both columns hold strings, so a numeric check of Q happens only in NoValidDesignQs.
''' </summary>
Module modDesignQTable
    Public DesignQTableDT As DataTable

    Public Sub RunAtStartUp()
        CreateDesignQTableDataTable()
        LinkDesignQTableToFormGrid()
        LoadDesignQTableWithStandardReturnPeriods()
    End Sub

    Public Sub CreateDesignQTableDataTable()
        DesignQTableDT = New DataTable("DesignQTable")

        Dim myDataColumn As DataColumn
        ' Create column 1.
        myDataColumn = New DataColumn()
        myDataColumn.AllowDBNull = True
        myDataColumn.ColumnName = "ReturnPeriod"
        myDataColumn.Caption = "Return Period" & ControlChars.CrLf & "(Years)"
        myDataColumn.DataType = System.Type.GetType("System.String")
        ' An empty-string default means unfilled cells hold "" rather than DBNull, so
        ' ToString.Trim in NoValidDesignQs gives "" for them.
        myDataColumn.DefaultValue = ""
        DesignQTableDT.Columns.Add(myDataColumn)

        'create column 2
        myDataColumn = New DataColumn()
        myDataColumn.AllowDBNull = True
        myDataColumn.ColumnName = "Q"
        myDataColumn.Caption = "Design Q" & ControlChars.CrLf & "(ft^3/s)"
        myDataColumn.DataType = System.Type.GetType("System.String")
        myDataColumn.DefaultValue = ""
        DesignQTableDT.Columns.Add(myDataColumn)

    End Sub

    Public Sub LinkDesignQTableToFormGrid()

        frmDesignQTable1.dgDesignQTable.DataSource = DesignQTableDT
        Dim i As Integer
        For i = 0 To DesignQTableDT.Columns.Count - 1
            frmDesignQTable1.dgDesignQTable.Columns(i).HeaderText = DesignQTableDT.Columns(i).Caption
            frmDesignQTable1.dgDesignQTable.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmDesignQTable1.dgDesignQTable.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmDesignQTable1.dgDesignQTable.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i

    End Sub

    ''' <summary>
    ''' Clears the method text and every row, then reseeds the eight return periods with blank Q
    ''' values.
    ''' </summary>
    Public Sub ResetDesignQTableOnFileOpenOrFileNew()
        frmDesignQTable1.txtDesignQTableMethod.Text = ""
        DesignQTableDT.Rows.Clear()
        LoadDesignQTableWithStandardReturnPeriods()
    End Sub

    ''' <summary>
    ''' Appends the rows rather than replacing them, so calling this without first clearing the
    ''' table adds a second set of periods.
    ''' </summary>
    Public Sub LoadDesignQTableWithStandardReturnPeriods()
        Dim thisRow As DataRow
        thisRow = DesignQTableDT.NewRow
        thisRow("ReturnPeriod") = "2"
        DesignQTableDT.Rows.Add(thisRow)

        thisRow = DesignQTableDT.NewRow
        thisRow("ReturnPeriod") = "5"
        DesignQTableDT.Rows.Add(thisRow)

        thisRow = DesignQTableDT.NewRow
        thisRow("ReturnPeriod") = "10"
        DesignQTableDT.Rows.Add(thisRow)

        thisRow = DesignQTableDT.NewRow
        thisRow("ReturnPeriod") = "25"
        DesignQTableDT.Rows.Add(thisRow)

        thisRow = DesignQTableDT.NewRow
        thisRow("ReturnPeriod") = "50"
        DesignQTableDT.Rows.Add(thisRow)

        thisRow = DesignQTableDT.NewRow
        thisRow("ReturnPeriod") = "100"
        DesignQTableDT.Rows.Add(thisRow)


        thisRow = DesignQTableDT.NewRow
        thisRow("ReturnPeriod") = "200"
        DesignQTableDT.Rows.Add(thisRow)


        thisRow = DesignQTableDT.NewRow
        thisRow("ReturnPeriod") = "500"
        DesignQTableDT.Rows.Add(thisRow)


    End Sub

    Public Function NoValidDesignQs(ByRef ErrorMessage As String) As Boolean
        ' return true if there are no valid DesignQ values; false otherwise
        Dim ThisDr As DataRow
        ' Starts at True and flips to False only on the first numeric Q, so an empty table, or one
        ' whose Q cells are all blank or non-numeric, returns True with a message.
        NoValidDesignQs = True
        ErrorMessage = ""
        If DesignQTableDT.Rows.Count < 1 Then
            ErrorMessage = "No Q values have been entered in the Design Q's data table."
            Exit Function
        End If

        Dim Q As String = ""
        For Each ThisDr In DesignQTableDT.Rows
            Q = ThisDr("Q").ToString.Trim
            ' Example: Q cells "", "abc" and "1500" return False at the third row with
            ' ErrorMessage left as "". Return periods are not checked.
            If IsNumeric(Q) Then NoValidDesignQs = False : Exit Function
        Next

        ErrorMessage = "There are no valid Q values in the Design Q's data table."
    End Function

    Public Sub PasteRowIntoDesignQDataTable(tmpt1 As String, tmpt2 As String, rownum As Integer)
        Dim thisrow As DataRow
        thisrow = DesignQTableDT.NewRow

        thisrow("ReturnPeriod") = tmpt1
        thisrow("Q") = tmpt2

        ' InsertAt shifts existing rows at and after rownum down by one, and a rownum past the end
        ' appends the row.
        DesignQTableDT.Rows.InsertAt(thisrow, rownum)
    End Sub

    Public Sub PasteClipBoardIntoDataTable(ByVal startRowNum As Integer)
        Dim tmpstr As String = ""
        If Not Clipboard.ContainsText(TextDataFormat.Text) Then Exit Sub

        ' Converts CRLF and lone LF to CR, so splitting on CR gives one entry per pasted line
        ' whatever the line endings.
        tmpstr = Clipboard.GetText(TextDataFormat.Text).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
        If tmpstr.Trim = String.Empty Then Exit Sub
        tmpstr = tmpstr.Trim

        Dim tmparr() As String
        Dim numTokens As Integer
        Dim NumCOlumns As Integer
        Dim thisRow As Integer
        Dim arrRows() As String = {tmpstr}
        If InStr(tmpstr, vbCr) <> 0 Then arrRows = Split(tmpstr, vbCr)
        Dim tmpt1 As String = ""
        Dim tmpt2 As String = ""
        thisRow = startRowNum
        numTokens = arrRows.Length
        If numTokens < 1 Then Exit Sub
        NumCOlumns = 0
        For i = 0 To numTokens - 1
            arrRows(i) = arrRows(i).Trim
            If arrRows(i) <> "" Then
                ' A line with a comma is split only on commas, so "10,,1500" gives a blank Q.
                ' Otherwise the line splits on runs of whitespace, so "10   1500" gives "10" and
                ' "1500".
                If InStr(arrRows(i), ",") <> 0 Then
                    tmparr = arrRows(i).Split(","c)
                Else
                    tmparr = arrRows(i).Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                End If

                NumCOlumns = tmparr.Length
                tmpt1 = ""
                tmpt2 = ""

                If NumCOlumns > 0 Then
                    ' Tokens after the second are ignored, and a single token leaves Q blank.
                    If NumCOlumns > 2 Then NumCOlumns = 2
                    tmpt1 = tmparr(0).Trim & ""
                    If NumCOlumns > 1 Then tmpt2 = tmparr(1).Trim & ""

                    PasteRowIntoDesignQDataTable(tmpt1, tmpt2, thisRow)

                    ' The insert position advances only when a row is added, so blank lines leave
                    ' no gaps and pasted rows keep their order starting at startRowNum.
                    thisRow += 1
                End If
            End If
        Next i
    End Sub

    Public Sub InsertEmptyRowsIntoDataTable(ByVal startRowNum As Integer, ByVal NumRows As Integer)
        Dim thisRow As Integer
        Dim tmpt1 As String = ""
        Dim tmpt2 As String = ""
        thisRow = startRowNum
        ' A NumRows of zero or less inserts nothing. Otherwise it inserts that many blank rows one
        ' after another from startRowNum.
        For i = 0 To NumRows - 1
            tmpt1 = ""
            tmpt2 = ""
            PasteRowIntoDesignQDataTable(tmpt1, tmpt2, thisRow)
            thisRow += 1
        Next i
    End Sub
End Module
