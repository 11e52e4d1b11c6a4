''' <summary>
''' Paste and Insert Rows in the grids, as their context menus run them.
''' </summary>
Public Class GridEditTests

    ''' <summary>
    ''' Shows the grid's form and leaves that one row selected, which is where the paste or insert
    ''' under test starts.
    ''' </summary>
    Private Shared Sub SelectRow(ByVal grid As DataGridView, ByVal row As Integer)
        grid.FindForm().Show()
        grid.ClearSelection()
        grid.Rows(row).Selected = True
    End Sub

    ''' <summary>
    ''' Joins the named columns of one row with single spaces, so a pair of values reads, for
    ''' example, "100 90.5".
    ''' </summary>
    Private Shared Function Cells(ByVal t As DataTable, ByVal row As Integer, ByVal ParamArray cols() As String) As String
        Return String.Join(" ", cols.Select(Function(c) t.Rows(row)(c).ToString()))
    End Function

    <Fact>
    Public Sub PastingLfLinesGivesOneRowPerLine()
        Messages(Sub()
                     My.Forms.frmMain.NewToolStripMenuItem.PerformClick()
                     ' Three lines, each ending with LF only and with a comma and a space between
                     ' values; each grid must turn them into three rows of two cells, keeping text
                     ' such as 88.0 as typed.
                     Clipboard.SetText("100, 90.5" & vbLf & "120, 88.0" & vbLf & "140, 91.2" & vbLf)

                     SelectRow(frmDesignQTable1.dgDesignQTable, 0)
                     frmDesignQTable1.PasteFromClipBoard()
                     Assert.Equal({"100 90.5", "120 88.0", "140 91.2"}, {0, 1, 2}.Select(Function(i) Cells(DesignQTableDT, i, "ReturnPeriod", "Q")))

                     SelectRow(frmValleyCrossSection1.dgTWXSection, 0)
                     frmValleyCrossSection1.PasteFromClipBoard()
                     Assert.Equal({"100 90.5", "120 88.0", "140 91.2"}, {0, 1, 2}.Select(Function(i) Cells(TWDataTable, i, "Station", "Elevation")))

                     SelectRow(frmBridgeCrossSection1.dgBridgeCrossSection, 0)
                     frmBridgeCrossSection1.PasteFromClipBoard()
                     Assert.Equal({"100 90.5", "120 88.0", "140 91.2"}, {0, 1, 2}.Select(Function(i) Cells(BridgeCrossSectionDataTable, i, "Station", "Elevation")))

                     SelectRow(frmOverFlowProfile1.dgRoadGradeProfile, 0)
                     ' The road grade form has two grids and is told by name which one to paste
                     ' into.
                     frmOverFlowProfile1.PasteFromClipBoard("dgRoadGradeProfile")
                     SelectRow(frmOverFlowProfile1.dgRoadGradeProfileR, 0)
                     frmOverFlowProfile1.PasteFromClipBoard("dgRoadGradeProfileR")
                     For Each t In {LeftRoadGradeProfileDT, RightRoadGradeProfileDT}
                         Assert.Equal({"100 90.5", "120 88.0", "140 91.2"}, {0, 1, 2}.Select(Function(i) Cells(t, i, "Station", "Elevation")))
                     Next

                     SelectRow(frmValleyStageCalcs1.dgStageCalcs, 0)
                     frmValleyStageCalcs1.PasteFromClipBoard()
                     Assert.Equal({"100 90.5", "120 88.0", "140 91.2"}, {0, 1, 2}.Select(Function(i) Cells(ValleyStageCalcsDataTable, i, "Return Period", "Q")))

                     ' One line with no line end, its values set apart by several spaces.
                     Clipboard.SetText("60    85.5")
                     ' Pasting at row 0 must split on the run of spaces and put 60 and 85.5 into
                     ' the first row of each grid.
                     SelectRow(frmDesignQTable1.dgDesignQTable, 0)
                     frmDesignQTable1.PasteFromClipBoard()
                     SelectRow(frmValleyCrossSection1.dgTWXSection, 0)
                     frmValleyCrossSection1.PasteFromClipBoard()
                     SelectRow(frmBridgeCrossSection1.dgBridgeCrossSection, 0)
                     frmBridgeCrossSection1.PasteFromClipBoard()
                     SelectRow(frmOverFlowProfile1.dgRoadGradeProfile, 0)
                     frmOverFlowProfile1.PasteFromClipBoard("dgRoadGradeProfile")
                     Assert.Equal({"60 85.5", "60 85.5", "60 85.5", "60 85.5"}, {Cells(DesignQTableDT, 0, "ReturnPeriod", "Q"), Cells(TWDataTable, 0, "Station", "Elevation"),
                                  Cells(BridgeCrossSectionDataTable, 0, "Station", "Elevation"), Cells(LeftRoadGradeProfileDT, 0, "Station", "Elevation")})
                 End Sub)
    End Sub

    <Fact>
    Public Sub InsertRowsAtAFullRowSelectionKeepsAPendingEdit()
        Dim shown = Messages(Sub()
                                 OpenProject("sample.ibh")
                                 Dim g = frmValleyStageCalcs1.dgStageCalcs
                                 ' Inserting two rows at the selected row 1 puts the blanks before
                                 ' it: "25 900" stays at row 0 and "50 1200" moves to row 3.
                                 SelectRow(g, 1)
                                 ' RowsToInsert is the count the insert dialog would return.
                                 RowsToInsert = "2"
                                 frmValleyStageCalcs1.TryInsertBlankRows()
                                 Assert.Equal({"25 900", " ", " ", "50 1200", "100 1500"}, {0, 1, 2, 3, 4}.Select(Function(i) Cells(ValleyStageCalcsDataTable, i, "Return Period", "Q")))

                                 Dim d = frmDesignQTable1.dgDesignQTable
                                 d.FindForm().Show()
                                 ' An edit to column 1 of row 0 is still open when the insert
                                 ' runs; the blank row goes above and the pending 777 must be
                                 ' committed to the moved row.
                                 d.CurrentCell = d(1, 0)
                                 d.BeginEdit(True)
                                 d.EditingControl.Text = "777"
                                 RowsToInsert = "1"
                                 frmDesignQTable1.TryInsertBlankRows()
                                 Assert.Equal({" ", "25 777"}, {0, 1}.Select(Function(i) Cells(DesignQTableDT, i, "ReturnPeriod", "Q")))

                                 ' A count past the integer range is refused with a message.
                                 Dim dialog As New frmInsertRows()
                                 ' 3000000000 is past Int32's largest value, 2147483647, so
                                 ' IsValidData must refuse it with the too-large message checked
                                 ' at the end.
                                 dialog.txtNumberOfRows.Text = "3000000000"
                                 Assert.False(dialog.IsValidData())
                                 dialog.Dispose()
                             End Sub)
        Assert.Equal({"The value entered for the rows is too large."}, shown)
    End Sub
End Class
