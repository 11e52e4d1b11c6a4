''' <summary>
''' Defines integer-valued enumerations that choose where design discharges are copied, which item
''' is printed, whether the floodway is computed automatically or manually, and which form's grid
''' receives inserted rows.
''' </summary>
Public Enum CopyDesignQsTo
    Floodway = 0
    Backwater = 1
    BackwaterOT = 2
    Scour = 3
    ScourOT = 4
    ValleyStageCalcs = 5
End Enum

''' <summary>
''' Values form an unbroken run from 0 to 34, so each number in that range names exactly one
''' printable item.
''' </summary>
Public Enum WhatToPrint
    SiteIdentification = 0
    ZallerelRunoffChart = 1
    ValleyCrossSectionTable = 2
    ValleyCrossSectionPlot = 3
    ValleyRatingCurveTable = 4
    ValleyRatingCurvePlot = 5
    ValleyStageCalcsTable = 6
    FloodwayTable = 7
    BridgeCrossSectionTable = 8
    Piers = 9
    BridgeRiverValley = 10
    RoadGradeProfileLeft = 11
    RoadGradeProfileRight = 12
    BackWaterDataNoOT = 13
    BackWaterDataOT = 14
    ScourResultsNoOT = 15
    ScourResultsOT = 16
    ValleyStageCalc = 17
    ValleyFloodway = 18
    BridgeCrossSectionPlot = 19
    BridgeCrossSectionWithPiersPlot = 20
    RoadGradeProfilePlot = 21
    BackwaterBridgePlot = 22
    BackwaterValleyPlot = 23
    BackwaterBridgeValleyPlot = 24
    BackwaterOTBridgePlot = 25
    BackwaterOTValleyPlot = 26
    BackwaterOTBridgeValleyPlot = 27
    ScourPlot = 28
    BridgeValleyRelationshipPlot = 29
    DesignQTable = 30

    ''' <summary>
    ''' These four values continue the numbering after DesignQTable; a new item placed after them
    ''' would take 35.
    ''' </summary>
    RoadGradeProfilePlotRight = 31
    ScourPlotOT = 32
    RoadGradeProfilePlotOTLeft = 33
    RoadGradeProfilePlotOTRight = 34

End Enum

''' <summary>
''' cFloodway.CompOption: Auto=0, Manual=1.
''' </summary>
Public Enum FloodwayCompOptionEnum
    fwAutoComp = 0
    fwManualComp = 1
End Enum

''' <summary>
''' frmInsertRows.CalledFrom: the form whose grid gets the inserted rows.
''' </summary>
Public Enum InsertRowsCallingForms
    ''' <summary>
    ''' Only 2 and 4 are defined; casting any other integer to this type yields an unnamed value.
    ''' </summary>
    DesignQTable = 2
    RoadGradeProfile = 4
End Enum
