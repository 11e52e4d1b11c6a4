''' <summary>
''' Holds the scour program's input and result tables as shared module-level DataTables and binds
''' each one to a grid on frmScour1. Each table is built by a Create routine and then handed to its
''' Link routine, which sets the grid's DataSource and styles the grid columns, so Create must run
''' before Link for every table. RunAtStartUp runs all five pairs in turn. ResetFormOnFileNewOrOpen
''' empties the two input tables and rebuilds the three result tables. The Add...fromFileOpen
''' routines each write one trimmed string at a row and column index, adding rows (and, for the
''' result tables, columns named "R" plus their index) when the index is past the end.
''' </summary>
Module modScour
    ''' <summary>
    ''' Rows of return period and design discharge, with a Boolean "Use" flag, bound to dgDesignQs;
    ''' built with no rows and filled by AddDesignQfromFileOpen.
    ''' </summary>
    Public ScourDesignQsDT As DataTable
    ''' <summary>
    ''' One-row table of general inputs such as soil class and grain sizes, bound to dgGeneralInfo;
    ''' every column is a string.
    ''' </summary>
    Public ScourGeneralInfoDT As DataTable
    ''' <summary>
    ''' Result table whose first column holds fixed row labels; value columns "R1", "R2" and so on
    ''' are added by AddSummaryResultsfromFileOpen.
    ''' </summary>
    Public ScourSummaryResultsDT As DataTable
    ''' <summary>
    ''' Detailed intermediate results, one labelled row per quantity, widened with "R" columns by
    ''' AddScourDetailsfromFileOpen.
    ''' </summary>
    Public ScourDetailsDT As DataTable
    ''' <summary>
    ''' Coefficient table with a label column plus C1 to C3, bound to dgPierCoefficients; extra "R"
    ''' columns come from AddPierCoefficientsfromFileOpen.
    ''' </summary>
    Public DTScourPierCoefficents As DataTable

    ''' <summary>
    ''' Builds and binds all five tables. Each Create call comes before its Link call because Link
    ''' reads the new table's columns and points the grid at the object now held in the module
    ''' field.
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

        ' Runs last; the pier coefficient table does not depend on the tables built before it.
        CreateDataTableForPierCoefficients()
        LinkPierCoefficientsTableToForm()

    End Sub
    ''' <summary>
    ''' Binds the pier coefficient table to its grid and copies each DataColumn Caption into the
    ''' grid header. The loop indexes grid columns by the table's column index, so it relies on the
    ''' grid having one column per table column, in the same order, once DataSource is set.
    ''' </summary>
    Public Sub LinkPierCoefficientsTableToForm()
        frmScour1.dgPierCoefficients.DataSource = DTScourPierCoefficents
        For i = 0 To DTScourPierCoefficents.Columns.Count - 1
            frmScour1.dgPierCoefficients.Columns(i).HeaderText = DTScourPierCoefficents.Columns(i).Caption
            ' Turning off sorting keeps the fixed label rows in the order they were built, so a
            ' clicked header cannot reorder them on screen.
            frmScour1.dgPierCoefficients.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScour1.dgPierCoefficients.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScour1.dgPierCoefficients.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i
    End Sub
    ''' <summary>
    ''' Replaces DTScourPierCoefficents with a new table holding a Parameter label column and three
    ''' string columns C1 to C3. A grid bound to the old object must be rebound, which is why
    ''' callers follow this with LinkPierCoefficientsTableToForm.
    ''' </summary>
    Public Sub CreateDataTableForPierCoefficients()
        DTScourPierCoefficents = New DataTable("ScourPierCoefficients")
        Dim DC As DataColumn
        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "Parameter"
        DC.Caption = "Parameter"
        DC.DataType = System.Type.GetType("System.String")
        ' An empty-string default means new rows show blank cells rather than DBNull. The same
        ' default is used for every string column in this module.
        DC.DefaultValue = ""
        DTScourPierCoefficents.Columns.Add(DC)

        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "C1"
        DC.Caption = "C1"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        DTScourPierCoefficents.Columns.Add(DC)

        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "C2"
        DC.Caption = "C2"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        DTScourPierCoefficents.Columns.Add(DC)

        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "C3"
        DC.Caption = "C3"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        DTScourPierCoefficents.Columns.Add(DC)

        ' The five rows are fixed labels in a set order. AddPierCoefficientsfromFileOpen addresses
        ' rows by zero-based index, so index 0 is this heading row and index 1 is the "Froehlich
        ' and HIRE" row.
        Dim DR As DataRow
        DR = DTScourPierCoefficents.NewRow
        DR("Parameter") = "Bridge and Pier Coefficients"
        DTScourPierCoefficents.Rows.Add(DR)

        ' This row fills C1 to C3 with the names K1, Theta and K2, so it reads as a sub-header for
        ' the coefficient values in the rows below.
        DR = DTScourPierCoefficents.NewRow
        DR("Parameter") = "Froehlich and HIRE"
        DR("C1") = "K1"
        DR("C2") = "Theta"
        DR("C3") = "K2"
        DTScourPierCoefficents.Rows.Add(DR)

        DR = DTScourPierCoefficents.NewRow
        DR("Parameter") = "Left Abutment"
        DTScourPierCoefficents.Rows.Add(DR)

        DR = DTScourPierCoefficents.NewRow
        DR("Parameter") = "Right Abutment"
        DTScourPierCoefficents.Rows.Add(DR)

        DR = DTScourPierCoefficents.NewRow
        DR("Parameter") = "Pier Coefficients"
        DTScourPierCoefficents.Rows.Add(DR)


    End Sub
    ''' <summary>
    ''' Same binding and styling as the other Link routines, applied to dgScourDetails; it must
    ''' follow CreateScourDetailsDataTable so that it binds the current table object.
    ''' </summary>
    Public Sub LinkScourDetailsTableToForm()
        frmScour1.dgScourDetails.DataSource = ScourDetailsDT
        For i = 0 To ScourDetailsDT.Columns.Count - 1
            frmScour1.dgScourDetails.Columns(i).HeaderText = ScourDetailsDT.Columns(i).Caption
            frmScour1.dgScourDetails.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScour1.dgScourDetails.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScour1.dgScourDetails.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i
    End Sub

    ''' <summary>
    ''' Creates the details table with only the Parameter column and one label row per quantity. Row
    ''' position is meaningful: AddScourDetailsfromFileOpen writes by zero-based row index, so
    ''' inserting or reordering a label here shifts which quantity each loaded value lands beside.
    ''' </summary>
    Public Sub CreateScourDetailsDataTable()
        ScourDetailsDT = New DataTable("ScourDetails")
        Dim DC As DataColumn
        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "Parameter"
        DC.Caption = "Parameter"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        ScourDetailsDT.Columns.Add(DC)

        ' Labels in build order. Example: index 0 is "Return Period", index 1 is "Design Q (cfs)"
        ' and index 2 is "Bridge Q: Q2".
        Dim DR As DataRow
        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Return Period"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Design Q (cfs)"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Bridge Q: Q2"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Valley Stage"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Valley Depth: y1"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Bridge Stage"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Q-L"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Main Channel: Q1"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Q-R"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Q-Chk"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Main Channel Top Width: W1"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Main Channel Flow Area"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Main Channel Avg. y"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Main Channel Avg. V"
        ScourDetailsDT.Rows.Add(DR)


        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Main Channel Vc"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Live-Bed or Clear-Water Calc."
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Bridge b-Width Elev."
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Bridge b-Width Left Station"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Bridge b-Width Right Station"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "b-Width: W2"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Valley b-Width Left Station"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Valley b-Width Right Station"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "contraction: y2"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Projected An2"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "CSU-V1"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Qa"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Qb"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Qc"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Q-Check"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Ae-Left"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Ae-Right"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Left Embankment Length"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Right Embankment Length"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Qe_LA"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "Qe_RA"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "V_LA"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "V_RA"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "y_LA"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "y_RA"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "EL_LA"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "ActiveFlow_LA(%)"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "EL_RA"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "ActiveFlow_RA(%)"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_LA_CALC_WIDTH"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_LA_Q_RATIO"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_LA_Q"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_LA_WA"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_LA_TW"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_LA_V"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_LA_y"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_LA_L_to_y_ratio"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_RA_CALC_WIDTH"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_RA_Q_RATIO"
        ScourDetailsDT.Rows.Add(DR)


        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_RA_Q"
        ScourDetailsDT.Rows.Add(DR)


        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_RA_WA"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_RA_TW"
        ScourDetailsDT.Rows.Add(DR)


        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_RA_V"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_RA_y"
        ScourDetailsDT.Rows.Add(DR)

        DR = ScourDetailsDT.NewRow
        DR("Parameter") = "HIRE_RA_L_to_y_ratio"
        ScourDetailsDT.Rows.Add(DR)

    End Sub
    ''' <summary>
    ''' Binds the summary results table to dgScourSummaryResults with header text taken from the
    ''' column captions; any columns added later are styled one by one in
    ''' AddSummaryResultsfromFileOpen.
    ''' </summary>
    Public Sub LinkScourSummaryResultsTableToForm()
        frmScour1.dgScourSummaryResults.DataSource = ScourSummaryResultsDT
        For i = 0 To ScourSummaryResultsDT.Columns.Count - 1
            frmScour1.dgScourSummaryResults.Columns(i).HeaderText = ScourSummaryResultsDT.Columns(i).Caption
            frmScour1.dgScourSummaryResults.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScour1.dgScourSummaryResults.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScour1.dgScourSummaryResults.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i
    End Sub

    ''' <summary>
    ''' Builds the summary table with one label column and ten label rows. Value columns start at
    ''' index 1 and are added when results are loaded, so a fresh table shows labels only.
    ''' </summary>
    Public Sub CreateScourSummaryResultsDataTable()
        ScourSummaryResultsDT = New DataTable("ScourSummaryResults")
        Dim DC As DataColumn
        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "Parameter"
        DC.Caption = "Parameter"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        ScourSummaryResultsDT.Columns.Add(DC)

        ' Zero-based positions matter to AddSummaryResultsfromFileOpen. "Froehlich" and "HIRE"
        ' each appear twice (rows 5–6 under the left abutment and rows 8–9 under the right), so a
        ' label alone does not identify a row; its position does.
        Dim DR As DataRow
        DR = ScourSummaryResultsDT.NewRow
        DR("Parameter") = "Return Period"
        ScourSummaryResultsDT.Rows.Add(DR)

        DR = ScourSummaryResultsDT.NewRow
        DR("Parameter") = "Design Q (cfs)"
        ScourSummaryResultsDT.Rows.Add(DR)

        DR = ScourSummaryResultsDT.NewRow
        DR("Parameter") = "Contraction Scour"
        ScourSummaryResultsDT.Rows.Add(DR)

        DR = ScourSummaryResultsDT.NewRow
        DR("Parameter") = "Live Bed"
        ScourSummaryResultsDT.Rows.Add(DR)


        DR = ScourSummaryResultsDT.NewRow
        DR("Parameter") = "Left Abutment Scour"
        ScourSummaryResultsDT.Rows.Add(DR)

        DR = ScourSummaryResultsDT.NewRow
        DR("Parameter") = "Froehlich"
        ScourSummaryResultsDT.Rows.Add(DR)

        DR = ScourSummaryResultsDT.NewRow
        DR("Parameter") = "HIRE"
        ScourSummaryResultsDT.Rows.Add(DR)

        DR = ScourSummaryResultsDT.NewRow
        DR("Parameter") = "Right Abutment Scour"
        ScourSummaryResultsDT.Rows.Add(DR)

        DR = ScourSummaryResultsDT.NewRow
        DR("Parameter") = "Froehlich"
        ScourSummaryResultsDT.Rows.Add(DR)

        DR = ScourSummaryResultsDT.NewRow
        DR("Parameter") = "HIRE"
        ScourSummaryResultsDT.Rows.Add(DR)


    End Sub
    ''' <summary>
    ''' Builds the general information table with six string columns and exactly one blank row, so
    ''' the grid shows a single editable line of inputs.
    ''' </summary>
    Public Sub CreateScourGeneralInfoDataTable()
        ScourGeneralInfoDT = New DataTable("ScourGeneralInfo")
        Dim DC As DataColumn
        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "Type"
        DC.Caption = "Type"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(DC)

        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "SoilClass"
        DC.Caption = "Soil Class"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(DC)

        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "D50"
        DC.Caption = "D50 (in)"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(DC)

        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "D95"
        DC.Caption = "D95 (in)"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(DC)

        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "ActiveFlowPercent"
        DC.Caption = "Active Flow %"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(DC)

        ' The ColumnName differs from the Caption; code that reads this value by name must use
        ' "PiersAngleOfAttack".
        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "PiersAngleOfAttack"
        DC.Caption = "Piers_Angle of Attack %"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        ScourGeneralInfoDT.Columns.Add(DC)

        ' A single empty row. ResetFormOnFileNewOrOpen re-adds one the same way after clearing, so
        ' the table keeps one row at rest.
        Dim DR As DataRow
        DR = ScourGeneralInfoDT.NewRow
        ScourGeneralInfoDT.Rows.Add(DR)

    End Sub
    ''' <summary>
    ''' Binds dgGeneralInfo and copies each caption into the header text, so headers read "D50 (in)"
    ''' and not the column name "D50".
    ''' </summary>
    Public Sub LinkScourGeneralInfoTabletoFormGrid()
        frmScour1.dgGeneralInfo.DataSource = ScourGeneralInfoDT
        For i = 0 To ScourGeneralInfoDT.Columns.Count - 1
            frmScour1.dgGeneralInfo.Columns(i).HeaderText = ScourGeneralInfoDT.Columns(i).Caption
            frmScour1.dgGeneralInfo.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScour1.dgGeneralInfo.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScour1.dgGeneralInfo.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i


    End Sub
    ''' <summary>
    ''' Builds the design discharge table with three columns and no rows; rows appear only when
    ''' AddDesignQfromFileOpen writes past the current end.
    ''' </summary>
    Public Sub CreateScourDesignQsDataTable()
        ScourDesignQsDT = New DataTable("ScourDesignQs")

        ' Create a new Column and add it to the DataTable.
        Dim DC As DataColumn
        ' The only non-string column in the module. It disallows DBNull and defaults to True, so a
        ' row created by padding is marked for use.
        DC = New DataColumn
        DC.AllowDBNull = False
        DC.ColumnName = "Use"
        ' The leading line break puts "Use" on the second header line, level with the two-line
        ' captions of the other two columns.
        DC.Caption = vbCrLf & "Use"
        DC.DataType = System.Type.GetType("System.Boolean")
        DC.DefaultValue = True
        ScourDesignQsDT.Columns.Add(DC)

        ' The column name contains a space, so lookups by name must use "Return Period" exactly.
        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "Return Period"
        DC.Caption = "Return Period" & vbCrLf & "(Years)"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        ScourDesignQsDT.Columns.Add(DC)

        DC = New DataColumn
        DC.AllowDBNull = True
        DC.ColumnName = "Q"
        DC.Caption = "Design Q" & vbCrLf & "(ft^3/s)"
        DC.DataType = System.Type.GetType("System.String")
        DC.DefaultValue = ""
        ScourDesignQsDT.Columns.Add(DC)
    End Sub
    ''' <summary>
    ''' Binds dgDesignQs; its header captions contain vbCrLf, so each header shows on two lines.
    ''' </summary>
    Public Sub LinkScourDesignQsTabletoFormGrid()
        frmScour1.dgDesignQs.DataSource = ScourDesignQsDT
        For i = 0 To ScourDesignQsDT.Columns.Count - 1
            frmScour1.dgDesignQs.Columns(i).HeaderText = ScourDesignQsDT.Columns(i).Caption
            frmScour1.dgDesignQs.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScour1.dgDesignQs.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScour1.dgDesignQs.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i
    End Sub

    ''' <summary>
    ''' Writes one loaded value into the design discharge table. Here i is a one-based row number
    ''' and j a zero-based column index (0 Use, 1 Return Period, 2 Q). No columns are added, so j
    ''' must already exist.
    ''' </summary>
    Public Sub AddDesignQfromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)
        ' Pads with new rows until row i − 1 exists. Example: on an empty table with i = 3, the
        ' loop adds rows while 2 > −1, 2 > 0 and 2 > 1, then stops at three rows.
        While (i - 1 > ScourDesignQsDT.Rows.Count - 1)
            Dim DR As DataRow = ScourDesignQsDT.NewRow
            ScourDesignQsDT.Rows.Add(DR)
        End While
        ' For j = 0 the trimmed text is stored in a Boolean column, so the DataRow must be able to
        ' convert it to Boolean (for example "True" or "False").
        ScourDesignQsDT.Rows(i - 1)(j) = tmptext.Trim
    End Sub
    ''' <summary>
    ''' Returns the form to its starting state before a new or opened file. The two input tables are
    ''' emptied in place and keep their grid bindings, while the three result tables are rebuilt and
    ''' rebound.
    ''' </summary>
    Public Sub ResetFormOnFileNewOrOpen()
        frmScourPlot1.Hide()
        ' Leaves the design discharge table with no rows; loading then re-creates them through
        ' AddDesignQfromFileOpen's padding loop.
        ScourDesignQsDT.Rows.Clear()
        frmScour1.rbContractionMethod0.Checked = True
        frmScour1.txtFrohlichActiveFlowPercent.Text = "75"
        ' The general information table is cleared and given one blank row again, matching its
        ' state just after CreateScourGeneralInfoDataTable.
        ScourGeneralInfoDT.Rows.Clear()
        Dim DR As DataRow = ScourGeneralInfoDT.NewRow
        ScourGeneralInfoDT.Rows.Add(DR)
        ' Rebuilding, not clearing, is needed here: it restores the fixed label rows and drops the
        ' "R" columns added by an earlier load. Each Link call then points the grid at the new
        ' table object.
        CreateScourSummaryResultsDataTable()
        LinkScourSummaryResultsTableToForm()

        CreateScourDetailsDataTable()
        LinkScourDetailsTableToForm()

        CreateDataTableForPierCoefficients()
        LinkPierCoefficientsTableToForm()

    End Sub
    ''' <summary>
    ''' Same one-based row rule as AddDesignQfromFileOpen: i = 1 writes to the single row that the
    ''' table normally holds. j must be an existing column index from 0 to 5, because no columns are
    ''' added.
    ''' </summary>
    Public Sub AddGeneralInfofromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)
        ' Adds rows only when i is larger than the current row count. After a reset there is one
        ' row, so i = 1 adds nothing.
        While (i - 1 > ScourGeneralInfoDT.Rows.Count - 1)
            Dim DR As DataRow = ScourGeneralInfoDT.NewRow
            ScourGeneralInfoDT.Rows.Add(DR)
        End While
        ScourGeneralInfoDT.Rows(i - 1)(j) = tmptext.Trim
    End Sub
    ''' <summary>
    ''' Writes one loaded value into the summary results table. Unlike the two input loaders, i is a
    ''' zero-based row index here, so i = 0 is the "Return Period" label row. Missing rows and
    ''' columns are both created on demand.
    ''' </summary>
    Public Sub AddSummaryResultsfromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)
        ' Rows added here, past the ten label rows, have an empty Parameter cell from the column
        ' default.
        While (i > ScourSummaryResultsDT.Rows.Count - 1)
            Dim DR As DataRow = ScourSummaryResultsDT.NewRow
            ScourSummaryResultsDT.Rows.Add(DR)
        End While
        ' Each new column is named from its own index, so a saved result that skips blank cells
        ' may add several columns. Example: with columns 0 and 1 present, j = 3 adds "R2" and "R3".
        While (j > ScourSummaryResultsDT.Columns.Count - 1)
            ' k is taken before the Add, so the new column's index equals k, and k names the
            ' column and selects the matching grid column just below.
            Dim k As Integer = ScourSummaryResultsDT.Columns.Count
            Dim DC As DataColumn
            DC = New DataColumn
            DC.AllowDBNull = True
            DC.ColumnName = "R" & k.ToString
            DC.Caption = "R" & k.ToString
            DC.DataType = System.Type.GetType("System.String")
            DC.DefaultValue = ""
            ScourSummaryResultsDT.Columns.Add(DC)
            BindGridToTable(frmScour1.dgScourSummaryResults, ScourSummaryResultsDT)

            ' The grid column at the new index exists only because the bound grid adds a column when
            ' the table gains one. Its header is not set from Caption here; Caption and name are the
            ' same text.
            frmScour1.dgScourSummaryResults.Columns(k).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScour1.dgScourSummaryResults.Columns(k).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScour1.dgScourSummaryResults.Columns(k).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        End While
        ' Both loops have finished, so row i and column j exist. Example: j = 1 on a fresh table
        ' adds "R1", then writes into row i of that column.
        ScourSummaryResultsDT.Rows(i)(j) = tmptext.Trim
    End Sub
    ''' <summary>
    ''' Same pattern as AddSummaryResultsfromFileOpen for the details table: i is a zero-based row
    ''' index into the label rows and j is a column index, where any j past the end adds "R" columns
    ''' up to j.
    ''' </summary>
    Public Sub AddScourDetailsfromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)
        ' Rows beyond the last HIRE_RA label are added blank; the label rows built by
        ' CreateScourDetailsDataTable take indices from 0 upward.
        While (i > ScourDetailsDT.Rows.Count - 1)
            Dim DR As DataRow = ScourDetailsDT.NewRow
            ScourDetailsDT.Rows.Add(DR)
        End While
        ' Each pass adds one column named from its own index and styles the matching grid column.
        ' Example: with only Parameter present, j = 2 adds "R1" and then "R2".
        While (j > ScourDetailsDT.Columns.Count - 1)
            Dim k As Integer = ScourDetailsDT.Columns.Count
            Dim DC As DataColumn
            DC = New DataColumn
            DC.AllowDBNull = True
            DC.ColumnName = "R" & k.ToString
            DC.Caption = "R" & k.ToString
            DC.DataType = System.Type.GetType("System.String")
            DC.DefaultValue = ""
            ScourDetailsDT.Columns.Add(DC)
            BindGridToTable(frmScour1.dgScourDetails, ScourDetailsDT)
            frmScour1.dgScourDetails.Columns(k).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScour1.dgScourDetails.Columns(k).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScour1.dgScourDetails.Columns(k).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End While
        ' The value keeps its text form because every column here is a string; Trim removes
        ' surrounding spaces from the loaded text.
        ScourDetailsDT.Rows(i)(j) = tmptext.Trim
    End Sub
    ''' <summary>
    ''' Writes into the pier coefficient table by zero-based row i and column j. Columns 1 to 3
    ''' already exist as C1 to C3, so only j of 4 or more adds columns, and the first one added is
    ''' named "R4".
    ''' </summary>
    Public Sub AddPierCoefficientsfromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)
        ' Row 0 is the "Bridge and Pier Coefficients" heading; rows past the five label rows are
        ' added blank.
        While (i > DTScourPierCoefficents.Rows.Count - 1)
            Dim DR As DataRow = DTScourPierCoefficents.NewRow
            DTScourPierCoefficents.Rows.Add(DR)
        End While
        ' Example: on a fresh table (four columns), j = 3 writes into C3 with no new column, while
        ' j = 5 adds "R4" and "R5".
        While (j > DTScourPierCoefficents.Columns.Count - 1)
            Dim k As Integer = DTScourPierCoefficents.Columns.Count
            Dim DC As DataColumn
            DC = New DataColumn
            DC.AllowDBNull = True
            DC.ColumnName = "R" & k.ToString
            DC.Caption = "R" & k.ToString
            DC.DataType = System.Type.GetType("System.String")
            DC.DefaultValue = ""
            DTScourPierCoefficents.Columns.Add(DC)
            BindGridToTable(frmScour1.dgPierCoefficients, DTScourPierCoefficents)

            frmScour1.dgPierCoefficients.Columns(k).SortMode = DataGridViewColumnSortMode.NotSortable
            frmScour1.dgPierCoefficients.Columns(k).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmScour1.dgPierCoefficients.Columns(k).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        End While
        ' Writing into row 1 replaces the K1, Theta or K2 names set in
        ' CreateDataTableForPierCoefficients, because the loaded text overwrites what is already
        ' in the cell.
        DTScourPierCoefficents.Rows(i)(j) = tmptext.Trim
    End Sub


End Module
