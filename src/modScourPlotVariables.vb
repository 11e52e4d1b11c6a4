''' <summary>
''' Holds two program-wide scour plot objects: the plain one and the OT one.
''' </summary>
Module modScourPlotVariables
    Public ScourPlotData As cScourPlot
    Public ScourPlotDataOT As cScourPlot

End Module
