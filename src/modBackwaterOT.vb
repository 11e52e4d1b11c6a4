Module modBackwaterOT

    ''' <summary>
    ''' These names repeat those in modBackWater within the same namespace, so callers must qualify
    ''' them with the module name. The link routines bind grids on frmBackwaterOT1 to these tables.
    ''' </summary>
    Public BackwaterDesignQsDT As DataTable
    Public BackwaterCalcsDT As DataTable

    ''' <summary>
    ''' Each table is created before it is linked, because linking binds the grid to it and reads
    ''' its columns. Both tables must exist before the reset or the file-open fills run.
    ''' </summary>
    Public Sub RunAtStartUp()
        'Create datatables that are related to User inputs to the form (need at Start up of program)
        CreateBackwaterDesignQsDataTable()
        'Link Tables to Grid views
        LinkBackwaterDesignQsTabletoFormGrid()

        CreateBackwaterCalcsDataTable()
        LinkBackwaterCalcsTableToForm()
    End Sub

    Public Sub CreateBackwaterDesignQsDataTable()
        'Create Table
        BackwaterDesignQsDT = New DataTable("BackwaterDesignQsOT")

        'Defin Columns and add to Table
        Dim tmpCol As New DataColumn
        ' Use is the only column that rejects nulls. With its True default, every new row starts
        ' checked, including the padding rows added at file open.
        tmpCol.AllowDBNull = False
        tmpCol.ColumnName = "Use"
        tmpCol.Caption = "Use"
        tmpCol.DataType = Type.GetType("System.Boolean")
        tmpCol.DefaultValue = True
        BackwaterDesignQsDT.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.AllowDBNull = True
        tmpCol.ColumnName = "Return Period"
        ' The line break gives a two-line header. The column name stays on one line and is what
        ' the code refers to.
        tmpCol.Caption = "Return Period" & vbCrLf & "(Years)"
        ' Return periods and flows are kept as text, so file values are stored as read, after
        ' trimming, with no numeric check here.
        tmpCol.DataType = Type.GetType("System.String")
        tmpCol.DefaultValue = ""
        BackwaterDesignQsDT.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.AllowDBNull = True
        tmpCol.ColumnName = "Q"
        tmpCol.Caption = "Design Q" & vbCrLf & "(ft^3/s)"
        tmpCol.DataType = Type.GetType("System.String")
        tmpCol.DefaultValue = ""
        BackwaterDesignQsDT.Columns.Add(tmpCol)
    End Sub
    Public Sub LinkBackwaterDesignQsTabletoFormGrid()
        Dim i As Integer

        'Linking
        frmBackwaterOT1.dgDesignQs.DataSource = BackwaterDesignQsDT
        ' Grid column i is taken to be the one bound to table column i. The grid must hold at
        ' least as many columns as the table, in the same order.
        For i = 0 To BackwaterDesignQsDT.Columns.Count - 1
            'Display the associated Caption, this allows for clearer meaning of the column
            frmBackwaterOT1.dgDesignQs.Columns(i).HeaderText = BackwaterDesignQsDT.Columns(i).Caption
            'Set to not able to be sorted (fixed here even though programmatically sorting is disabled)
            frmBackwaterOT1.dgDesignQs.Columns(i).SortMode = Windows.Forms.DataGridViewColumnSortMode.NotSortable

            'This will get the alignment of them to uniform, once all the columns are made they'll also need to have this performed to them
            frmBackwaterOT1.dgDesignQs.Columns(i).DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
            frmBackwaterOT1.dgDesignQs.Columns(i).HeaderCell.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Next
    End Sub


    ''' <summary>
    ''' Column 0 holds the parameter names, and each later column holds one design flow's results.
    ''' The row order below is the row index used by AddResultCalcfromFileOpen: 37 rows numbered 0
    ''' to 36, with the overtopping rows placed after Design Q. Inserting or moving a row shifts
    ''' every saved result after it.
    ''' </summary>
    Public Sub CreateBackwaterCalcsDataTable()
        Dim WrkNewRow As DataRow

        'Display of Backwater Calculations
        'Create Data Table
        BackwaterCalcsDT = New DataTable("BackwaterCalcsOT")

        'Define column for a Text Parameter column object for Col 0
        Dim tmpTextCol As New DataColumn
        tmpTextCol.AllowDBNull = True
        tmpTextCol.ColumnName = "Parameter"
        tmpTextCol.Caption = "Parameter"
        tmpTextCol.DataType = Type.GetType("System.String")
        tmpTextCol.DefaultValue = ""

        'Add  Column to Table
        BackwaterCalcsDT.Columns.Add(tmpTextCol)

        'Add rows to table with the calcs names in column 0
        'First add Desingn Q Results for Return Periods
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Return Period (years)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Design Q (cfs)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Q-Bridge (cfs)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Q-Overtop (cfs)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Overtop Stage (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Backwater: h* (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Free Board (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Q-Overtop-Left (cfs)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Max. OT Depth-Left (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Q-Overtop-Right (cfs)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Max. OT Depth-Right (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Valley Stage (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Valley Depth (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Bridge Stage (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "An2 (ft^2)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Projected An2 (ft^2)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Vn (ft/s)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Bridge b-Width Elev. (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Bridge b-Width Left Station (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Bridge b-Width Right Station (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Valley b-Width Left Station (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Valley b-Width Right Station (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "b-Width (ft)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Qa (cfs)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Qb (cfs)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Qc (cfs)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Q-Chk (cfs)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "M"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Kb"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "e"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Ke"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "A-Piers (ft^2)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "J"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Kp"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Skew (Deg)"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "Ks"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
        WrkNewRow = BackwaterCalcsDT.NewRow
        WrkNewRow.Item("Parameter") = "K*"
        BackwaterCalcsDT.Rows.Add(WrkNewRow)
    End Sub
    Public Sub LinkBackwaterCalcsTableToForm()
        'Linking
        Dim i As Integer

        frmBackwaterOT1.dgBackWaterOT.DataSource = BackwaterCalcsDT

        ' At start-up only the Parameter column exists, so this loop styles column 0 alone. Result
        ' columns are styled as AddResultCalcfromFileOpen adds them.
        For i = 0 To BackwaterCalcsDT.Columns.Count - 1
            'Display the associated Caption, this allows for clearer meaning of the column
            frmBackwaterOT1.dgBackWaterOT.Columns(i).HeaderText = BackwaterCalcsDT.Columns(i).Caption
            'Set to not able to be sorted (fixed here even though programmatically sorting is disabled)
            frmBackwaterOT1.dgBackWaterOT.Columns(i).SortMode = Windows.Forms.DataGridViewColumnSortMode.NotSortable

            'This will get the alignment of them to uniform, once all the columns are made they'll also need to have this performed to them
            frmBackwaterOT1.dgBackWaterOT.Columns(i).DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
            frmBackwaterOT1.dgBackWaterOT.Columns(i).HeaderCell.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Next
    End Sub

    ''' <summary>
    ''' Only the design-flow rows and the result columns are cleared. The parameter rows and the
    ''' three design-flow columns stay, so the grids keep their bindings.
    ''' </summary>
    Public Sub ResetBackwaterOTOnFileOpenOrFileNew()
        'Form Management
        frmRoadGradeProfileOTPlot1.Hide()
        frmRoadGradeProfileOTPlot2.Hide()
        frmBridgeBackwaterOTPlot1.Hide()
        frmValleyBackwaterOTPlot1.Hide()
        frmBridgeValleyBackwaterOTPlot1.Hide()


        'First clear out the data tables
        BackwaterDesignQsDT.Rows.Clear()
        'Keep the table columns and their results columns, so don't want to clear them, just the rows' results
        ClearCalcsColumns()
    End Sub
    Public Sub ClearCalcsColumns()
        Dim j As Integer
        'Clears out only the data columns after column 0, which has the Parameter strings
        'The parameters with the correct calcs to be done are already retrieved at rhis time
        If BackwaterCalcsDT.Columns.Count = 1 Then Exit Sub

        ' Removes from the last column backwards, so the index taken on each pass always exists.
        ' The loop stops when only Parameter is left, and the parameter rows stay in place.
        frmBackwaterOT1.dgBackWaterOT.DataSource = Nothing
        Do While Not BackwaterCalcsDT.Columns.Count = 1
            j = BackwaterCalcsDT.Columns.Count - 1
            BackwaterCalcsDT.Columns.RemoveAt(j)
        Loop
        BindGridToTable(frmBackwaterOT1.dgBackWaterOT, BackwaterCalcsDT)
    End Sub

    ''' <summary>
    ''' Writes one saved design-flow value. i is 1-based, so row i is Rows(i - 1) and i must be 1 or
    ''' more. j is the column index: 0 Use, 1 Return Period, 2 Q.
    ''' </summary>
    Public Sub AddDesignQfromFileOpen(i As Integer, j As Integer, tmptext As String)
        'Lotus Title Block may not have all the designQ values in row with enough columns
        Dim newNullRow As DataRow

        ' Pads with rows until row i exists. With an empty table and i = 3, three rows are added
        ' and the value goes into the third one. Padded rows take the column defaults: Use True
        ' and empty strings.
        Do While i - 1 > BackwaterDesignQsDT.Rows.Count - 1
            newNullRow = BackwaterDesignQsDT.NewRow
            BackwaterDesignQsDT.Rows.Add(newNullRow)
        Loop

        'Assign the value.
        BackwaterDesignQsDT.Rows(i - 1)(j) = tmptext.Trim
    End Sub
    ''' <summary>
    ''' Writes one saved result into the fixed parameter rows. i is the 0-based row index, from 0 to
    ''' 36. j is the 0-based column index, and column 0 holds the parameter names.
    ''' </summary>
    Public Sub AddResultCalcfromFileOpen(i As Integer, j As Integer, tmptext As String)
        'Lotus Title Block may not have all the results rows and columns, so add columns (and parameter/row already assigned) in column 0
        'Maybe some incoming files have a column greater than those built in and the rows results are put in the table at file open, that shouldn't be allowed
        'so just return, don't fill here, that would be added next when the design Qs are initialized and the results are done for the design Q rows
        Dim newColumn As DataColumn

        ' Row indexes past the 37 fixed parameter rows are dropped rather than added. The check
        ' comes before any column is added, so a dropped value leaves the columns unchanged. i
        ' must be 0 or more.
        If i > BackwaterCalcsDT.Rows.Count - 1 Then Exit Sub

        ' Adds result columns until index j exists. Each new column is named "R" plus its own index. With
        ' Parameter, R1 and R2 present (Count 3) and j = 3, one column "R3" is added at index 3,
        ' so the name matches the index.
        Do While j > BackwaterCalcsDT.Columns.Count - 1
            Dim k As Integer = BackwaterCalcsDT.Columns.Count
            newColumn = New DataColumn
            newColumn.AllowDBNull = True
            newColumn.ColumnName = "R" + k.ToString()
            newColumn.Caption = "R" + k.ToString()
            newColumn.DataType = Type.GetType("System.String")
            newColumn.DefaultValue = ""
            BackwaterCalcsDT.Columns.Add(newColumn)
            BindGridToTable(frmBackwaterOT1.dgBackWaterOT, BackwaterCalcsDT)

            ' The grid column is styled by index straight after the table column is added, so this
            ' relies on the grid already holding a bound column at the new column's index. Header text is left
            ' alone because the name and the caption are the same text.
            frmBackwaterOT1.dgBackWaterOT.Columns(k).SortMode = Windows.Forms.DataGridViewColumnSortMode.NotSortable
            'This will get the alignment of the Q flow results columns to uniform, once all the columns are made they'll also need to have this performed to them
            frmBackwaterOT1.dgBackWaterOT.Columns(k).DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
            frmBackwaterOT1.dgBackWaterOT.Columns(k).HeaderCell.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Loop

        'Assign the value.
        BackwaterCalcsDT.Rows(i)(j) = tmptext.Trim
    End Sub


End Module
