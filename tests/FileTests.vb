''' <summary>
''' File > Save As, New and Open, as the menu runs them.
''' </summary>
Public Class FileTests

    ''' <summary>
    ''' Takes a snapshot of every project form's inputs, mixing text box values with row counts of
    ''' the shared tables, so one array comparison checks a whole save and reopen.
    ''' </summary>
    Private Shared Function Inputs() As String()
        Return {frmSiteIdentification1.txtProjectTitle.Text, frmSiteIdentification1.cmboCounty.Text, frmSiteIdentification1.txtAdditionalComments.Text,
                TWDataTable.Rows.Count.ToString(), frmValleyCrossSection1.txtChannelSlope.Text, frmValleyCrossSection1.txtLeftOverBankStation.Text,
                DesignQTableDT.Rows.Count.ToString(), frmDesignQTable1.txtDesignQTableMethod.Text, FloodwayDesignQsDataTable.Rows.Count.ToString(), frmFloodway1.txtAllowableRise.Text,
                BridgeCrossSectionDataTable.Rows.Count.ToString(), frmBridgeCrossSection1.txtLowStructureElevation.Text, BridgePiersDataTable.Rows.Count.ToString(),
                frmBridgeRiverValley1.txtBridgeRiverAngle.Text, frmBridgeRiverValley1.txtValleyToBridgeDistance.Text,
                LeftRoadGradeProfileDT.Rows.Count.ToString(), RightRoadGradeProfileDT.Rows.Count.ToString(), frmOverFlowProfile1.txtFlowSkewR.Text,
                modBackWater.BackwaterDesignQsDT.Rows.Count.ToString(), modBackwaterOT.BackwaterDesignQsDT.Rows.Count.ToString(),
                modScour.ScourDesignQsDT.Rows.Count.ToString(), modScourOT.ScourDesignQsDT.Rows.Count.ToString(), frmSoilD50_1.txtD50.Text,
                ValleyStageCalcsDataTable.Rows.Count.ToString()}
    End Function

    <Fact>
    Public Sub SaveAsNewAndOpen()
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "quanovio_saveas.ibh")
        ' A file left by an earlier run is deleted so that Save As writes a new one.
        If IO.File.Exists(path) Then IO.File.Delete(path)
        Dim shown = Messages(Sub()
                                 OpenProject("sample.ibh")
                                 ' The title holds double quotes, which come back as two single
                                 ' quotes after saving and reopening, as the later change to
                                 ' before(0) expects.
                                 frmSiteIdentification1.txtProjectTitle.Text = "Rte 12 over Dry Creek ""Main"" crossing"
                                 Dim before = Inputs()
                                 Assert.Equal({"Rte 12 over Dry Creek ""Main"" crossing", "Adams"}, before.Take(2))
                                 Assert.Equal({"12", "0.0015", "85", "3", "Regional regression equations (made-up values for testing)", "1", "1.0", "9", "103.0", "2"}, before.Skip(3).Take(10))

                                 ' FileToPick supplies the path that the save and open dialogs
                                 ' return.
                                 FileToPick = path
                                 My.Forms.frmMain.SaveAsToolStripMenuItem.PerformClick()
                                 My.Forms.frmMain.NewToolStripMenuItem.PerformClick()
                                 Dim afterNew = Inputs()
                                 Assert.Equal("8", afterNew(6)) ' New puts back the standard return periods
                                 ' Apart from index 6, every snapshot value after New must be
                                 ' empty or zero.
                                 Assert.All(afterNew.Where(Function(v, i) i <> 6), Sub(v) Assert.True(v = "" OrElse v = "0", v))

                                 My.Forms.frmMain.ShowTheFileOpenDialog()
                                 before(0) = "Rte 12 over Dry Creek ''Main'' crossing"
                                 Assert.Equal(before, Inputs())

                                 ' An empty file is refused with a message, and the dialog asks again.
                                 FileToPick = IO.Path.GetTempFileName()
                                 ' Once the refusal message appears, AfterMessage points the pick
                                 ' back at the saved file, so the repeated dialog loads it and the
                                 ' inputs match again.
                                 AfterMessage = Sub() FileToPick = path
                                 My.Forms.frmMain.ShowTheFileOpenDialog()
                                 Assert.Equal(before, Inputs())
                             End Sub)
        ' Only the last caught message is checked: the refusal of the empty file.
        Assert.Equal("The file selected does not appear to be an Zallerel Bridge Backwater software data file.", shown.Last())
    End Sub
End Class
