''' <summary>
''' Holds program-wide plot objects for left and right overbank road-grade profiles.
''' </summary>
Module modPlotOverBankProfiles

    Public PlotLeftOverBankProfile As cPlotOverbankRoadGradeProfile
    Public PlotRightOverBankProfile As cPlotOverbankRoadGradeProfile

End Module
