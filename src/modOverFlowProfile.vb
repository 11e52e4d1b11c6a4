''' <summary>
''' Builds two string tables of road-grade profile points, one left and one right, each with a
''' station and an elevation column. It binds each table to its grid on frmOverFlowProfile1 and
''' fills it from pasted clipboard text or blank-row inserts. RunAtStartUp must run first, because
''' every other routine reads the shared public tables and the grid columns that binding creates.
''' The paste and insert routines all go through one per-side helper that inserts at an index, so
''' existing rows shift down instead of being overwritten.
''' </summary>
Module modOverFlowProfile
    ''' <summary>
    ''' These stay Nothing until RunAtStartUp calls the Create routines, so the reset, paste and
    ''' insert routines fail if called before start-up.
    ''' </summary>
    Public LeftRoadGradeProfileDT As DataTable
    Public RightRoadGradeProfileDT As DataTable
    ''' <summary>
    ''' Each table is created before it is linked, because linking sets DataSource and then indexes
    ''' grid columns that only exist once binding has generated them from the table.
    ''' </summary>
    Sub RunAtStartUp()
        Dim newFont As System.Drawing.Font

        CreateLeftRoadGradeProfileDT()
        LinkLeftRoadGradeProfileTabletoFormGrid()
        ' The new font keeps the left grid's font family but fixes the size at 8 points, and the
        ' same Font object is also given to the right grid.
        newFont = New System.Drawing.Font( _
                frmOverFlowProfile1.dgRoadGradeProfile.Font.FontFamily.Name, _
                8, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point)
        frmOverFlowProfile1.dgRoadGradeProfile.Font = newFont

        CreateRightRoadGradeProfileDT()
        LinkRightRoadGradeProfileTabletoFormGrid()
        frmOverFlowProfile1.dgRoadGradeProfileR.Font = newFont
    End Sub
    ''' <summary>
    ''' Both columns hold strings with an empty default, so blank or non-numeric pasted text is
    ''' stored as typed, and nothing in this module converts it to numbers.
    ''' </summary>
    Public Sub CreateLeftRoadGradeProfileDT()
        Dim column As DataColumn
        LeftRoadGradeProfileDT = New DataTable("LeftRoadGradeProfile")
        column = New DataColumn()
        column.AllowDBNull = True
        column.ColumnName = "Station"
        ' The embedded line break puts the unit on a second header line, because the link routine
        ' copies Caption into the grid's HeaderText.
        column.Caption = "Station" & vbCrLf & "(ft)"
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        LeftRoadGradeProfileDT.Columns.Add(column)

        column = New DataColumn()
        column.AllowDBNull = True
        column.ColumnName = "Elevation"
        column.Caption = "Elevation" & vbCrLf & "(ft)"
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        LeftRoadGradeProfileDT.Columns.Add(column)
    End Sub
    ''' <summary>
    ''' Mirrors the left table; the paste helpers address the columns by the names "Station" and
    ''' "Elevation", so both tables must keep those names.
    ''' </summary>
    Public Sub CreateRightRoadGradeProfileDT()
        Dim column As DataColumn
        RightRoadGradeProfileDT = New DataTable("RightRoadGradeProfile")
        column = New DataColumn()
        column.AllowDBNull = True
        column.ColumnName = "Station"
        column.Caption = "Station" & vbCrLf & "(ft)"
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        RightRoadGradeProfileDT.Columns.Add(column)

        column = New DataColumn()
        column.AllowDBNull = True
        column.ColumnName = "Elevation"
        column.Caption = "Elevation" & vbCrLf & "(ft)"
        column.DataType = System.Type.GetType("System.String")
        column.DefaultValue = ""
        RightRoadGradeProfileDT.Columns.Add(column)
    End Sub
    ''' <summary>
    ''' Column indexes 0 and 1 are used directly, so this relies on the bound table having at least
    ''' two columns in the order they were added.
    ''' </summary>
    Public Sub LinkLeftRoadGradeProfileTabletoFormGrid()
        Dim col As Integer
        frmOverFlowProfile1.dgRoadGradeProfile.DataSource = LeftRoadGradeProfileDT
        For col = 0 To LeftRoadGradeProfileDT.Columns.Count - 1
            frmOverFlowProfile1.dgRoadGradeProfile.Columns(col).HeaderText = _
            LeftRoadGradeProfileDT.Columns(col).Caption
            frmOverFlowProfile1.dgRoadGradeProfile.Columns(col).DefaultCellStyle.Alignment = _
            DataGridViewContentAlignment.MiddleRight
            frmOverFlowProfile1.dgRoadGradeProfile.Columns(col).HeaderCell.Style.Alignment = _
            DataGridViewContentAlignment.MiddleRight
        Next
        ' Turning off sorting keeps the displayed order equal to the table's row order, which the
        ' paste and insert routines rely on when they pass a row index.
        frmOverFlowProfile1.dgRoadGradeProfile.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        frmOverFlowProfile1.dgRoadGradeProfile.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub
    Public Sub LinkRightRoadGradeProfileTabletoFormGrid()
        Dim col As Integer
        frmOverFlowProfile1.dgRoadGradeProfileR.DataSource = RightRoadGradeProfileDT
        For col = 0 To RightRoadGradeProfileDT.Columns.Count - 1
            frmOverFlowProfile1.dgRoadGradeProfileR.Columns(col).HeaderText = _
            RightRoadGradeProfileDT.Columns(col).Caption
            frmOverFlowProfile1.dgRoadGradeProfileR.Columns(col).DefaultCellStyle.Alignment = _
            DataGridViewContentAlignment.MiddleRight
            frmOverFlowProfile1.dgRoadGradeProfileR.Columns(col).HeaderCell.Style.Alignment = _
            DataGridViewContentAlignment.MiddleRight
        Next
        frmOverFlowProfile1.dgRoadGradeProfileR.Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
        frmOverFlowProfile1.dgRoadGradeProfileR.Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
    End Sub
    ''' <summary>
    ''' The plot flags are cleared before the panels refresh, so the repaint runs with no plot
    ''' marked. Rows.Clear empties the data but keeps the columns and the grid binding.
    ''' </summary>
    Public Sub ResetOverFlowFormOnFileNewOrFileOpen()
        frmOverFlowProfile1.HasLeftProfilePlot = False
        frmOverFlowProfile1.HasRightProfilePlot = False
        frmOverFlowProfile1.Panel1.Refresh()
        frmOverFlowProfile1.Panel2.Refresh()

        frmOverFlowProfile1.txtFlowSkew.Text = ""
        LeftRoadGradeProfileDT.Rows.Clear()

        frmOverFlowProfile1.txtFlowSkewR.Text = ""
        RightRoadGradeProfileDT.Rows.Clear()

    End Sub
    ''' <summary>
    ''' When rownum is greater than the current row count, DataRowCollection.InsertAt adds the row
    ''' at the end instead.
    ''' </summary>
    Public Sub PasteRowIntoLeftProfileDataTable(ByVal tmpt1 As String, ByVal tmpt2 As String, ByVal rownum As Integer)
        Dim newrow As DataRow

        newrow = LeftRoadGradeProfileDT.NewRow()
        newrow.Item("Station") = tmpt1
        newrow.Item("Elevation") = tmpt2
        LeftRoadGradeProfileDT.Rows.InsertAt(newrow, rownum)
    End Sub
    ''' <summary>
    ''' Example: the text "0, 100.5" CRLF "10 101.2" LF LF "20" with startRowNum 3 becomes the lines
    ''' "0, 100.5", "10 101.2", "" and "20". The rows ("0","100.5"), ("10","101.2") and ("20","")
    ''' are inserted at 3, 4 and 5, and the blank line is skipped.
    ''' </summary>
    Public Sub PasteClipBoardIntoLeftProfileDataTable(ByVal startRowNum As Integer)
        Dim clipText As String = ""
        Dim strings() As String
        Dim parts() As String
        Dim numRows As Integer
        Dim numCols As Integer
        Dim tmpt1 As String
        Dim tmpt2 As String
        Dim row As Integer
        Dim rowLimit As Integer


        If Clipboard.ContainsText(System.Windows.Forms.TextDataFormat.Text) Then

            ' CRLF is replaced before a bare LF, so each line end becomes exactly one CR and a
            ' Windows line end does not turn into two breaks.
            clipText = Clipboard.GetText(System.Windows.Forms.TextDataFormat.Text).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
            If clipText.Trim = String.Empty Then Exit Sub
            clipText = clipText.Trim  ' get rid of trailing and leading spaces
            ReDim strings(0)
            strings(0) = clipText

            ' Lines are split on CR; CRLF and LF line ends were turned into CR above.
            If InStr(clipText, vbCr) Then
                strings = Split(clipText, vbCr)
            End If

            tmpt1 = ""
            tmpt2 = ""
            row = startRowNum
            numRows = strings.Length

            If numRows < 1 Then Exit Sub

            numCols = 0
            For rowLimit = 0 To numRows - 1
                strings(rowLimit) = strings(rowLimit).Trim()
                If strings(rowLimit) <> "" Then
                    ' A comma split keeps empty fields, so ",5" gives an empty station and an
                    ' elevation of "5". Without a comma, an empty separator array splits on any
                    ' whitespace, including tabs, and drops empty pieces.
                    If InStr(strings(rowLimit), ",") Then
                        parts = strings(rowLimit).Split(","c)
                    Else
                        parts = strings(rowLimit).Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                    End If
                    numCols = parts.Length
                    tmpt1 = ""
                    tmpt2 = ""
                    If numCols > 0 Then
                        ' Fields after the second one are ignored.
                        If (numCols > 2) Then numCols = 2
                        tmpt1 = parts(0).Trim() & ""
                        If numCols > 1 Then
                            tmpt2 = parts(1).Trim() & ""
                        End If
                        ' The insert position only advances when a row is actually inserted, so
                        ' blank lines leave no gaps.
                        PasteRowIntoLeftProfileDataTable(tmpt1, tmpt2, row)
                        row = row + 1
                    End If  ' end gathering parts for processing
                End If ' end processing row
            Next rowLimit

        End If
    End Sub
    Public Sub PasteRowIntoRightProfileDataTable(ByVal tmpt1 As String, ByVal tmpt2 As String, ByVal rownum As Integer)
        Dim newrow As DataRow

        newrow = RightRoadGradeProfileDT.NewRow()
        newrow.Item("Station") = tmpt1
        newrow.Item("Elevation") = tmpt2
        RightRoadGradeProfileDT.Rows.InsertAt(newrow, rownum)
    End Sub
    ''' <summary>
    ''' Same parsing as the left-side paste routine, but it targets the right table; changes should
    ''' be made to both routines.
    ''' </summary>
    Public Sub PasteClipBoardIntoRightProfileDataTable(ByVal startRowNum As Integer)
        Dim clipText As String = ""
        Dim strings() As String
        Dim parts() As String
        Dim numRows As Integer
        Dim numCols As Integer
        Dim tmpt1 As String
        Dim tmpt2 As String
        Dim row As Integer
        Dim rowLimit As Integer


        If Clipboard.ContainsText(System.Windows.Forms.TextDataFormat.Text) Then

            clipText = Clipboard.GetText(System.Windows.Forms.TextDataFormat.Text).Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
            If clipText.Trim = String.Empty Then Exit Sub
            clipText = clipText.Trim  ' get rid of trailing and leading spaces
            ReDim strings(0)
            strings(0) = clipText

            If InStr(clipText, vbCr) Then
                strings = Split(clipText, vbCr)
            End If

            tmpt1 = ""
            tmpt2 = ""
            row = startRowNum
            numRows = strings.Length

            If numRows < 1 Then Exit Sub

            numCols = 0
            For rowLimit = 0 To numRows - 1
                strings(rowLimit) = strings(rowLimit).Trim()
                If strings(rowLimit) <> "" Then
                    If InStr(strings(rowLimit), ",") Then
                        parts = strings(rowLimit).Split(","c)
                    Else
                        parts = strings(rowLimit).Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                    End If
                    numCols = parts.Length
                    tmpt1 = ""
                    tmpt2 = ""
                    If numCols > 0 Then
                        If (numCols > 2) Then numCols = 2
                        tmpt1 = parts(0).Trim() & ""
                        If numCols > 1 Then
                            tmpt2 = parts(1).Trim() & ""
                        End If
                        PasteRowIntoRightProfileDataTable(tmpt1, tmpt2, row)
                        row = row + 1
                    End If  ' end gathering parts for processing
                End If ' end processing row
            Next rowLimit

        End If
    End Sub
    ''' <summary>
    ''' Inserts NumRows empty rows starting at startRowNum, and a NumRows of zero or less inserts
    ''' nothing. Example: with rows A, B, C, a start of 1 and a NumRows of 2, the table becomes A,
    ''' blank, blank, B, C.
    ''' </summary>
    Public Sub InsertEmptyRowsIntoLeftProfileDataTable(ByVal startRowNum As Integer, ByVal NumRows As Integer)
        Dim tmpt1 As String
        Dim tmpt2 As String
        Dim row As Integer
        Dim rowLimit As Integer

        tmpt1 = ""
        tmpt2 = ""
        row = startRowNum

        For rowLimit = 0 To NumRows - 1
            tmpt1 = ""
            tmpt2 = ""
            ' Insert a blank row
            PasteRowIntoLeftProfileDataTable(tmpt1, tmpt2, row)
            row = row + 1
        Next rowLimit

    End Sub
    ''' <summary>
    ''' Right-side copy of the left insert routine; both must stay in step.
    ''' </summary>
    Public Sub InsertEmptyRowsIntoRightProfileDataTable(ByVal startRowNum As Integer, ByVal NumRows As Integer)
        Dim tmpt1 As String
        Dim tmpt2 As String
        Dim row As Integer
        Dim rowLimit As Integer

        tmpt1 = ""
        tmpt2 = ""
        row = startRowNum

        For rowLimit = 0 To NumRows - 1
            tmpt1 = ""
            tmpt2 = ""
            ' Insert a blank row
            PasteRowIntoRightProfileDataTable(tmpt1, tmpt2, row)
            row = row + 1
        Next rowLimit

    End Sub

End Module
