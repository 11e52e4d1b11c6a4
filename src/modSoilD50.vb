''' <summary>
''' Builds the soil D50 table, fills it from a comma-separated text resource embedded in the
''' assembly, and binds it to the D50 form's grid. RunAtStartUp runs these steps in dependency
''' order: rows need the table, and the grid's columns come from the bound table. Another routine
''' clears the form's text boxes when a file is created or opened.
''' </summary>
Module modSoilD50
    ''' <summary>
    ''' Shared by the create, load and grid routines; stays Nothing until CreateSoilD50DataTable
    ''' runs.
    ''' </summary>
    Public SoilD50DT As DataTable

    Public Sub RunAtStartUp()
        CreateSoilD50DataTable()
        GetSoilD50FromFile()
        LinkD50TabletoFormGrid()
    End Sub

    Public Sub ResetSoilD50FormOnFileNewOrOpen()
        frmSoilD50_1.txtD50.Text = ""
        frmSoilD50_1.txtD95.Text = ""
        frmSoilD50_1.txtSoilClass.Text = ""
    End Sub

    Public Sub CreateSoilD50DataTable()
        'Creates the D50 table
        SoilD50DT = New DataTable("SoilD50")

        Dim pkeycol(0) As DataColumn ' key columns table
        Dim col As DataColumn ' keeps instances of the Datacolumn object

        col = New DataColumn
        col.AllowDBNull = False
        col.ColumnName = "IDNum"
        col.Caption = "IDNum"
        col.DataType = System.Type.GetType("System.Int32")
        ' Rows from the file leave IDNum unset, so they are numbered 1, 2, 3 in load order, giving
        ' the primary key unique values.
        col.AutoIncrement = True
        col.AutoIncrementSeed = 1 'Sets the starting value of the ID column
        col.AutoIncrementStep = 1 'Sets the increment value of the ID column
        SoilD50DT.Columns.Add(col)
        pkeycol(0) = col

        col = New DataColumn
        col.AllowDBNull = True
        col.ColumnName = "SoilClass"
        col.Caption = "Soil Class"
        col.DataType = System.Type.GetType("System.String")
        col.DefaultValue = ""
        SoilD50DT.Columns.Add(col)

        col = New DataColumn
        col.AllowDBNull = True
        col.ColumnName = "D50"
        col.Caption = "D50 (inches)"
        col.DataType = System.Type.GetType("System.String")
        col.DefaultValue = ""
        SoilD50DT.Columns.Add(col)

        'set primary key column
        SoilD50DT.PrimaryKey = pkeycol

    End Sub

    Public Sub GetSoilD50FromFile()
        Dim tmpassembly As System.Reflection.Assembly
        Dim strm As System.IO.Stream
        Dim sRead As System.IO.StreamReader
        Dim fileline As String = ""
        Dim tmparray() As String
        Dim tmprow As DataRow

        tmpassembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' If this name matches no embedded resource, the stream is Nothing and the reader
        ' constructor throws.
        strm = tmpassembly.GetManifestResourceStream("QUANOVIO.D50ExampleValues.txt")
        sRead = New IO.StreamReader(strm)
        fileline = sRead.ReadLine()
        While Not (fileline Is Nothing)
            fileline = fileline.Trim
            ' Blank lines are skipped; other lines need a comma because element 1 is read, so "A,
            ' 0.5" stores class A and D50 "0.5" as text, and anything after a second comma is
            ' dropped.
            If fileline <> "" Then
                tmparray = fileline.Split(",")
                tmprow = SoilD50DT.NewRow()
                tmprow("SoilClass") = tmparray(0).Trim
                tmprow("D50") = tmparray(1).Trim
                SoilD50DT.Rows.Add(tmprow)
            End If
            fileline = sRead.ReadLine
        End While
        sRead.Close()
    End Sub

    Public Sub LinkD50TabletoFormGrid()
        'Setup the grid control of the form
        Dim i As Integer
        frmSoilD50_1.dgD50.DataSource = SoilD50DT
        For i = 0 To SoilD50DT.Columns.Count - 1
            frmSoilD50_1.dgD50.Columns.Item(i).HeaderText = SoilD50DT.Columns.Item(i).Caption
            frmSoilD50_1.dgD50.Columns.Item(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmSoilD50_1.dgD50.Columns.Item(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmSoilD50_1.dgD50.Columns.Item(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next i
        ' Hides the IDNum key column.
        frmSoilD50_1.dgD50.Columns.Item(0).Visible = False
    End Sub


End Module
