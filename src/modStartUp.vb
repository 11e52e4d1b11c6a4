Module modStartUp
    Public Sub StartupInitialization()
        'Runs as the forms initial load up.
        modFormVariables.CreateFormInstances()

        ' Every module below writes to form controls, so the form instances created above must
        ' already exist.
        modIBCPiers.RunAtStartUp()

        modIBCEccentric.Initialize()

        modIBCKs.Initialize()

        modKb.RunAtStartUp()

        modLarsonPierK.CreateLarsonKTable()

        modWeir.Initialize()

        'Load the counties of Zallerel
        modZallerelCounties.LoadZallerelCountiesAtStartup()
        ' The combo box is filled from the county list loaded on the previous line, so that call
        ' must come first.
        frmSiteIdentification1.LoadCountiesComboBox() 'Always load since user may save a file and go to
        'open the file and make revisions from that point. So we need to reload those counties regardless
        'of where the file came from.

        'Now investigate the cross section data grid (frmCrossSection), set up the column (use the column to cross sections)
        modValleyCrossSection.CreateTWDataTable()
        modValleyCrossSection.LinkTWTabletoFormGrid()

        modValleyRatingCurve.CreateTWRatingCurveDataTable()
        modValleyRatingCurve.LinkTWRatingCurveTabletoFormGrid()

        modValleyStageCalcs.CreateValleyStageCalcsDataTable()
        modValleyStageCalcs.LinkValleyStageCalcsTabletoFormGrid()

        modFloodway.RunAtStartUp()

        modBridgeCrossSection.RunAtStartUp()

        modBridgePiers.RunAtStartUp()

        modOverFlowProfile.RunAtStartUp()

        modBackWater.RunAtStartUp()

        modBackwaterOT.RunAtStartUp()

        ' Builds the D50 table, fills it from the embedded example file and binds it to the soil
        ' grid.
        modSoilD50.RunAtStartUp()

        modScour.RunAtStartUp()

        modScourOT.RunAtStartUp()

        ' Only sets the caution text on the warning form; it does not show the form.
        modScourWarning.RunAtStartUp()

        frmSelectPrinter1.LoadThePrinters()

        modDesignQTable.RunAtStartUp()

    End Sub

End Module
