''' <summary>
''' Builds the valley rating-curve table, binds it to the rating-curve form's grid, and clears it
''' along with that form's inputs when a file is opened or started. CreateTWRatingCurveDataTable
''' must run before the other two routines, because both use TWRatingCurveDT. The link step indexes
''' grid columns by the table's column positions, so it relies on the grid producing one column per
''' table column, in the same order.
''' </summary>
Module modValleyRatingCurve

    ''' <summary>
    ''' All six columns hold text with an empty-string default, so numeric results are stored here
    ''' as strings.
    ''' </summary>
    Public TWRatingCurveDT As DataTable

    Public Sub CreateTWRatingCurveDataTable()
        Dim Mtcolumn As DataColumn
        TWRatingCurveDT = New DataTable("TailWaterRatingCurve")

        Mtcolumn = New DataColumn
        Mtcolumn.AllowDBNull = True
        Mtcolumn.ColumnName = "Stage"
        ' The line break in each caption puts the unit on a second header line once the link
        ' routine copies captions into the grid headers.
        Mtcolumn.Caption = "Stage" & vbCrLf & "(ft)"
        Mtcolumn.DataType = System.Type.GetType("System.String")
        Mtcolumn.DefaultValue = ""
        TWRatingCurveDT.Columns.Add(Mtcolumn)

        Mtcolumn = New DataColumn
        Mtcolumn.AllowDBNull = True
        Mtcolumn.ColumnName = "Depth"
        Mtcolumn.Caption = "Depth" & vbCrLf & "(ft)"
        Mtcolumn.DataType = System.Type.GetType("System.String")
        Mtcolumn.DefaultValue = ""
        TWRatingCurveDT.Columns.Add(Mtcolumn)

        Mtcolumn = New DataColumn
        Mtcolumn.AllowDBNull = True
        Mtcolumn.ColumnName = "Q"
        Mtcolumn.Caption = "Q" & vbCrLf & "(ft^3/s)"
        Mtcolumn.DataType = System.Type.GetType("System.String")
        Mtcolumn.DefaultValue = ""
        TWRatingCurveDT.Columns.Add(Mtcolumn)

        Mtcolumn = New DataColumn
        Mtcolumn.AllowDBNull = True
        Mtcolumn.ColumnName = "Velocity"
        Mtcolumn.Caption = "Velocity" & vbCrLf & "(ft/s)"
        Mtcolumn.DataType = System.Type.GetType("System.String")
        Mtcolumn.DefaultValue = ""
        TWRatingCurveDT.Columns.Add(Mtcolumn)

        Mtcolumn = New DataColumn
        Mtcolumn.AllowDBNull = True
        Mtcolumn.ColumnName = "Area"
        Mtcolumn.Caption = "Area" & vbCrLf & "(ft^2)"
        Mtcolumn.DataType = System.Type.GetType("System.String")
        Mtcolumn.DefaultValue = ""
        TWRatingCurveDT.Columns.Add(Mtcolumn)

        Mtcolumn = New DataColumn
        Mtcolumn.AllowDBNull = True
        Mtcolumn.ColumnName = "Conveyance"
        Mtcolumn.Caption = "Conveyance" & vbCrLf & "(ft^3/s)"
        Mtcolumn.DataType = System.Type.GetType("System.String")
        Mtcolumn.DefaultValue = ""
        TWRatingCurveDT.Columns.Add(Mtcolumn)


    End Sub

    Public Sub LinkTWRatingCurveTabletoFormGrid()
        ' Assigning DataSource makes the grid build its columns from the table; the loop below
        ' then addresses them by position.
        frmValleyRatingCurve1.dgvTailwaterRatingCurve.DataSource = TWRatingCurveDT
        For i As Integer = 0 To TWRatingCurveDT.Columns.Count - 1
            frmValleyRatingCurve1.dgvTailwaterRatingCurve.Columns(i).HeaderText = TWRatingCurveDT.Columns(i).Caption
            ' Sorting is turned off on every column so the grid shows rows in the order the table
            ' holds them.
            frmValleyRatingCurve1.dgvTailwaterRatingCurve.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            frmValleyRatingCurve1.dgvTailwaterRatingCurve.Columns(i).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            frmValleyRatingCurve1.dgvTailwaterRatingCurve.Columns(i).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
        Next
    End Sub
    ''' <summary>
    ''' This routine is called when a new file is opened or a new file is selected from the main form.
    ''' </summary>
    Public Sub ResetValleyRatingCurveFormOnFileOpenOrFileNew()
        ' The plot flag is cleared before the panel is refreshed, so the repaint already sees no
        ' plot.
        frmValleyRatingCurve1.HasPlot = False
        frmValleyRatingCurve1.panelValleyRatingCurvePlot.Refresh()
        ' Only the rows are removed; the columns and the grid binding stay in place, so no re-link
        ' is needed.
        TWRatingCurveDT.Rows.Clear()
        frmValleyRatingCurve1.txtStartElev.Text = ""
        frmValleyRatingCurve1.txtEndElev.Text = ""
        frmValleyRatingCurve1.txtIncrement.Text = ""

    End Sub


End Module
