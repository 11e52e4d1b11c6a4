''' <summary>
''' Builds and holds the in-memory tables behind the scour grids on frmScourOT1: design flows,
''' general information, summary results, detailed results, and bridge and pier coefficients. Each
''' table has a Create routine that defines its columns and label rows, and a Link routine that
''' binds it to its grid and styles the grid columns. RunAtStartUp calls each pair in that order,
''' and every Link must follow its Create because it reads the table's columns. While a file is
''' read, the AddXfromFileOpen routines write one trimmed text value per call, adding rows and, for
''' the three result tables, columns as needed. ResetFormOnFileNewOrOpen restores the startup state
''' before a new or opened file.
''' </summary>
Module modScourOT
    ''' <summary>
    ''' Starts with three columns and no rows. Reset clears its rows but keeps the same object, so
    ''' its grid binding stays valid.
    ''' </summary>
    Public ScourDesignQsDT As DataTable
    ''' <summary>
    ''' Holds a single blank row after creation and after reset; the file loader addresses its rows
    ''' by one-based number.
    ''' </summary>
    Public ScourGeneralInfoDT As DataTable
    ''' <summary>
    ''' Reset replaces this field with a new table, so the grid must be relinked afterwards. Value
    ''' columns named R1, R2 and so on appear only while a file is loaded.
    ''' </summary>
    Public ScourSummaryResultsDT As DataTable
    ''' <summary>
    ''' Same lifecycle as the summary table: one label column at creation, value columns added by
    ''' the loader, replaced and relinked on reset.
    ''' </summary>
    Public ScourDetailsDT As DataTable
    ''' <summary>
    ''' Four text columns and five label rows. It is also replaced and relinked on reset.
    ''' </summary>
    Public DTScourPierCoefficents As DataTable

    ''' <summary>
    ''' Each Create comes before its Link because Link reads the new table's columns; running Link
    ''' first would dereference a table that does not exist yet.
    ''' </summary>
    Public Sub RunAtStartUp()
        CreateScourDesignQsDataTable()
        LinkScourDesignQsTabletoFormGrid()

        CreateScourGeneralInfoDataTable()
        LinkScourGeneralInfoTabletoFormGrid()

        CreateScourSummaryResultsDataTable()
        LinkScourSummaryResultsTableToForm()

        CreateScourDetailsDataTable()
        LinkScourDetailsTableToForm()

        CreateDataTableForPierCoefficients()
        LinkPierCoefficientsTableToForm()

    End Sub

    ''' <summary>
    ''' Defines the columns only and adds no rows, so the design-flow grid starts empty.
    ''' </summary>
    Public Sub CreateScourDesignQsDataTable()

        ScourDesignQsDT = New DataTable("ScourOTDesignQs")

        Dim myColumn As DataColumn
        myColumn = New DataColumn()
        myColumn.AllowDBNull = False
        myColumn.ColumnName = "Use"
        ' The leading line break puts "Use" on the lower header line, level with the units lines
        ' of the other two captions.
        myColumn.Caption = vbCrLf & "Use"
        ' This is the only non-nullable, non-text column. New rows default to True, so a row added
        ' by the loader counts as used unless the file says otherwise.
        myColumn.DataType = System.Type.GetType("System.Boolean")
        myColumn.DefaultValue = True
        ScourDesignQsDT.Columns.Add(myColumn)

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "Return Period"
        myColumn.Caption = "Return Period" & vbCrLf & "(Years)"
        ' Return period and flow are stored as text, not numbers, so any calculation must parse
        ' them and cope with the empty default.
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        ScourDesignQsDT.Columns.Add(myColumn)


        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "Q"
        myColumn.Caption = "Design Q" & vbCrLf & "(ft^3/s)"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        ScourDesignQsDT.Columns.Add(myColumn)

    End Sub

    ''' <summary>
    ''' Binding comes first so the grid has generated its columns before the loop styles them. The
    ''' loop assumes grid column i corresponds to table column i.
    ''' </summary>
    Public Sub LinkPierCoefficientsTableToForm()

        frmScourOT1.dgPierCoefficients.DataSource = DTScourPierCoefficents
        Dim i As Integer

        For i = 0 To DTScourPierCoefficents.Columns.Count - 1
            frmScourOT1.dgPierCoefficients.Columns(i).HeaderText = DTScourPierCoefficents.Columns.Item(i).Caption
            ' Sorting is turned off so the on-screen row order always matches the fixed order of
            ' the label rows.
            frmScourOT1.dgPierCoefficients.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScourOT1.dgPierCoefficients.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScourOT1.dgPierCoefficients.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next

    End Sub

    ''' <summary>
    ''' Every column is text with an empty default. The five rows below are placed in a fixed order
    ''' because the loader addresses them by zero-based index.
    ''' </summary>
    Public Sub CreateDataTableForPierCoefficients()
        DTScourPierCoefficents = New DataTable("ScourOTPierCoefficients")

        Dim myRow As DataRow
        Dim myColumn As DataColumn

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "Parameter"
        myColumn.Caption = "Parameter"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        DTScourPierCoefficents.Columns.Add(myColumn)

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "C1"
        myColumn.Caption = "C1"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        DTScourPierCoefficents.Columns.Add(myColumn)

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "C2"
        myColumn.Caption = "C2"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        DTScourPierCoefficents.Columns.Add(myColumn)

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "C3"
        myColumn.Caption = "C3"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        DTScourPierCoefficents.Columns.Add(myColumn)

        ' Row 0 is a title row. Row 1 holds the headings K1, Theta and K2 as data in C1 to C3.
        ' Rows 2 to 4 label the left abutment, the right abutment and the piers.
        myRow = DTScourPierCoefficents.NewRow
        myRow.Item("Parameter") = "Bridge and Pier Coefficients"
        DTScourPierCoefficents.Rows.Add(myRow)

        myRow = DTScourPierCoefficents.NewRow
        myRow.Item("Parameter") = "Froehlich and HIRE"
        myRow.Item("C1") = "K1"
        myRow.Item("C2") = "Theta"
        myRow.Item("C3") = "K2"
        DTScourPierCoefficents.Rows.Add(myRow)

        myRow = DTScourPierCoefficents.NewRow
        myRow.Item("Parameter") = "Left Abutment"
        DTScourPierCoefficents.Rows.Add(myRow)

        myRow = DTScourPierCoefficents.NewRow
        myRow.Item("Parameter") = "Right Abutment"
        DTScourPierCoefficents.Rows.Add(myRow)

        myRow = DTScourPierCoefficents.NewRow
        myRow.Item("Parameter") = "Pier Coefficients"
        DTScourPierCoefficents.Rows.Add(myRow)

    End Sub

    ''' <summary>
    ''' Copies each column's Caption, including its embedded line breaks, into the grid header, then
    ''' disables sorting and right-aligns cells and headers.
    ''' </summary>
    Public Sub LinkScourDesignQsTabletoFormGrid()

        frmScourOT1.dgDesignQs.DataSource = ScourDesignQsDT
        Dim i As Integer

        For i = 0 To ScourDesignQsDT.Columns.Count - 1
            frmScourOT1.dgDesignQs.Columns(i).HeaderText = ScourDesignQsDT.Columns.Item(i).Caption
            frmScourOT1.dgDesignQs.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScourOT1.dgDesignQs.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScourOT1.dgDesignQs.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next

    End Sub

    ''' <summary>
    ''' Six text columns, all empty by default, describing one site record.
    ''' </summary>
    Public Sub CreateScourGeneralInfoDataTable()
        ScourGeneralInfoDT = New DataTable("ScourGeneralInfo")

        Dim myRow As DataRow
        Dim myColumn As DataColumn

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "Type"
        myColumn.Caption = "Type"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(myColumn)

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "SoilClass"
        myColumn.Caption = "Soil Class"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(myColumn)

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "D50"
        myColumn.Caption = "D50 (in)"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(myColumn)

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "D95"
        myColumn.Caption = "D95 (in)"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(myColumn)

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "ActiveFlowPercent"
        myColumn.Caption = "Active Flow %"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(myColumn)

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "PiersAngleOfAttack"
        myColumn.Caption = "Piers_Angle of Attack %"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(myColumn)

        ' A single blank row lets the grid show one editable line at once. Loader row 1 then lands
        ' in this row without adding another.
        myRow = ScourGeneralInfoDT.NewRow
        ScourGeneralInfoDT.Rows.Add(myRow)


    End Sub

    ''' <summary>
    ''' Same styling pattern as the other Link routines, applied to the general information grid.
    ''' </summary>
    Public Sub LinkScourGeneralInfoTabletoFormGrid()

        frmScourOT1.dgGeneralInfo.DataSource = ScourGeneralInfoDT

        Dim i As Integer

        For i = 0 To ScourGeneralInfoDT.Columns.Count - 1
            frmScourOT1.dgGeneralInfo.Columns(i).HeaderText = ScourGeneralInfoDT.Columns.Item(i).Caption
            frmScourOT1.dgGeneralInfo.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScourOT1.dgGeneralInfo.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScourOT1.dgGeneralInfo.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next

    End Sub

    ''' <summary>
    ''' At startup the table has only the Parameter column, so this loop runs once. Value columns
    ''' added later are styled by AddSummaryResultsfromFileOpen instead.
    ''' </summary>
    Public Sub LinkScourSummaryResultsTableToForm()
        frmScourOT1.dgScourSummaryResults.DataSource = ScourSummaryResultsDT

        Dim i As Integer

        For i = 0 To ScourSummaryResultsDT.Columns.Count - 1
            frmScourOT1.dgScourSummaryResults.Columns(i).HeaderText = ScourSummaryResultsDT.Columns.Item(i).Caption
            frmScourOT1.dgScourSummaryResults.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScourOT1.dgScourSummaryResults.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScourOT1.dgScourSummaryResults.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next

    End Sub
    ''' <summary>
    ''' Creates only the Parameter label column. Result columns are added when a file supplies
    ''' values for them.
    ''' </summary>
    Public Sub CreateScourSummaryResultsDataTable()
        ScourSummaryResultsDT = New DataTable("ScourSummaryResults")

        Dim myRow As DataRow
        Dim myColumn As DataColumn

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "Parameter"
        myColumn.Caption = "Parameter"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        ScourSummaryResultsDT.Columns.Add(myColumn)


        ' "Froehlich" and "HIRE" each appear twice, under the left abutment (rows 5 and 6) and the
        ' right abutment (rows 8 and 9). A row must therefore be identified by its index, not by
        ' its text.
        myRow = ScourSummaryResultsDT.NewRow
        myRow("Parameter") = "Return Period"
        ScourSummaryResultsDT.Rows.Add(myRow)

        myRow = ScourSummaryResultsDT.NewRow
        myRow("Parameter") = "Design Q (cfs)"
        ScourSummaryResultsDT.Rows.Add(myRow)

        myRow = ScourSummaryResultsDT.NewRow
        myRow("Parameter") = "Contraction Scour"
        ScourSummaryResultsDT.Rows.Add(myRow)


        myRow = ScourSummaryResultsDT.NewRow
        myRow("Parameter") = "Live Bed"
        ScourSummaryResultsDT.Rows.Add(myRow)

        myRow = ScourSummaryResultsDT.NewRow
        myRow("Parameter") = "Left Abutment Scour"
        ScourSummaryResultsDT.Rows.Add(myRow)

        myRow = ScourSummaryResultsDT.NewRow
        myRow("Parameter") = "Froehlich"
        ScourSummaryResultsDT.Rows.Add(myRow)

        myRow = ScourSummaryResultsDT.NewRow
        myRow("Parameter") = "HIRE"
        ScourSummaryResultsDT.Rows.Add(myRow)

        myRow = ScourSummaryResultsDT.NewRow
        myRow("Parameter") = "Right Abutment Scour"
        ScourSummaryResultsDT.Rows.Add(myRow)

        myRow = ScourSummaryResultsDT.NewRow
        myRow("Parameter") = "Froehlich"
        ScourSummaryResultsDT.Rows.Add(myRow)

        myRow = ScourSummaryResultsDT.NewRow
        myRow("Parameter") = "HIRE"
        ScourSummaryResultsDT.Rows.Add(myRow)


    End Sub

    ''' <summary>
    ''' With only the Parameter column present at startup, the loop styles just that column.
    ''' </summary>
    Public Sub LinkScourDetailsTableToForm()
        frmScourOT1.dgScourDetails.DataSource = ScourDetailsDT

        Dim i As Integer

        For i = 0 To ScourDetailsDT.Columns.Count - 1
            frmScourOT1.dgScourDetails.Columns(i).HeaderText = ScourDetailsDT.Columns.Item(i).Caption
            frmScourOT1.dgScourDetails.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScourOT1.dgScourDetails.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScourOT1.dgScourDetails.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next

    End Sub

    ''' <summary>
    ''' Builds a single label column plus a fixed list of 61 label rows, indexed 0 to 60. The loader
    ''' writes by zero-based row index, so inserting or reordering rows here shifts the meaning of
    ''' every saved value below that point.
    ''' </summary>
    Public Sub CreateScourDetailsDataTable()
        ScourDetailsDT = New DataTable("ScourDetailsOT")

        Dim myRow As DataRow
        Dim myColumn As DataColumn

        myColumn = New DataColumn()
        myColumn.AllowDBNull = True
        myColumn.ColumnName = "Parameter"
        myColumn.Caption = "Parameter"
        myColumn.DataType = System.Type.GetType("System.String")
        myColumn.DefaultValue = ""
        ScourDetailsDT.Columns.Add(myColumn)


        ' Rows 0 and 1 repeat the first two summary labels, so both result tables begin with the
        ' return period and the design flow.
        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Return Period"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Design Q (cfs)"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Bridge Q: Q2"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Q_Overtop_Left"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Q_Overtop_Right"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Valley Stage"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Valley Depth: y1"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Bridge Stage"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Q-L"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Main Channel: Q1"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Q-R"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Q-Chk"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Main Channel Top Width: W1"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Main Channel Flow Area"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Main Channel Avg. y"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Main Channel Avg. V"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Main Channel Vc"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Live-Bed or Clear-Water Calc."
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Bridge b-Width Elev."
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Bridge b-Width Left Station"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Bridge b-Width Right Station"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "b-Width: W2"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Valley b-Width Left Station"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Valley b-Width Right Station"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "contraction: y2"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Projected An2"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "CSU-V1"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Qa"
        ScourDetailsDT.Rows.Add(myRow)


        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Qb"
        ScourDetailsDT.Rows.Add(myRow)


        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Qc"
        ScourDetailsDT.Rows.Add(myRow)


        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Q-Check"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Ae-Left"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Ae-Right"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Left Embankment Length"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Right Embankment Length"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Qe_LA"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "Qe_RA"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "V_LA"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "V_RA"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "y_LA"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "y_RA"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "EL_LA"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "ActiveFlow_LA(%)"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "EL_RA"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "ActiveFlow_RA(%)"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_LA_CALC_WIDTH"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_LA_Q_RATIO"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_LA_Q"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_LA_WA"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_LA_TW"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_LA_V"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_LA_y"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_LA_L_to_y_ratio"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_RA_CALC_WIDTH"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_RA_Q_RATIO"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_RA_Q"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_RA_WA"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_RA_TW"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_RA_V"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_RA_y"
        ScourDetailsDT.Rows.Add(myRow)

        myRow = ScourDetailsDT.NewRow
        myRow("Parameter") = "HIRE_RA_L_to_y_ratio"
        ScourDetailsDT.Rows.Add(myRow)

    End Sub

    ''' <summary>
    ''' Row number i is one-based. Rows are appended until index i - 1 exists. For example, on an
    ''' empty table with i = 3, the loop adds rows while the count is 0, 1 and 2, stops at 3, and
    ''' writes to index 2. Each added row takes the column defaults: Use True and empty text.
    ''' </summary>
    Public Sub AddDesignQfromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)

        ' When i is 0 or less this condition is already true, so no row is added and the write
        ' below uses a negative index and fails.
        Do Until i - 1 <= ScourDesignQsDT.Rows.Count - 1
            Dim myRow As DataRow = ScourDesignQsDT.NewRow
            ScourDesignQsDT.Rows.Add(myRow)
        Loop

        ' No columns are ever added here, so j must be 0 to 2. When j is 0 the text has to convert
        ' to Boolean for the Use column.
        ScourDesignQsDT.Rows(i - 1)(j) = tmptext.Trim

    End Sub

    ''' <summary>
    ''' Same one-based row scheme as the design flows. Because the table already holds one row, i =
    ''' 1 overwrites it and i = 2 adds a second row.
    ''' </summary>
    Public Sub AddGeneralInfofromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)

        Do Until i - 1 <= ScourGeneralInfoDT.Rows.Count - 1
            Dim myRow As DataRow = ScourGeneralInfoDT.NewRow
            ScourGeneralInfoDT.Rows.Add(myRow)
        Loop

        ' The six columns are fixed, so j must be 0 to 5.
        ScourGeneralInfoDT.Rows(i - 1)(j) = tmptext.Trim

    End Sub

    ''' <summary>
    ''' Unlike the two routines above, i is a zero-based row index here. Indices 0 to 9 reuse the
    ''' existing label rows, and only larger values append rows.
    ''' </summary>
    Public Sub AddSummaryResultsfromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)

        Do Until i <= ScourSummaryResultsDT.Rows.Count - 1
            Dim myRow As DataRow = ScourSummaryResultsDT.NewRow
            ScourSummaryResultsDT.Rows.Add(myRow)
        Loop

        ' Adds columns one per pass until index j exists. Each new column is named "R" plus its own
        ' index, so a jump of two past the last column adds two columns with different names.
        Do Until j <= ScourSummaryResultsDT.Columns.Count - 1
            ' The column count is read before the add, so k is the index the new column will
            ' receive and the grid column styled below.
            Dim k As Integer = ScourSummaryResultsDT.Columns.Count
            Dim myColumn As DataColumn
            myColumn = New DataColumn()
            myColumn.AllowDBNull = True
            myColumn.ColumnName = "R" + k.ToString
            myColumn.Caption = "R" + k.ToString
            myColumn.DataType = System.Type.GetType("System.String")
            myColumn.DefaultValue = ""
            ScourSummaryResultsDT.Columns.Add(myColumn)
            BindGridToTable(frmScourOT1.dgScourSummaryResults, ScourSummaryResultsDT)

            ' The table is bound to the grid, so adding the column gives the grid a matching
            ' column at the new index. It gets the same styling as the columns set up at startup.
            frmScourOT1.dgScourSummaryResults.Columns(k).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScourOT1.dgScourSummaryResults.Columns(k).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScourOT1.dgScourSummaryResults.Columns(k).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Loop

        ' j = 0 is the Parameter column, so a value written there replaces the label text.
        ScourSummaryResultsDT.Rows(i)(j) = tmptext.Trim
    End Sub

    ''' <summary>
    ''' Zero-based row and column indices, as in the summary routine. Rows 0 to 60 already exist as
    ''' labels, so typical writes only add value columns.
    ''' </summary>
    Public Sub AddScourDetailsfromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)

        Do Until i <= ScourDetailsDT.Rows.Count - 1
            Dim myRow As DataRow = ScourDetailsDT.NewRow
            ScourDetailsDT.Rows.Add(myRow)
        Loop

        ' Example: with only Parameter present, j = 1 adds "R1" at index 1 and stops, because 1 is
        ' then at most Columns.Count - 1.
        Do Until j <= ScourDetailsDT.Columns.Count - 1
            Dim k As Integer = ScourDetailsDT.Columns.Count
            Dim myColumn As DataColumn
            myColumn = New DataColumn()
            myColumn.AllowDBNull = True
            myColumn.ColumnName = "R" + k.ToString
            myColumn.Caption = "R" + k.ToString
            myColumn.DataType = System.Type.GetType("System.String")
            myColumn.DefaultValue = ""
            ScourDetailsDT.Columns.Add(myColumn)
            ' Caption equals ColumnName for added columns, and the header is not set from the
            ' caption here, unlike in the startup loop.
            BindGridToTable(frmScourOT1.dgScourDetails, ScourDetailsDT)

            frmScourOT1.dgScourDetails.Columns(k).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScourOT1.dgScourDetails.Columns(k).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScourOT1.dgScourDetails.Columns(k).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Loop

        ScourDetailsDT.Rows(i)(j) = tmptext.Trim
    End Sub

    ''' <summary>
    ''' Zero-based indices again. The table starts with four columns, so j from 0 to 3 writes
    ''' existing cells without growth.
    ''' </summary>
    Public Sub AddPierCoefficientsfromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)

        Do Until i <= DTScourPierCoefficents.Rows.Count - 1
            Dim myRow As DataRow = DTScourPierCoefficents.NewRow
            DTScourPierCoefficents.Rows.Add(myRow)
        Loop

        ' Growth begins past C3. For example, j = 5 adds "R4" at index 4 and then "R5" at index 5
        ' before the write.
        Do Until j <= DTScourPierCoefficents.Columns.Count - 1
            Dim k As Integer = DTScourPierCoefficents.Columns.Count
            Dim myColumn As DataColumn
            myColumn = New DataColumn()
            myColumn.AllowDBNull = True
            myColumn.ColumnName = "R" + k.ToString
            myColumn.Caption = "R" + k.ToString
            myColumn.DataType = System.Type.GetType("System.String")
            myColumn.DefaultValue = ""
            DTScourPierCoefficents.Columns.Add(myColumn)
            BindGridToTable(frmScourOT1.dgPierCoefficients, DTScourPierCoefficents)

            frmScourOT1.dgPierCoefficients.Columns(k).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScourOT1.dgPierCoefficients.Columns(k).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScourOT1.dgPierCoefficients.Columns(k).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        Loop

        ' Indices 0 to 4 overwrite cells in the fixed label rows, including the K1, Theta and K2
        ' headings in row 1.
        DTScourPierCoefficents.Rows(i)(j) = tmptext.Trim
    End Sub

    ''' <summary>
    ''' Brings every table back to its startup shape. The design-flow and general information tables
    ''' are cleared in place, while the three result tables are rebuilt, which drops any R columns
    ''' added by a previous load.
    ''' </summary>
    Public Sub ResetFormOnFileNewOrOpen()
        frmScourPlot1OT.Hide()
        ' Clearing keeps the same table object, so the grid stays bound and simply shows no rows.
        ScourDesignQsDT.Rows.Clear()
        frmScourOT1.rbContractionMethod0.Checked = True
        frmScourOT1.txtFrohlichActiveFlowPercent.Text = "75"
        ' The single blank row is re-added so the grid and loader row 1 behave as they did at
        ' startup.
        ScourGeneralInfoDT.Rows.Clear()
        Dim myRow As DataRow = ScourGeneralInfoDT.NewRow
        ScourGeneralInfoDT.Rows.Add(myRow)
        ' Create replaces the module field with a new table while the grid still points at the old
        ' one, so each Create here is followed by its Link to rebind and restyle the grid.
        CreateScourSummaryResultsDataTable()
        LinkScourSummaryResultsTableToForm()
        CreateScourDetailsDataTable()
        LinkScourDetailsTableToForm()
        CreateDataTableForPierCoefficients()
        LinkPierCoefficientsTableToForm()
    End Sub

End Module
