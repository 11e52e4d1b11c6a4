Option Strict On
Option Explicit On

Module modGridPopUp
    ''' <summary>
    ''' Mono's DataGridView does not follow columns added to or removed from its bound table: bind
    ''' the table again when the two differ, with the headers (the captions) and the styles that the
    ''' link routines give each column.
    ''' </summary>
    Sub BindGridToTable(ByVal TheGrid As Windows.Forms.DataGridView, ByVal TheTable As DataTable)
        If TheGrid.DataSource Is TheTable AndAlso TheGrid.Columns.Count = TheTable.Columns.Count Then Exit Sub
        TheGrid.DataSource = Nothing
        TheGrid.DataSource = TheTable
        For i As Integer = 0 To TheTable.Columns.Count - 1
            TheGrid.Columns(i).HeaderText = TheTable.Columns(i).Caption
            TheGrid.Columns(i).SortMode = Windows.Forms.DataGridViewColumnSortMode.NotSortable
            TheGrid.Columns(i).DefaultCellStyle.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
            TheGrid.Columns(i).HeaderCell.Style.Alignment = Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Next
        ' Nor does it size its columns to their cells (AllCells) once bound: size them now and
        ' whenever a value of the table changes.
        TheGrid.AutoResizeColumns()
        If TheGrid.Tag IsNot TheTable Then
            TheGrid.Tag = TheTable
            AddHandler TheTable.ColumnChanged, Sub(sender As Object, e As DataColumnChangeEventArgs) TheGrid.AutoResizeColumn(e.Column.Ordinal)
        End If
    End Sub

    ' Routine used by the context menu on the Tailwater datagrids
    'located on frmValleyRatingCurve. The Tailwater Coordinate data grid
    'and the Tailwater Elevation - Discharge data grid.

    Function GetFirstSelectedRowInGrid(ByVal TheGrid As Windows.Forms.DataGridView) As Integer
        Dim irow As Integer
        Dim lngsrows As Integer
        Dim i As Integer

        'Initialise function to -1 so the caller can tell that no rows are selected
        lngsrows = -1
        GetFirstSelectedRowInGrid = lngsrows

        ' The insert and paste callers change the table next: a pending cell edit (Mono starts one
        ' on a click) is committed now, into its own row.
        TheGrid.EndEdit()

        'Find number of selected cells (Mono's GetCellCount leaves out the cells of selected rows)
        irow = TheGrid.SelectedCells.Count

        'Exit routine if no rows selected
        If irow < 1 Then Exit Function

        ' SelectedCells is not ordered by row, so every selected cell is scanned for the lowest
        ' row index. irow counts cells, not rows.
        lngsrows = TheGrid.SelectedCells(0).RowIndex
        For i = 1 To irow - 1
            If TheGrid.SelectedCells(i).RowIndex < lngsrows Then
                lngsrows = TheGrid.SelectedCells(i).RowIndex
            End If
        Next i

        GetFirstSelectedRowInGrid = lngsrows
    End Function

    Sub CopyTailwaterGridSelectionToClipBoard(ByVal TheGrid As Windows.Forms.DataGridView)
        ' Get the clipboard content object.
        If TheGrid.GetCellCount(DataGridViewElementStates.Selected) > 0 Then
            Try
                ' The clipboard can be held by another application, and SetDataObject then throws
                ' ExternalException. That is reported instead of ending the program.
                Windows.Forms.Clipboard.SetDataObject(TheGrid.GetClipboardContent())
            Catch ex As System.Runtime.InteropServices.ExternalException
                MessageBox.Show("The Clipboard could not be accessed. Please try again.")
            End Try
        End If
    End Sub

End Module
