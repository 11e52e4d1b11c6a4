Module modBridgePiers
    Public BridgePiersDataTable As DataTable

    ''' <summary>
    ''' ResetClass runs before the table is built, and the table must exist before
    ''' LinkPiersDataTableToPiersForm reads its columns.
    ''' </summary>
    Public Sub RunAtStartUp()
        ResetClass()
        CreateBridgePiersDataTable()
        LinkPiersDataTableToPiersForm()
        DoBridgePiersFormInitialization()
    End Sub

    Public Sub DoBridgePiersFormInitialization()
        'should be called from main form when bridge option is selected by user
        Dim i As Integer
        frmBridgePiers1.cmboPierType.Items.Clear()
        ' Pier types are numbered from 1, the same numbering GetPierName receives from
        ' Piers.PierType in UpdateThePierGrid.
        For i = 1 To NumberOfPierTypes()
            frmBridgePiers1.cmboPierType.Items.Add(GetPierName(i))
        Next
        '
        frmBridgePiers1.cmboAngleOfAttack.Items.Clear()
        ' Fills 0 to 45 in steps of 5, giving ten entries "0", "5", ... "45". Index 0 below
        ' selects 0 degrees.
        i = 0
        Do
            frmBridgePiers1.cmboAngleOfAttack.Items.Add(i.ToString)
            i += 5
        Loop While i <= 45
        frmBridgePiers1.cmboAngleOfAttack.SelectedIndex = 0


    End Sub

    Public Sub CreateBridgePiersDataTable()
        BridgePiersDataTable = New DataTable("BridgePiers")
        '=====================
        ' Add columns to the Piers data table
        '=====================
        Dim MyDatacolumn As DataColumn
        ' column 1 'PierNum   
        MyDatacolumn = New DataColumn
        MyDatacolumn.AllowDBNull = True
        MyDatacolumn.ColumnName = "PierNum"
        MyDatacolumn.Caption = "Pier #"    'header in the DGV
        MyDatacolumn.DataType = System.Type.GetType("System.Int32")
        MyDatacolumn.DefaultValue = 0
        BridgePiersDataTable.Columns.Add(MyDatacolumn)
        ' column 2 'Station
        MyDatacolumn = New DataColumn
        MyDatacolumn.AllowDBNull = True
        MyDatacolumn.ColumnName = "Station"
        MyDatacolumn.Caption = "Station(ft)"    'header in the DGV
        MyDatacolumn.DataType = System.Type.GetType("System.String")
        MyDatacolumn.DefaultValue = ""
        BridgePiersDataTable.Columns.Add(MyDatacolumn)
        ' column 3 'Elevation
        MyDatacolumn = New DataColumn
        MyDatacolumn.AllowDBNull = True
        MyDatacolumn.ColumnName = "Elevation"
        MyDatacolumn.Caption = "Elev.(TOP)(ft)"
        MyDatacolumn.DataType = System.Type.GetType("System.String")
        MyDatacolumn.DefaultValue = ""
        BridgePiersDataTable.Columns.Add(MyDatacolumn)
        ' column 4 'PierType
        MyDatacolumn = New DataColumn
        MyDatacolumn.AllowDBNull = True
        MyDatacolumn.ColumnName = "PierType"
        MyDatacolumn.Caption = "Pier Type"
        MyDatacolumn.DataType = System.Type.GetType("System.String")
        MyDatacolumn.DefaultValue = ""
        BridgePiersDataTable.Columns.Add(MyDatacolumn)
        ' column 5 'Width
        MyDatacolumn = New DataColumn
        MyDatacolumn.AllowDBNull = True
        MyDatacolumn.ColumnName = "Width"
        MyDatacolumn.Caption = "Width(ft)"
        MyDatacolumn.DataType = System.Type.GetType("System.String")
        MyDatacolumn.DefaultValue = ""
        BridgePiersDataTable.Columns.Add(MyDatacolumn)
        ' column 6 'Length
        MyDatacolumn = New DataColumn
        MyDatacolumn.AllowDBNull = True
        MyDatacolumn.ColumnName = "Length"
        MyDatacolumn.Caption = "Length(ft)"
        MyDatacolumn.DataType = System.Type.GetType("System.String")
        MyDatacolumn.DefaultValue = ""
        BridgePiersDataTable.Columns.Add(MyDatacolumn)
        ' column 7 ArrayNum - holds the pier's array number - for pier class entry
        MyDatacolumn = New DataColumn
        ' ArrayNum links a grid row back to its index in Piers, because grid rows follow station
        ' order, not array order.
        MyDatacolumn.AllowDBNull = True
        MyDatacolumn.ColumnName = "ArrayNum"
        MyDatacolumn.Caption = "ArrayNum"
        MyDatacolumn.DataType = System.Type.GetType("System.Int32")
        MyDatacolumn.DefaultValue = 0
        BridgePiersDataTable.Columns.Add(MyDatacolumn)
    End Sub
    Public Sub LinkPiersDataTableToPiersForm()
        '==============
        ' Set the piers data table as the grid's data source
        '==============
        frmBridgePiers1.dgvPiers.DataSource = BridgePiersDataTable
        'right align the column headers and their column cell text
        Dim i As Integer
        For i = 0 To BridgePiersDataTable.Columns.Count - 1
            frmBridgePiers1.dgvPiers.Columns(i).HeaderText = BridgePiersDataTable.Columns(i).Caption
            'right-align grid cells
            frmBridgePiers1.dgvPiers.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            'right align header text
            frmBridgePiers1.dgvPiers.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Header sorting is off so the row order stays the station order built in
            ' UpdateThePierGrid, with PierNum equal to the row position plus one.
            frmBridgePiers1.dgvPiers.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        ' Column 6 is ArrayNum only because it is the seventh column added in
        ' CreateBridgePiersDataTable. Reordering those columns would hide a different one.
        frmBridgePiers1.dgvPiers.Columns(6).Visible = False 'hides the ArrayNum column
    End Sub
    Public Sub ResetPiersFormOnFileNewOrFileOpen()
        frmBridgePiers1.HasPlotDone = False
        frmBridgePiers1.Panel1.Refresh()
        ResetClass()
        BridgePiersDataTable.Rows.Clear()
        frmBridgePiers1.cmboAngleOfAttack.SelectedIndex = 0
        frmBridgePiers1.SetMode("DISPLAY")
        frmBridgePiers1.DoDrawPier()
    End Sub

    Public Sub UpdateThePierGrid()
        Dim MyDataRow As DataRow
        Dim i As Integer
        Dim j As Integer
        Dim ActualArrayNum As Integer
        'refresh grid (generally use this method to repopulate the grid from the piers class
        'precondition: the piers class contains valid data in sorted order. The data has been 
        '              previously sorted with respect to Station
        'postcondition: The grid will be populated with data from the pier class in any particular order, 
        '               OR it may be sorted into station order with a "select * sort" into the data table.
        '               The advantage of populating the data table in sorted order with respect to Station 
        '               is the speed of the loop when a double click event occurs - it doesn't have to find the
        '               item to display - it starts with the first entry and goes down the list until it finds the
        '               row and double click index and "selects" it in the form in the double click event.
        BridgePiersDataTable.Rows.Clear()
        ' Sorting first lets row i take the i-th pier returned by SortedIndex. If SortedIndex(1)
        ' returns 3, the first row shows the pier stored at index 3 with PierNum 1 and ArrayNum 3.
        Piers.SortAscending()
        Dim JActual As Integer = 0
        For i = 1 To Piers.NumActivePiers()
            ActualArrayNum = Piers.SortedIndex(i)
            j = i
            JActual = 0                'JActual = first element selected in the data grid.
            If j = 1 Then JActual = 1
            '=====================
            ' Set the values of a new DataRow
            '=====================
            MyDataRow = BridgePiersDataTable.NewRow()
            ' PierNum is only the display position 1..N. ArrayNum is what identifies the pier in
            ' Piers.
            MyDataRow.Item("PierNum") = i 'In the DataGrid this is the row number of the pier
            MyDataRow.Item("Station") = Piers.PierStation(ActualArrayNum)
            MyDataRow.Item("Elevation") = Piers.PierTOP(ActualArrayNum)
            MyDataRow.Item("PierType") = GetPierName(Piers.PierType(ActualArrayNum))
            MyDataRow.Item("Width") = Piers.PierWidth(ActualArrayNum)
            MyDataRow.Item("Length") = Piers.PierLength(ActualArrayNum)
            MyDataRow.Item("ArrayNum") = ActualArrayNum
            BridgePiersDataTable.Rows.Add(MyDataRow)

        Next i
        ' Rows(0) would fail on an empty grid, so selection only happens when at least one pier is
        ' listed.
        If (BridgePiersDataTable.Rows.Count > 0) Then
            'Select the first row and load its data
            frmBridgePiers1.dgvPiers.Rows(0).Selected = True
            'row 0 is the active row
            frmBridgePiers1.DisplayCurrentRow() 'this is the default action you would set up
        End If


    End Sub


End Module
