''' <summary>
''' One short test for each of the other jobs the menus offer, through their forms.
''' </summary>
Public Class JobTests

    <Fact>
    Public Sub DesignQTableCopiesRowsWithAQ()
        Messages(Sub()
                     OpenProject("sample.ibh")
                     ' A row with a return period but a blank Q is added; the copy must leave it
                     ' out and keep only the three rows that have a Q.
                     DesignQTableDT.Rows.Add("500", "")
                     frmBackWater1.Show()
                     frmBackWater1.btnCopyDesignQs.PerformClick()
                     Assert.Equal({"25 900", "50 1200", "100 1500"}, modBackWater.BackwaterDesignQsDT.Rows.Cast(Of DataRow).Select(Function(r) r("Return Period").ToString() & " " & r("Q").ToString()))
                 End Sub)
    End Sub

    <Fact>
    Public Sub ValleyCrossSectionChecksThenPlots()
        Dim shown = Messages(Sub()
                                 OpenProject("rating.ibh")
                                 frmValleyCrossSection1.Show()
                                 ' A blank Manning n at the first station must stop the plot with
                                 ' one message; putting back 0.06 lets the second click plot
                                 ' without another.
                                 TWDataTable.Rows(0)("ManningN") = ""
                                 frmValleyCrossSection1.btnPlotXSection.PerformClick()
                                 TWDataTable.Rows(0)("ManningN") = "0.06"
                                 frmValleyCrossSection1.btnPlotXSection.PerformClick()
                                 ' Pending messages from the plot are processed before the test
                                 ' ends.
                                 Application.DoEvents()
                             End Sub)
        Assert.Equal({"A ""Manning n"" value must be assigned for the first station, Point 1"}, shown)
    End Sub

    <Fact>
    Public Sub RatingCurveGivesManningAreaAndQ()
        Messages(Sub()
                     OpenProject("rating.ibh")
                     frmValleyRatingCurve1.Show()
                     ' Computing the rating curve fills TWRatingCurveDT, whose stage is matched as
                     ' text; Single requires exactly one 104.00 row, with area 171.67 and Q 736.15
                     ' at two decimals.
                     frmValleyRatingCurve1.btnComputePlotRatingCurve.PerformClick()
                     Dim r = TWRatingCurveDT.Select("Stage = '104.00'").Single()
                     Assert.Equal({"171.67", "736.15"}, {CDbl(r("Area")).ToString("0.00"), CDbl(r("Q")).ToString("0.00")})
                 End Sub)
    End Sub

    <Fact>
    Public Sub QStageGivenQThenGivenStage()
        Dim shown = Messages(Sub()
                                 OpenProject("sample.ibh")
                                 frmValleyStageCalcs1.Show()
                                 ' Given-Q mode fills Stage from each row's Q, giving 101.17,
                                 ' 102.04 and 102.73.
                                 frmValleyStageCalcs1.radbtnGivenQ.Checked = True
                                 frmValleyStageCalcs1.btnCompute.PerformClick()
                                 Dim stages = ValleyStageCalcsDataTable.Rows.Cast(Of DataRow).Select(Function(r) r("Stage").ToString()).ToList()
                                 Assert.Equal({"101.17", "102.04", "102.73"}, stages)
                                 For Each r As DataRow In ValleyStageCalcsDataTable.Rows
                                     ' The Qs are blanked so that given-stage mode must compute
                                     ' them back from the stages; rounded to tens, they come back
                                     ' as the first pass's flows of 900, 1200 and 1500.
                                     r("Q") = ""
                                 Next
                                 frmValleyStageCalcs1.radbtnGivenStage.Checked = True
                                 frmValleyStageCalcs1.btnCompute.PerformClick()
                                 Dim qs = ValleyStageCalcsDataTable.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("Q"))).ToList()
                                 Assert.Equal({900.0, 1200.0, 1500.0}, qs.Select(Function(q) Math.Round(q / 10) * 10))
                             End Sub)
        Assert.Empty(shown)
    End Sub

    <Fact>
    Public Sub BridgeSectionPiersAndRiverValley()
        Dim shown = Messages(Sub()
                                 OpenProject("sample.ibh")
                                 frmBridgeCrossSection1.Show()
                                 frmBridgeCrossSection1.btnPlotTheCrossSection.PerformClick()
                                 frmBridgePiers1.Show()
                                 ' A new pier at station 40, with width 2 and length 20, is added
                                 ' through the pier form; the table then holds stations 28, 40 and
                                 ' 52 in that order.
                                 frmBridgePiers1.btnAddNewPier.PerformClick()
                                 frmBridgePiers1.txtStation.Text = "40"
                                 frmBridgePiers1.txtTOPElev.Text = "102.5"
                                 frmBridgePiers1.cmboPierType.SelectedIndex = 1
                                 frmBridgePiers1.txtPierWidth.Text = "2"
                                 frmBridgePiers1.txtPierLength.Text = "20"
                                 frmBridgePiers1.btnUpdatePier.PerformClick()
                                 Assert.Equal({28.0, 40.0, 52.0}, BridgePiersDataTable.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("Station"))))
                                 frmBridgePiers1.cmdPlot.PerformClick()
                                 frmBridgeRiverValley1.Show()
                                 frmBridgeRiverValley1.txtValleyToBridgeDistance.Text = "200"
                                 ' With sample.ibh's channel slope of 0.0015, a valley-to-bridge
                                 ' distance of 200 gives 200 × 0.0015 = 0.300 as the elevation
                                 ' adjustment.
                                 modBridgeRiverValley.UpdateforValleyChannelSlopeChange()
                                 Assert.Equal("0.300", frmBridgeRiverValley1.txtElevAdjustment.Text)
                                 Application.DoEvents()
                             End Sub)
        Assert.Empty(shown)
    End Sub

    <Fact>
    Public Sub RoadGradeProfileRejectsANonNumericSkew()
        Dim shown = Messages(Sub()
                                 OpenProject("sample.ibh")
                                 frmOverFlowProfile1.Show()
                                 ' A non-numeric flow skew must stop the profile plot with exactly
                                 ' one message naming that field.
                                 frmOverFlowProfile1.txtFlowSkew.Text = "ten"
                                 frmOverFlowProfile1.btnPlotTheProfile.PerformClick()
                             End Sub)
        Assert.Equal({"Road Grade Profile - LOB: ""FLOW SKEW"" value can not be evaluated as a number. Please re-enter."}, shown)
    End Sub

    <Fact>
    Public Sub BedMaterialAbutmentNoteAboutAndLimitations()
        Messages(Sub()
                     My.Forms.frmMain.BedMaterialToolStripMenuItem.PerformClick()
                     ' Selecting row 2 of the bed material grid and pressing Copy must put that
                     ' row's class and D50 into the text boxes.
                     frmSoilD50_1.dgD50.ClearSelection()
                     frmSoilD50_1.dgD50.Rows(2).Selected = True
                     frmSoilD50_1.btnCopy.PerformClick()
                     Assert.Equal({"Fine Sand", "0.006"}, {frmSoilD50_1.txtSoilClass.Text, frmSoilD50_1.txtD50.Text})

                     ' Each menu item must show its own form: the scour note, the About text and
                     ' the limitations list, read from the My.Forms default instances.
                     My.Forms.frmMain.ScourApplicabilityToolStripMenuItem.PerformClick()
                     Assert.StartsWith("Please Note:", frmScourWarning1.Label1.Text)
                     My.Forms.frmMain.AboutToolStripMenuItem2.PerformClick()
                     Assert.StartsWith("Zallerel Bridge Backwater v3.0", My.Forms.frmAbout.TextBox1.Text)
                     ' The limits text appears only if frmBackwaterLimitations' own LoadTextBox
                     ' ran rather than the shadowed frmAbout one.
                     My.Forms.frmMain.BackwaterLimitations.PerformClick()
                     Assert.Contains("between 0.10 and 1.0", My.Forms.frmBackwaterLimitations.TextBox1.Text)
                 End Sub)
    End Sub

    <Fact>
    Public Sub HelpHandsTheManualToTheViewer()
        ' The fake viewer is a shell script that writes its working directory joined with its
        ' first argument to the record file, so the test learns which file the help menu opened.
        Dim record As String = IO.Path.Combine(IO.Path.GetTempPath(), "quanovio_help.txt")
        Dim viewer As String = IO.Path.Combine(IO.Path.GetTempPath(), "quanovio_viewer.sh")
        IO.File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$PWD/$1"" > " & record & vbLf)
        ' chmod makes the script executable, so this test needs sh and chmod on the system.
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        ' The record is deleted before the click so that the polling below cannot read a result
        ' from an earlier run.
        IO.File.Delete(record)
        ' The help menu's launch is pointed at the script through MONO_HELP_VIEWER.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        ' The script's $PWD comes from this current directory, which is set to the build output
        ' folder where the manual is expected.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Dim shown = Messages(Sub() My.Forms.frmMain.AboutToolStripMenuItem.PerformClick())
        ' Polls up to 50 times at 100 ms, about five seconds in all, because the script is not
        ' waited for.
        For i = 1 To 50
            If IO.File.Exists(record) AndAlso IO.File.ReadAllText(record) <> "" Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Dim manual As String = IO.File.ReadAllText(record).Trim()
        Assert.Empty(shown)
        Assert.EndsWith("/ZallerelBridgeBackwaterSoftwareUsersManualV3_0.pdf", manual)
        Assert.True(IO.File.Exists(manual))
    End Sub
End Class
