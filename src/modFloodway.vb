' Keeps the two tables behind the floodway form: a design-flows input table (Use, Return Period,
' Q) and a results table whose first column lists fixed parameter labels, with one text column per
' result added later. Each table must be created before it is linked to its grid on frmFloodway1,
' and that form must already exist. File-open routines fill both tables cell by cell, growing
' design-flow rows and result columns as needed. The reset routines empty the design flows and
' shrink the results back to the label column, then rebind the grid through BindGridToTable.
Option Strict On
Option Explicit On

Module modFloodway

#Region "Data Tables"

    ''' <summary>
    ''' Input table of design flows, one row per return period; rows come from the grid or from
    ''' AddDesignQfromFileOpen and are removed on reset.
    ''' </summary>
    Public FloodwayDesignQsDataTable As DataTable

    ''' <summary>
    ''' Results table: column 0 holds the 26 parameter labels, and each later column holds one
    ''' result set; columns added by AddResultCalcfromFileOpen are named R1, R2 and so on.
    ''' </summary>
    Public FloodwayCalcsDataTable As DataTable

#End Region

    ''' <summary>
    ''' Writes directly to frmFloodway1's grids and labels, so CreateFormInstances must have run
    ''' first; calling it again replaces both tables with fresh empty ones.
    ''' </summary>
    Public Sub RunAtStartUp()
        ' Initialises the floodway tables and sets all displayed results to blanks.

        ' Set up the Data Tables and initialise the data grids.
        CreateFloodwayDesignQsDataTable()
        LinkFloodwayDesignQsTabletoFormGrid()

        ' Create the results data table and link it to the data grid
        CreateFloodwayCalcsDataTable()
        LinkFloodwayCalcsTableToForm()

        ' Set results to blanks.
        frmFloodway1.lblAllowableRise.Text = ""
        frmFloodway1.lblCompMode.Text = ""
        frmFloodway1.lblEncroachmentManStationLeft.Text = ""
        frmFloodway1.lblEncroachmentManStationRight.Text = ""

    End Sub

#Region "Floodway Calcs Table functions"

    ''' <summary>
    ''' Rebuilds the table with only the Parameter column and 26 label rows. The label order fixes
    ''' the row indexes that AddResultCalcfromFileOpen writes to by position, so inserting or
    ''' reordering a label moves which parameter each loaded value sits beside; the trailing numbers
    ''' 12, 19 and 22 mark zero-based row indexes.
    ''' </summary>
    Public Sub CreateFloodwayCalcsDataTable()
        FloodwayCalcsDataTable = New DataTable("FloodwayCalcs")

        ' Create standard first column to display the parameter listing
        Dim TmpDRow As DataRow
        Dim TmpDCol As DataColumn
        TmpDCol = New DataColumn
        TmpDCol.AllowDBNull = True
        TmpDCol.ColumnName = "Parameter"
        TmpDCol.Caption = "Parameter"
        TmpDCol.DataType = System.Type.GetType("System.String")
        TmpDCol.DefaultValue = ""
        FloodwayCalcsDataTable.Columns.Add(TmpDCol)

        ' Add rows for the results of the calculations at each Return period.
        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Return Period (years)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Design Q (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Natural Stage (ft)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Natural Depth (ft)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-L (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-CH (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-R (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-Chk (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-OB (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-L OB%"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-R OB%"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "WS Rise (ft)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow                 ' 12
        TmpDRow("Parameter") = "Encroachment Stage (ft)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-CH' (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-OB' (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-L' (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-R' (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-L' OB%"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-R' OB%"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q'-Chk (cfs)"                   ' 19
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Left Encroachment Limit (ft)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-L' Calc. (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Right Encroachment Limit (ft)"   ' 22
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Q-R' Calc. (cfs)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Left Floodway Width (ft)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

        TmpDRow = FloodwayCalcsDataTable.NewRow
        TmpDRow("Parameter") = "Right Floodway Width (ft)"
        FloodwayCalcsDataTable.Rows.Add(TmpDRow)

    End Sub

    ''' <summary>
    ''' At startup the table holds only the Parameter column, so this loop styles that single
    ''' column; result columns added later are styled by AddResultCalcfromFileOpen and
    ''' BindGridToTable.
    ''' </summary>
    Public Sub LinkFloodwayCalcsTableToForm()
        ' Links the Floodway Calcs table to the form datagrid

        frmFloodway1.dgFloodwayCalcs.DataSource = FloodwayCalcsDataTable

        ' change heading so header text is as desired and sort mode to NotSortable.
        Dim i As Integer
        For i = 0 To FloodwayCalcsDataTable.Columns.Count - 1
            frmFloodway1.dgFloodwayCalcs.Columns(i).HeaderText = FloodwayCalcsDataTable.Columns(i).Caption
            frmFloodway1.dgFloodwayCalcs.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmFloodway1.dgFloodwayCalcs.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmFloodway1.dgFloodwayCalcs.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
    End Sub

#End Region

#Region "Floodway Design Qs Table functions"

    ''' <summary>
    ''' Use is a non-nullable Boolean defaulting to True, so blank rows appended by
    ''' AddDesignQfromFileOpen start ticked; Return Period and Q are held as text, and the vbNewLine
    ''' in each caption gives a two-line header once the link routine copies captions to the grid.
    ''' </summary>
    Public Sub CreateFloodwayDesignQsDataTable()
        FloodwayDesignQsDataTable = New DataTable("FloodwayDesignQs")

        ' 0 Use
        Dim TmpDCol As DataColumn
        TmpDCol = New DataColumn
        TmpDCol.AllowDBNull = False
        TmpDCol.ColumnName = "Use"
        TmpDCol.Caption = "Use"
        TmpDCol.DataType = System.Type.GetType("System.Boolean")
        TmpDCol.DefaultValue = True
        FloodwayDesignQsDataTable.Columns.Add(TmpDCol)

        ' 1  -  Return Period
        TmpDCol = New DataColumn
        TmpDCol.AllowDBNull = True
        TmpDCol.ColumnName = "Return Period"
        TmpDCol.Caption = "Return Period" & vbNewLine & "(Years)"
        TmpDCol.DataType = System.Type.GetType("System.String")
        TmpDCol.DefaultValue = ""
        FloodwayDesignQsDataTable.Columns.Add(TmpDCol)

        ' 2  -  Q
        TmpDCol = New DataColumn
        TmpDCol.AllowDBNull = True
        TmpDCol.ColumnName = "Q"
        TmpDCol.Caption = "Design Q" & vbNewLine & "(ft^3/s)"
        TmpDCol.DataType = System.Type.GetType("System.String")
        TmpDCol.DefaultValue = ""
        FloodwayDesignQsDataTable.Columns.Add(TmpDCol)

    End Sub

    ''' <summary>
    ''' Must follow CreateFloodwayDesignQsDataTable; the loop copies each of the three captions to
    ''' the grid headers and right-aligns every column.
    ''' </summary>
    Public Sub LinkFloodwayDesignQsTabletoFormGrid()
        ' Links the Floodway DesignFlows table to the form datagrid

        frmFloodway1.dgFloodwayDesignQs.DataSource = FloodwayDesignQsDataTable

        ' change heading so header text is as desired and sort mode to NotSortable.

        Dim i As Integer
        For i = 0 To FloodwayDesignQsDataTable.Columns.Count - 1
            frmFloodway1.dgFloodwayDesignQs.Columns(i).HeaderText = FloodwayDesignQsDataTable.Columns(i).Caption
            frmFloodway1.dgFloodwayDesignQs.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmFloodway1.dgFloodwayDesignQs.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmFloodway1.dgFloodwayDesignQs.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
    End Sub

#End Region

#Region "Clear Floodway Calcs functions"

    ''' <summary>
    ''' Only the design-flow rows are removed; the results table keeps its 26 label rows and loses
    ''' just its result columns through ClearResultsColumns, and the encroachment mode returns to
    ''' the find option.
    ''' </summary>
    Public Sub ResetValleyFloodwayOnFileOpenOrFileNew()
        ' Resets the floodway inputs and initialises all
        ' displayed results to blanks.

        ' Hide any plot of data.
        frmPlotTheFloodway1.Hide()

        ' Clear all data tables.
        FloodwayDesignQsDataTable.Rows.Clear()

        ' reset all on floodway input form to default values
        frmFloodway1.txtAllowableRise.Text = ""
        frmFloodway1.txtLeftEncroachmentStation.Text = ""
        frmFloodway1.txtRightEncroachmentStation.Text = ""
        frmFloodway1.radbtnFindEncroachmentStation.Checked = True

        ' Set results to blanks.
        frmFloodway1.lblAllowableRise.Text = ""
        frmFloodway1.lblCompMode.Text = ""
        frmFloodway1.lblEncroachmentManStationLeft.Text = ""
        frmFloodway1.lblEncroachmentManStationRight.Text = ""

        ClearResultsColumns()
    End Sub

    ''' <summary>
    ''' With only the Parameter column present it returns at once, leaving the grid binding
    ''' untouched.
    ''' </summary>
    Public Sub ClearResultsColumns()
        ' remove all the columns except the one Parameter one in the Floodway calcs table
        If FloodwayCalcsDataTable.Columns.Count = 1 Then Exit Sub

        ' Unbinding first makes BindGridToTable do a full rebind, since its early exit needs the
        ' grid already bound to this table with a matching column count.
        frmFloodway1.dgFloodwayCalcs.DataSource = Nothing
        ' Removes from the end so column 0, the labels, is the last one left; with Parameter, R1
        ' and R2 the loop runs twice.
        Do
            FloodwayCalcsDataTable.Columns.RemoveAt(FloodwayCalcsDataTable.Columns.Count - 1)
        Loop Until FloodwayCalcsDataTable.Columns.Count = 1
        BindGridToTable(frmFloodway1.dgFloodwayCalcs, FloodwayCalcsDataTable)

    End Sub

#End Region

#Region "Floodway file open functions"

    ''' <summary>
    ''' Row index i is one-based while j is a zero-based column index (0 Use, 1 Return Period, 2 Q).
    ''' Missing rows are appended first, so i = 3 on an empty table adds three default rows and
    ''' writes into the third; the value is trimmed before storing.
    ''' </summary>
    Public Sub AddDesignQfromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)
        Dim TmpDRow As DataRow

        ' Change entry in the specified row(i) and column (j) of the datatable
        While (i - 1) > FloodwayDesignQsDataTable.Rows.Count - 1
            TmpDRow = FloodwayDesignQsDataTable.NewRow
            FloodwayDesignQsDataTable.Rows.Add(TmpDRow)
        End While
        FloodwayDesignQsDataTable.Rows(i - 1).Item(j) = tmptext.Trim
    End Sub

    ''' <summary>
    ''' Unlike the design-flow loader, i is a zero-based index into the existing 26 label rows and
    ''' no rows are added, while missing columns up to j are added one at a time. For example j = 3
    ''' with only Parameter present adds R1, R2 and R3, each named after its own column index.
    ''' </summary>
    Public Sub AddResultCalcfromFileOpen(ByVal i As Integer, ByVal j As Integer, ByVal tmptext As String)
        ' Change entry in the specified row(i) and column (j) of the datatable

        While j > FloodwayCalcsDataTable.Columns.Count - 1

            ' Create additional columns
            Dim k As Integer = FloodwayCalcsDataTable.Columns.Count
            Dim TmpDCol As DataColumn
            TmpDCol = New DataColumn
            TmpDCol.AllowDBNull = True
            TmpDCol.ColumnName = "R" & k.ToString
            TmpDCol.Caption = "R" & k.ToString
            TmpDCol.DataType = System.Type.GetType("System.String")
            TmpDCol.DefaultValue = ""
            FloodwayCalcsDataTable.Columns.Add(TmpDCol)
            ' Rebinding after each added column makes the grid show it, so Columns(k) below exists
            ' before it is styled.
            BindGridToTable(frmFloodway1.dgFloodwayCalcs, FloodwayCalcsDataTable)

            ' change heading so header text is as desired and sort mode to NotSortable.
            frmFloodway1.dgFloodwayCalcs.Columns(k).SortMode = DataGridViewColumnSortMode.NotSortable
            frmFloodway1.dgFloodwayCalcs.Columns(k).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmFloodway1.dgFloodwayCalcs.Columns(k).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

        End While
        FloodwayCalcsDataTable.Rows(i).Item(j) = tmptext.Trim
    End Sub

#End Region

End Module
