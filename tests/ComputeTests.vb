''' <summary>
''' The compute jobs through their forms: open a project, press Compute (twice, as a user may),
''' read the results table, and check that the grid shows every result column.
''' </summary>
Public Class ComputeTests

    ''' <summary>
    ''' Clicks Compute twice with the form shown. After each click, pending messages are processed
    ''' and the grid must have exactly one column per DataTable column, so a repeat compute must not
    ''' leave stale or duplicate grid columns.
    ''' </summary>
    Private Shared Sub ComputeTwice(ByVal compute As Button, ByVal grid As DataGridView)
        compute.FindForm().Show()
        For k = 1 To 2
            compute.PerformClick()
            Application.DoEvents()
            Assert.Equal(CType(grid.DataSource, DataTable).Columns.Count, grid.Columns.Count)
        Next
    End Sub

    <Fact>
    Public Sub FloodwayAutoAndManual()
        ' Messages runs the body and returns the message texts it caught, so the final assertion
        ' checks that only the blank-rise message appeared across all the steps.
        Dim shown = Messages(Sub()
                                 OpenProject("floodway_in.ibh")
                                 ComputeTwice(frmFloodway1.btnComputeFloodway, frmFloodway1.dgFloodwayCalcs)
                                 ' Rows follow the compute button's order: 2 is valley stage, 11
                                 ' water-surface rise, 20 and 22 the left and right encroachment
                                 ' stations; auto mode reaches the 1.00 target rise for both
                                 ' flows.
                                 Assert.Equal({"105.13", "106.23"}, RowTexts(FloodwayCalcsDataTable, 2))
                                 Assert.Equal({"1.00", "1.00"}, RowTexts(FloodwayCalcsDataTable, 11))
                                 Assert.Equal({"285.00", "249.50"}, RowTexts(FloodwayCalcsDataTable, 20))
                                 Assert.Equal({"371.20", "401.80"}, RowTexts(FloodwayCalcsDataTable, 22))
                                 Assert.Equal("Auto", frmFloodway1.lblCompMode.Text)
                                 Assert.Equal("", frmFloodway1.lblEncroachmentManStationLeft.Text)

                                 ' Manual mode with the project's stations 200 and 420 gives rises
                                 ' below the 1.0 target, 0.23 and 0.53.
                                 frmFloodway1.radbtnInputEncroachmentStations.Checked = True
                                 frmFloodway1.btnComputeFloodway.PerformClick()
                                 Assert.Equal({"0.23", "0.53"}, RowTexts(FloodwayCalcsDataTable, 11))
                                 Assert.Equal({"Manual", "1.0", "200", "420"}, {frmFloodway1.lblCompMode.Text, frmFloodway1.lblAllowableRise.Text, frmFloodway1.lblEncroachmentManStationLeft.Text, frmFloodway1.lblEncroachmentManStationRight.Text})

                                 ' Cell (column 2, row 3) selects the second flow; the plot
                                 ' rebuilds that flow alone, so index 1 of the plotted floodway
                                 ' holds Q 4500 and its manual-mode rise of 0.53.
                                 frmFloodway1.dgFloodwayCalcs.CurrentCell = frmFloodway1.dgFloodwayCalcs(2, 3)
                                 frmFloodway1.btnPlotTheFloodway.PerformClick()
                                 Assert.True(frmPlotTheFloodway1.Visible)
                                 Assert.Equal(4500, modPlotTheFloodway.mFloodway.FW_Q(1))
                                 Assert.Equal(0.53, Math.Round(modPlotTheFloodway.mFloodway.FW_WSRise(1), 2))
                                 frmPlotTheFloodway1.Hide()

                                 ' A blank allowable rise must stop the compute with exactly one
                                 ' message.
                                 frmFloodway1.txtAllowableRise.Text = ""
                                 frmFloodway1.btnComputeFloodway.PerformClick()
                             End Sub)
        Assert.Equal({"Please enter an Allowable rise due to encroachment."}, shown)
    End Sub

    <Fact>
    Public Sub BackwaterWithoutOvertopping()
        Dim shown = Messages(Sub()
                                 OpenProject("sample.ibh")
                                 ' Three design flows give three result columns, and for each flow
                                 ' row 19 must read the same as row 1.
                                 ComputeTwice(frmBackWater1.btnComputeBackwaters, frmBackWater1.dgBackWaterCols)
                                 Assert.Equal({"0.09", "0.12", "0.15"}, RowTexts(modBackWater.BackwaterCalcsDT, 2))
                                 Assert.Equal(RowTexts(modBackWater.BackwaterCalcsDT, 1), RowTexts(modBackWater.BackwaterCalcsDT, 19))
                             End Sub)
        Assert.Empty(shown)
    End Sub

    <Fact>
    Public Sub BackwaterWithOvertopping()
        Dim shown = Messages(Sub()
                                 OpenProject("ot_bridge.ibh")
                                 ComputeTwice(frmBackwaterOT1.btnComputeBackwater, frmBackwaterOT1.dgBackWaterOT)
                                 Dim t = modBackwaterOT.BackwaterCalcsDT
                                 For j = 1 To t.Columns.Count - 1
                                     ' For every result column after the first, row 1 must equal
                                     ' the sum of rows 2 and 3 at zero decimal places, and row 3
                                     ' of the last column must be positive.
                                     Assert.Equal(CDbl(t.Rows(1)(j)), CDbl(t.Rows(2)(j)) + CDbl(t.Rows(3)(j)), 0)
                                 Next
                                 Assert.True(CDbl(t.Rows(3)(t.Columns.Count - 1)) > 0)
                             End Sub)
        Assert.Empty(shown)
    End Sub

    <Fact>
    Public Sub ScourWithoutAndWithOvertopping()
        Dim shown = Messages(Sub()
                                 OpenProject("sample.ibh")
                                 ' Both the no-overtopping and the overtopping scour forms compute
                                 ' from sample.ibh, and the loop requires their summaries to agree
                                 ' on rows 3, 5, 12, 13 and 15.
                                 ComputeTwice(frmScour1.btnComputeScourNoOT, frmScour1.dgScourSummaryResults)
                                 ComputeTwice(frmScourOT1.btnComputeScourNoOT, frmScourOT1.dgScourSummaryResults)
                                 For Each t In {modScour.ScourSummaryResultsDT, modScourOT.ScourSummaryResultsDT}
                                     Assert.Equal({"-1.0", "-1.1", "-1.1"}, RowTexts(t, 3))
                                     Assert.Equal({"0.1", "1.4", "2.2"}, RowTexts(t, 5))
                                     Assert.Equal({"6.5", "6.9", "7.3"}, RowTexts(t, 13))
                                     ' Laursen at 10 degrees, Lp/Wp 20/2 = 10: K 1.9, so 1.485 * 1.9 * 2 * (y/2)^0.314
                                     ' with y 7.40, 8.26, 8.95 ft at the piers gives 8.51, 8.81, 9.03.
                                     Assert.Equal({"8.5", "8.8", "9.0"}, RowTexts(t, 12))
                                     ' Row 15 must repeat row 12 in both summary tables.
                                     Assert.Equal(RowTexts(t, 12), RowTexts(t, 15))
                                 Next
                                 ' The details grid is checked for the no-overtopping form only.
                                 Assert.Equal(modScour.ScourDetailsDT.Columns.Count, frmScour1.dgScourDetails.Columns.Count)
                             End Sub)
        Assert.Empty(shown)
    End Sub

    <Fact>
    Public Sub SavedResultsReopenIntoTheGrids()
        ' The results file is written under a fixed name in the temp folder.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "quanovio_results.ibh")
        Messages(Sub()
                     OpenProject("sample.ibh")
                     ' Each of the four compute jobs runs once with its form shown, so the saved
                     ' file holds results for all of them.
                     For Each b In {frmBackWater1.btnComputeBackwaters, frmBackwaterOT1.btnComputeBackwater, frmScour1.btnComputeScourNoOT, frmFloodway1.btnComputeFloodway}
                         b.FindForm().Show()
                         b.PerformClick()
                     Next
                     modFileHandling.WriteFile(path)
                     ' FileToPick is the path the open dialog returns, so ShowTheFileOpenDialog
                     ' reloads the file just written.
                     FileToPick = path
                     My.Forms.frmMain.ShowTheFileOpenDialog()
                     Assert.Equal({"0.09", "0.12", "0.15"}, RowTexts(modBackWater.BackwaterCalcsDT, 2))
                     Assert.Equal({"Auto", "1.0"}, {frmFloodway1.lblCompMode.Text, frmFloodway1.lblAllowableRise.Text})
                     ' After reopening, each results grid must show every column of its table, and
                     ' more than one column.
                     For Each g In {frmBackWater1.dgBackWaterCols, frmBackwaterOT1.dgBackWaterOT, frmScour1.dgScourSummaryResults, frmFloodway1.dgFloodwayCalcs}
                         Assert.Equal(CType(g.DataSource, DataTable).Columns.Count, g.Columns.Count)
                         Assert.True(g.Columns.Count > 1)
                     Next

                     ' A blank first result is not saved, so the next one in its row lies two
                     ' columns past the last: both columns are added, each under its own name.
                     IO.File.WriteAllLines(path, IO.File.ReadAllLines(path).Where(Function(l) Not l.StartsWith("""[BACKWATERCACULATEDVALUES]"",0,1,") AndAlso Not l.StartsWith("""[SCOURNOOTSUMMARYINFO]"",0,1,")))
                     ' Row 0 of the scour summary is read before reopening so that its later
                     ' columns can be compared once the first result is gone.
                     Dim summaryRow0 = RowTexts(modScour.ScourSummaryResultsDT, 0)
                     My.Forms.frmMain.ShowTheFileOpenDialog()
                     ' With its saved line removed, the first backwater result in row 0 comes back
                     ' blank while row 2 still reads as saved.
                     Assert.Equal("", RowTexts(modBackWater.BackwaterCalcsDT, 0)(0))
                     Assert.Equal({"0.09", "0.12", "0.15"}, RowTexts(modBackWater.BackwaterCalcsDT, 2))
                     Assert.Equal({""}.Concat(summaryRow0.Skip(1)), RowTexts(modScour.ScourSummaryResultsDT, 0))
                     ' Pending messages from the reopened grids are processed before the test
                     ' ends.
                     Application.DoEvents()
                 End Sub)
    End Sub

    ''' <summary>
    ''' The rules that the plots and the backwater rest on, at the edges of their ranges.
    ''' </summary>
    <Fact>
    Public Sub ConstantPlotDataAndKsBelowItsFit()
        ' A flat series, such as a level road profile, still gets one interval around its value.
        Dim minPlot, maxPlot As Double, lines, digits As Integer
        ' SetPlottingRange runs on a background thread so that, if it never returns for a flat
        ' series, Join's five-second limit fails the test instead of hanging it.
        Dim t As New Threading.Thread(Sub() SetPlottingRange(105, 105, minPlot, maxPlot, lines, digits)) With {.IsBackground = True}
        t.Start()
        Assert.True(t.Join(5000), "SetPlottingRange did not end")
        ' The range must enclose 105, with the minimum strictly below it.
        Assert.True(minPlot < 105 AndAlso 105 <= maxPlot, minPlot & " " & maxPlot)

        ' The Ks fit holds from M = 0.3 up; a smaller M is taken at 0.3.
        OnUi(Sub()
                 Dim isError As Boolean, message As String = ""
                 ' Both calls share isError and message, and only the returned values are
                 ' compared.
                 Assert.Equal(GetDelKsACN(1, 0.3, isError, message), GetDelKsACN(1, 0.15, isError, message))
             End Sub)
    End Sub
End Class
