Option Strict On
Option Explicit On

Module modFormVariables

    ''' <summary>
    ''' Each of these is Nothing until CreateFormInstances runs. The routines in modFloodway use
    ''' frmFloodway1 and frmPlotTheFloodway1 directly.
    ''' </summary>
    Public frmSiteIdentification1 As frmSiteIdentification
    Public frmValleyCrossSection1 As frmValleyCrossSection
    Public frmValleyRatingCurve1 As frmValleyRatingCurve
    Public frmValleyStageCalcs1 As frmValleyStageCalcs
    Public frmFloodway1 As frmFloodway
    Public frmBridgeCrossSection1 As frmBridgeCrossSection
    Public frmBridgePiers1 As frmBridgePiers
    Public frmBridgeRiverValley1 As frmBridgeRiverValley
    Public frmOverFlowProfile1 As frmOverFlowProfile
    Public frmBackWater1 As frmBackWater
    Public frmBackwaterOT1 As frmBackwaterOT
    Public frmSoilD50_1 As frmSoilD50
    Public frmScour1 As frmScour
    Public frmScourOT1 As frmScourOT
    Public frmScourWarning1 As frmScourWarning

    ''' <summary>
    ''' The printer form and the plot forms below get no MDI parent, so they open as separate
    ''' top-level windows.
    ''' </summary>
    Public frmSelectPrinter1 As frmSelectPrinter
    Public frmPlotTheFloodway1 As frmPlotTheFloodway

    Public frmBridgeBackwaterPlot1 As frmBridgeBackwaterPlot
    Public frmValleyBackwaterPlot1 As frmValleyBackwaterPlot
    Public frmBridgeValleyBackwaterPlot1 As frmBridgeValleyBackwaterPlot
    Public frmBridgeBackwaterOTPlot1 As frmBridgeBackwaterOTPlot
    Public frmValleyBackwaterOTPlot1 As frmValleyBackwaterOTPlot
    Public frmBridgeValleyBackwaterOTPlot1 As frmBridgeValleyBackwaterOTPlot

    Public frmRoadGradeProfileOTPlot1 As frmRoadGradeProfileOTPlot
    ''' <summary>
    ''' A second instance of the same form class, so two road grade plots can be held open with
    ''' separate contents.
    ''' </summary>
    Public frmRoadGradeProfileOTPlot2 As frmRoadGradeProfileOTPlot

    Public frmScourPlot1 As frmScourPlot
    ''' <summary>
    ''' A second instance of frmScourPlot, so the two scour plots keep separate contents.
    ''' </summary>
    Public frmScourPlot1OT As frmScourPlot

    Public frmBridgeValleyRelationshipPlot1 As frmBridgeValleyRelationshipPlot

    Public frmDesignQTable1 As frmDesignQTable

    Public Sub CreateFormInstances()
        ' Create form instances before MDI parent runs as the forms may contain default datagrid table column widths
        ' These values need to be set before project properties can be established and the properties can change in size,
        ' thus changing these default column widths when the forms are created.

        frmSelectPrinter1 = New frmSelectPrinter

        frmSiteIdentification1 = New frmSiteIdentification
        ' Setting MdiParent requires frmMain to be an MDI container, otherwise Windows Forms
        ' throws an ArgumentException.
        frmSiteIdentification1.MdiParent = frmMain

        frmValleyCrossSection1 = New frmValleyCrossSection
        frmValleyCrossSection1.MdiParent = frmMain

        frmValleyRatingCurve1 = New frmValleyRatingCurve
        frmValleyRatingCurve1.MdiParent = frmMain

        frmValleyStageCalcs1 = New frmValleyStageCalcs
        frmValleyStageCalcs1.MdiParent = frmMain

        frmFloodway1 = New frmFloodway
        frmFloodway1.MdiParent = frmMain

        frmBridgeCrossSection1 = New frmBridgeCrossSection
        frmBridgeCrossSection1.MdiParent = frmMain

        frmBridgePiers1 = New frmBridgePiers
        frmBridgePiers1.MdiParent = frmMain

        frmBridgeRiverValley1 = New frmBridgeRiverValley
        frmBridgeRiverValley1.MdiParent = frmMain

        frmOverFlowProfile1 = New frmOverFlowProfile
        frmOverFlowProfile1.MdiParent = frmMain

        frmBackWater1 = New frmBackWater
        frmBackWater1.MdiParent = frmMain

        frmBackwaterOT1 = New frmBackwaterOT
        frmBackwaterOT1.MdiParent = frmMain

        frmSoilD50_1 = New frmSoilD50
        frmSoilD50_1.MdiParent = frmMain

        frmScour1 = New frmScour
        frmScour1.MdiParent = frmMain

        frmScourOT1 = New frmScourOT
        frmScourOT1.MdiParent = frmMain

        frmScourWarning1 = New frmScourWarning
        frmScourWarning1.MdiParent = frmMain

        frmPlotTheFloodway1 = New frmPlotTheFloodway          ' this is a full screen form which doesn't appear on the main MDI screen when run and did not want the other form screens to show under this form so did not make it a child form of frmMain.

        frmBridgeBackwaterPlot1 = New frmBridgeBackwaterPlot
        frmValleyBackwaterPlot1 = New frmValleyBackwaterPlot
        frmBridgeValleyBackwaterPlot1 = New frmBridgeValleyBackwaterPlot

        frmBridgeBackwaterOTPlot1 = New frmBridgeBackwaterOTPlot
        frmValleyBackwaterOTPlot1 = New frmValleyBackwaterOTPlot
        frmBridgeValleyBackwaterOTPlot1 = New frmBridgeValleyBackwaterOTPlot

        frmRoadGradeProfileOTPlot1 = New frmRoadGradeProfileOTPlot
        frmRoadGradeProfileOTPlot2 = New frmRoadGradeProfileOTPlot

        frmScourPlot1 = New frmScourPlot
        frmScourPlot1OT = New frmScourPlot

        frmBridgeValleyRelationshipPlot1 = New frmBridgeValleyRelationshipPlot

        frmDesignQTable1 = New frmDesignQTable
        frmDesignQTable1.MdiParent = frmMain

    End Sub

End Module
