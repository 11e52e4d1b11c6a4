Public Class cXSectionData

    'Constructor
    Public Sub New()
        ' Manning n values closer than this are treated as one section.
        mdMannTol = 0.000001
        mlNumXSecDataPoints = 0
        mlNumDataPoints = 0
        ReDim mRawData(mlNumDataPoints)
        mlNumMannSec = 0
        ReDim mMannSections(mlNumMannSec)
        mlNumMannPlotSegs = 0
        ReDim MannPlotSegments(mlNumMannPlotSegs)
    End Sub

    'Add a data point from the raw cross-section
    Public Sub AddDataPoint(ByVal sStation As String, _
                            ByVal sElevation As String, _
                            ByVal sManningN As String, _
                            ByVal lrow As Integer)

        ' Surveyed points are stored from index 1. Index 0 is filled with a wall point by
        ' ProcessRawData.
        mlNumXSecDataPoints = mlNumXSecDataPoints + 1
        ReDim Preserve mRawData(mlNumXSecDataPoints)

        'Add the new data point
        mRawData(mlNumXSecDataPoints).sStation = sStation
        mRawData(mlNumXSecDataPoints).sElevation = sElevation
        mRawData(mlNumXSecDataPoints).sManningN = sManningN
        mRawData(mlNumXSecDataPoints).lRowNum = lrow

    End Sub

    ''' <summary>
    ''' This is zero until ProcessRawData runs. Afterwards it is N+1, the index of the right wall
    ''' point.
    ''' </summary>
    Public Function NumDataPoints() As Integer

        NumDataPoints = mlNumDataPoints

    End Function

    'Process the raw data point from the cross-section
    Public Sub ProcessRawData()

        'Find the minimum and maximum elevations
        Dim MaxRealDataElev As Double
        ' Requires CheckData to have filled the numeric fields. This must run before the walls are
        ' added, since it scans only points 1 to N. The result is read back from MaximumElevation.
        FindMaxRealDataElevation(MaxRealDataElev)
        MaxRealDataElev = MaximumElevation

        'Add a drop-point
        mlNumDataPoints = mlNumXSecDataPoints + 1
        ReDim Preserve mRawData(mlNumDataPoints)
        mRawData(mlNumDataPoints).dStation = mRawData(mlNumDataPoints - 1).dStation
        mRawData(mlNumDataPoints).dElevation = MaxRealDataElev + 1000.0#
        mRawData(mlNumDataPoints).dManningN = 0.0#

        'Insert top water point as point 1
        mRawData(0).dStation = mRawData(1).dStation
        mRawData(0).dElevation = MaxRealDataElev + 1000.0#
        mRawData(0).dManningN = 0.0#
        ' There is one segment per pair of neighbours. N surveyed points plus the two walls give
        ' N+1 segments, numbered 0 to N.
        mlNumSections = mlNumXSecDataPoints

        'Find the maximum and minimum elevations in each cross-section
        ReDim mSecInfo(mlNumSections)
        ' lMaxPoint is the higher end and lMinPoint the lower. On a level segment the right end
        ' counts as the higher one.
        For i = 0 To mlNumSections
            If mRawData(i).dElevation > mRawData(i + 1).dElevation Then
                mSecInfo(i).lMaxPoint = i
                mSecInfo(i).lMinPoint = i + 1
            Else
                mSecInfo(i).lMaxPoint = i + 1
                mSecInfo(i).lMinPoint = i
            End If
        Next i

        'Find the maximum and minimums for the valley X-section
        mdXmin = mRawData(1).dStation
        mdXmax = mRawData(1).dStation
        mdYmin = mRawData(1).dElevation
        mdYmax = mRawData(1).dElevation
        For i = 2 To mlNumXSecDataPoints
            If (mRawData(i).dStation < mdXmin) Then mdXmin = mRawData(i).dStation
            If (mRawData(i).dStation > mdXmax) Then mdXmax = mRawData(i).dStation
            If (mRawData(i).dElevation < mdYmin) Then mdYmin = mRawData(i).dElevation
            If (mRawData(i).dElevation > mdYmax) Then mdYmax = mRawData(i).dElevation
        Next i
        mdMinElev = mdYmin

        'Find Manning n segments for plot
        mlNumMannPlotSegs = 1
        ReDim MannPlotSegments(mlNumMannPlotSegs)
        MannPlotSegments(mlNumMannPlotSegs).MannN = mRawData(1).dManningN
        MannPlotSegments(mlNumMannPlotSegs).x1 = mRawData(1).dStation
        MannPlotSegments(mlNumMannPlotSegs).y1 = mRawData(1).dElevation
        For i = 2 To (mlNumXSecDataPoints - 1)
            If mRawData(i).dManningN > 0.0# Then
                If Math.Abs(mRawData(i).dManningN - MannPlotSegments(mlNumMannPlotSegs).MannN) > 0.00000001 Then
                    MannPlotSegments(mlNumMannPlotSegs).x2 = mRawData(i).dStation
                    MannPlotSegments(mlNumMannPlotSegs).y2 = mRawData(i).dElevation
                    mlNumMannPlotSegs = mlNumMannPlotSegs + 1
                    ReDim Preserve MannPlotSegments(mlNumMannPlotSegs)
                    MannPlotSegments(mlNumMannPlotSegs).x1 = mRawData(i).dStation
                    MannPlotSegments(mlNumMannPlotSegs).y1 = mRawData(i).dElevation
                    MannPlotSegments(mlNumMannPlotSegs).MannN = mRawData(i).dManningN
                End If
            End If
        Next i
        MannPlotSegments(mlNumMannPlotSegs).x2 = mRawData(mlNumXSecDataPoints).dStation
        MannPlotSegments(mlNumMannPlotSegs).y2 = mRawData(mlNumXSecDataPoints).dElevation

        'Find Manning n sub-areas
        DefineMannNSec()

    End Sub

    'Find Manning n sub-areas and table them
    Public Sub DefineMannNSec()

        Dim i As Integer

        'Define the first Manning n subsection
        mlNumMannSec = 1
        ReDim mMannSections(mlNumMannSec)
        mMannSections(mlNumMannSec).lStart = 0
        mMannSections(mlNumMannSec).dManningN = mRawData(1).dManningN

        'Find the other Manning n subsections
        For i = 2 To (mlNumSections - 1)
            ' A blank n, stored as 0, continues the previous section.
            If mRawData(i).dManningN > 0.0# Then
                If Math.Abs(mRawData(i).dManningN - mMannSections(mlNumMannSec).dManningN) > mdMannTol Then
                    mMannSections(mlNumMannSec).lEnd = i - 1
                    mlNumMannSec = mlNumMannSec + 1
                    ReDim Preserve mMannSections(mlNumMannSec)
                    mMannSections(mlNumMannSec).lStart = i
                    mMannSections(mlNumMannSec).dManningN = mRawData(i).dManningN
                End If
            End If
        Next i
        ' The last section runs to the right wall. Example: four points with n 0.03, blank, 0.05,
        ' blank give sections 0-1 (0.03) and 2-4 (0.05).
        mMannSections(mlNumMannSec).lEnd = mlNumSections

    End Sub

    'Number of Manning n sub-areas
    Public Function NumMannNSec() As Integer

        NumMannNSec = mlNumMannSec

    End Function


    'Find the area and wetted perimeter for each subsection of the X-section
    Public Sub GetSectionAreaWPs(ByVal dWSElev As Double)

        Dim dYl As Double
        Dim dYr As Double
        Dim dXl As Double
        Dim dXr As Double
        Dim dDepthL As Double
        Dim dDepthR As Double

        'For each segment below the water surface the wetted part runs from (dXl, dYl)
        'to (dXr, dYr). Where the water surface crosses the segment, the crossing
        'point replaces the dry end point.
        '
        'AREA = 1/2*(base length) * (depth left + depth right)
        'Wetted Perimeter = sqrt((base length)^2+(y1-y2)^2)

        ReDim mWSSecInfo(mlNumSections)

        'Get the area and wetted perimeter for each section of the X-section
        For i = 0 To mlNumSections
            ' The flags are reset for every segment so that a dry segment is never counted.
            mWSSecInfo(i).bActive = False
            mWSSecInfo(i).bStart = False
            mWSSecInfo(i).bEnd = False

            ' A segment is wet only when the water is strictly above its lower end. A level
            ' segment can never pass both tests, so it is either dry or fully wet and never needs
            ' a crossing point.
            If dWSElev > mRawData(mSecInfo(i).lMinPoint).dElevation Then

                If dWSElev <= mRawData(mSecInfo(i).lMaxPoint).dElevation Then

                    'Find where X-section intersects WS
                    FindIntersect(dWSElev, i, mWSSecInfo(i).dXi, mWSSecInfo(i).dYi)

                    'Define segment end points
                    If mRawData(i + 1).dElevation < mRawData(i).dElevation Then
                        dXl = mWSSecInfo(i).dXi
                        dYl = mWSSecInfo(i).dYi
                        dXr = mRawData(i + 1).dStation
                        dYr = mRawData(i + 1).dElevation
                        mWSSecInfo(i).bStart = True
                    Else
                        dXl = mRawData(i).dStation
                        dYl = mRawData(i).dElevation
                        dXr = mWSSecInfo(i).dXi
                        dYr = mWSSecInfo(i).dYi
                        mWSSecInfo(i).bEnd = True
                    End If

                Else
                    dXl = mRawData(i).dStation
                    dYl = mRawData(i).dElevation
                    dXr = mRawData(i + 1).dStation
                    dYr = mRawData(i + 1).dElevation
                End If

                'Get Area and Wetted perimeter
                dDepthL = dWSElev - dYl  'depth = wse - y1
                dDepthR = dWSElev - dYr  'depth = wse - y2

                ' Example: the segment (0,10) to (10,8) with WSE 9 crosses at (5,9). The wet part
                ' (5,9) to (10,8) has depths 0 and 1, area 5*(0+1)/2 = 2.5 and wetted perimeter
                ' sqrt(25+1) = 5.10. The vertical walls add perimeter but no area, because dXr
                ' equals dXl.
                mWSSecInfo(i).dWP = GetLength(dXl, dYl, dXr, dYr)
                mWSSecInfo(i).dArea = (dXr - dXl) * (dDepthL + dDepthR) / 2.0#
                mWSSecInfo(i).bActive = True

            End If

        Next i

    End Sub

    'Get the total section area and wetted perimeter to a specified X-section
    Public Sub GetQGivenWS(ByVal dWSElev As Double, _
                           ByVal dLAbutX As Double, _
                           ByVal dRAbutX As Double, _
                           ByRef dQ As Double, _
                           ByRef dArea As Double, _
                           ByRef dQDist() As Double, _
                           ByRef dAlpha1 As Double, _
                           ByRef dWetArea() As Double)

        Dim i As Integer
        Dim ii As Integer
        Dim j As Integer
        Dim t As Integer
        Dim dMann As Double
        Dim dAlpha2 As Double
        Dim lNumUsedSubAreas As Integer

        ' Indices 1, 2 and 3 hold the left overbank, channel and right overbank; index 0 is not
        ' used.
        t = 3
        ReDim dQDist(t)
        ReDim dWetArea(t)

        ' A surface within 0.0001 of the lowest real point counts as dry. dQDist and dWetArea are
        ' then left all zero.
        If dWSElev <= (mdMinElev + 0.0001) Then
            dQ = 0.0#
            dArea = 0.0#
            dAlpha1 = 0.0#
            Exit Sub
        End If

        'Get area and Wetted perimeter for each X-section
        Call GetSectionAreaWPs(dWSElev)

        'Merge Mann-n subsections which are entirely ranged within WSE
        'May have 2 sections for one Mann-n so we have to add them up.
        j = 0
        lNumUsedSubAreas = 0
        ReDim mQSubAreas(lNumUsedSubAreas)
        For i = 1 To mlNumMannSec
            j = 0
            For ii = mMannSections(i).lStart To mMannSections(i).lEnd
                Select Case j
                    Case 0
                        If mWSSecInfo(ii).bActive = True Then
                            lNumUsedSubAreas = lNumUsedSubAreas + 1
                            ReDim Preserve mQSubAreas(lNumUsedSubAreas)
                            mQSubAreas(lNumUsedSubAreas).lSecStart = ii
                            mQSubAreas(lNumUsedSubAreas).lMannNSec = i
                            j = 1
                            ' A segment that is both the first active one and a bEnd forms a
                            ' one-segment sub-area.
                            If mWSSecInfo(ii).bEnd = True Then
                                mQSubAreas(lNumUsedSubAreas).lSecEnd = ii
                                j = 0
                            End If
                        End If
                    Case 1
                        If mWSSecInfo(ii).bEnd = True Then
                            mQSubAreas(lNumUsedSubAreas).lSecEnd = ii
                            j = 0
                        End If
                End Select
            Next ii
            If j = 1 Then mQSubAreas(lNumUsedSubAreas).lSecEnd = mMannSections(i).lEnd
        Next i

        'Get the total area and wetted perimeter
        dQ = 0.0#
        dArea = 0.0#
        dAlpha1 = 0.0#
        dAlpha2 = 0.0#
        For i = 1 To lNumUsedSubAreas
            mQSubAreas(i).dWArea = 0.0#
            mQSubAreas(i).dWP = 0.0#
            For ii = mQSubAreas(i).lSecStart To mQSubAreas(i).lSecEnd
                mQSubAreas(i).dWArea = mQSubAreas(i).dWArea + mWSSecInfo(ii).dArea
                mQSubAreas(i).dWP = mQSubAreas(i).dWP + mWSSecInfo(ii).dWP
            Next ii
            dMann = mMannSections(mQSubAreas(i).lMannNSec).dManningN
            mQSubAreas(i).dQ = ManningsQ(dMann, mQSubAreas(i).dWArea, mQSubAreas(i).dWP, mdChannelSlope)
            If mQSubAreas(i).dWArea > 0.0# Then
                ' Velocity stays 0 for a zero-area sub-area, because each new element of
                ' mQSubAreas starts at zero. Its Q*V^2 term is then 0.
                mQSubAreas(i).dVel = mQSubAreas(i).dQ / mQSubAreas(i).dWArea
            End If
            mQSubAreas(i).dQVel2 = mQSubAreas(i).dQ * mQSubAreas(i).dVel ^ 2.0#
            dQ = dQ + mQSubAreas(i).dQ
            dArea = dArea + mQSubAreas(i).dWArea
            dAlpha2 = dAlpha2 + mQSubAreas(i).dQVel2
            ' Sub-areas with no area keep zero overbank and channel shares.
            If mQSubAreas(i).dWArea > 0.0# Then
                Call GetQfracsGivenWs(dWSElev, dLAbutX, dRAbutX, mQSubAreas(i))
            End If
            dQDist(1) = dQDist(1) + mQSubAreas(i).dQa
            dQDist(2) = dQDist(2) + mQSubAreas(i).dQb
            dQDist(3) = dQDist(3) + mQSubAreas(i).dQc
            dWetArea(1) = dWetArea(1) + mQSubAreas(i).dWetArea_a
            dWetArea(2) = dWetArea(2) + mQSubAreas(i).dWetArea_b
            dWetArea(3) = dWetArea(3) + mQSubAreas(i).dWetArea_c
        Next i
        ' Energy coefficient alpha = Sum(Q*v^2) / (Q*V^2), with V = Q/A for the whole section.
        ' Example: sub-areas Q=10, A=5 (v=2) and Q=10, A=10 (v=1) give 40+10 = 50 over
        ' 20*(20/15)^2 = 35.6, so alpha = 1.41.
        dAlpha1 = dAlpha2 / (dQ * (dQ / dArea) ^ 2.0#)

    End Sub

    'Find the intersection of lines from a water surface elevation to the X-section
    Public Sub FindIntersect(ByVal dWSElev As Double, ByVal lSecNum As Integer, ByRef dXi As Double, ByRef dYi As Double)

        Dim dAlpha As Double
        Dim dVertUp As Double
        Dim dHorzL As Double

        ' Within 0.0001 of the higher end, the end point itself is used, so a surface level with a
        ' point leaves no sliver and no round-off crossing.
        If Math.Abs(dWSElev - mRawData(mSecInfo(lSecNum).lMaxPoint).dElevation) < 0.0001 Then
            dXi = mRawData(mSecInfo(lSecNum).lMaxPoint).dStation
            dYi = mRawData(mSecInfo(lSecNum).lMaxPoint).dElevation
        Else
            dHorzL = mRawData(lSecNum + 1).dStation - mRawData(lSecNum).dStation
            dVertUp = mRawData(lSecNum + 1).dElevation - mRawData(lSecNum).dElevation
            ' Alpha is the share of the vertical rise reached by the water. Example: (0,10) to
            ' (10,8) at WSE 9 gives alpha = (9-10)/(-2) = 0.5 and the crossing (5,9). Callers only
            ' reach here with the water between the two ends, so dVertUp is not zero.
            dAlpha = (dWSElev - mRawData(lSecNum).dElevation) / (dVertUp)
            If dAlpha < 0.0# Or dAlpha > 1.0# Then
                MsgBox("Warning: Alpha = " & dAlpha & ", out of range for segment " & lSecNum & ".")
            End If
            'The above is a diagnostic to see if this routine works as it should
            'Next the following lines of code constrain alpha in case the above warning
            'appears.
            If dAlpha < 0.0# Then dAlpha = 0.0#
            ' Clamping keeps the crossing on the segment even when the warning above was shown.
            If dAlpha > 1.0# Then dAlpha = 1.0#
            dXi = mRawData(lSecNum).dStation + dAlpha * (dHorzL)
            dYi = mRawData(lSecNum).dElevation + dAlpha * (dVertUp)
        End If

    End Sub

    'Get the X-section's channel slope
    Public Property ChannelSlope() As String
        Get
            ChannelSlope = msChannelSlope
        End Get
        Set(ByVal Value As String)
            msChannelSlope = Value
        End Set
    End Property

    'Get the minimum elevation of the X-section
    Public ReadOnly Property MinElev() As Double
        Get
            MinElev = mdMinElev
        End Get
    End Property

    'Get the minimum station of the X-section
    Public Function Xmin() As Double

        Xmin = mdXmin

    End Function

    'Get the maximum station of the X-section
    Public Function Xmax() As Double

        Xmax = mdXmax

    End Function

    'Get the minimum elevation of the X-section
    Public Function Ymin() As Double

        Ymin = mdYmin

    End Function

    'Get the maximum elevation of the X-section
    Public Function Ymax() As Double

        Ymax = mdYmax

    End Function

    'Get the station of a specified X-section point
    Public Function GetPointX(ByVal Lp As Integer) As Double

        GetPointX = mRawData(Lp).dStation

    End Function

    'Get the elevation of a specified X-section point
    Public Function GetPointY(ByVal Lp As Integer) As Double

        GetPointY = mRawData(Lp).dElevation

    End Function

    'Get the number of Manning n segments
    Public ReadOnly Property NumMannPlotSegments() As Integer
        Get
            NumMannPlotSegments = mlNumMannPlotSegs
        End Get
    End Property

    'Get the starting point station of a specific Manning n segment
    Public Function GetMannPlotSegmentX1(ByVal i As Integer) As Double

        GetMannPlotSegmentX1 = MannPlotSegments(i).x1

    End Function

    'Get the starting point elevation of a specific Manning n segment
    Public Function GetMannPlotSegmentY1(ByVal i As Integer) As Double

        GetMannPlotSegmentY1 = MannPlotSegments(i).y1

    End Function

    'Get the ending point station of a specific Manning n segment
    Public Function GetMannPlotSegmentX2(ByVal i As Integer) As Double

        GetMannPlotSegmentX2 = MannPlotSegments(i).x2

    End Function

    'Get the ending point elevation of a specific Manning n segment
    Public Function GetMannPlotSegmentY2(ByVal i As Integer) As Double

        GetMannPlotSegmentY2 = MannPlotSegments(i).y2

    End Function

    'Get the Manning n value from a specific Manning n segment
    Public Function GetMannPlotSegmentMannN(ByVal i As Integer) As Double

        GetMannPlotSegmentMannN = MannPlotSegments(i).MannN

    End Function

    'Get the minimum and maximum elevations of the X-section
    Public MinimumElevation As Double
    Public MaximumElevation As Double


    'Get the cross-section data from the grid
    Public Sub GetDataFromGrid(ByVal grd As DataTable, _
                               ByVal sChannelSlope As String, _
                               ByVal sLOB As String, _
                               ByVal sROB As String)

        'The coordinate data resides in a three-column table. Each passed variable could
        'come from a text box when in an interactive session.

        'Transfer the row and column data from the grid to internal data structures

        'Initialize data array
        Dim Lr As Integer
        Dim Lc As Integer
        Dim nr As Integer
        Dim nc As Integer
        Dim bFoundOne As Boolean
        Dim sL() As String
        mlNumXSecDataPoints = 0
        ReDim mRawData(mlNumXSecDataPoints)
        nr = grd.Rows.Count - 1
        nc = grd.Columns.Count - 1
        ReDim sL(nc)

        ' Rows with every cell blank are skipped. lRowNum keeps the 1-based grid row, so error
        ' messages name the row the user sees. The first three columns are read as station,
        ' elevation and n.
        For Lr = 0 To nr
            bFoundOne = False
            For Lc = 0 To nc
                sL(Lc) = grd.Rows(Lr)(Lc).ToString
                If sL(Lc) <> "" Then bFoundOne = True
            Next Lc
            If bFoundOne Then
                'Read line to data array
                AddDataPoint(sL(0), sL(1), sL(2), Lr + 1)
            End If
        Next Lr

        'Transfer channel slope
        Me.ChannelSlope = Trim(sChannelSlope)

        'Find the LOB and ROB stations
        msLOB = Trim(sLOB)
        msROB = Trim(sROB)

    End Sub

    'Check the data for validity and complete formatting in preparation for processing
    Public Sub CheckData(ByRef bIsError As Boolean, ByRef sErrMsg As String)

        'Initialize key variables
        bIsError = True

        'Initial basic error check
        'Make sure the coordinate dimension is OK
        If mlNumXSecDataPoints < 1 Then
            sErrMsg = "There are no data points in the cross-section."
            Exit Sub
        End If

        'Make sure all data listed is in terms of required variables and defined
        'The first priority is to ensure that the stations and elevations are numerical
        For i = 1 To mlNumXSecDataPoints
            If mRawData(i).sStation = "" Then
                sErrMsg = "You are missing a value for the " & Chr(34) & "Station" & Chr(34) & " for Point " & mRawData(i).lRowNum
                Exit Sub
            End If
            If mRawData(i).sElevation = "" Then
                sErrMsg = "You are missing a value for the " & Chr(34) & "Elevation" & Chr(34) & " for Point " & mRawData(i).lRowNum
                Exit Sub
            End If
        Next i

        'Now consider the case that there may not be a value for Manning's n
        If mRawData(1).sManningN = "" Then
            sErrMsg = "A " & Chr(34) & "Manning n" & Chr(34) & " value must be assigned for the first station, Point " & mRawData(1).lRowNum
            Exit Sub
        End If

        'Now transfer data from the original data structure to a newly formatted one
        For i = 1 To mlNumXSecDataPoints

            'Check for station... verify that it can be expressed as a number
            If IsNumeric(mRawData(i).sStation) Then
                mRawData(i).dStation = CDbl(mRawData(i).sStation)
            Else
                sErrMsg = "The value entered for " & Chr(34) & "Station" & Chr(34) & " for Point " & mRawData(i).lRowNum & " can not be evaluated as a number. Please re-enter."
                Exit Sub
            End If

            'Check for elevation... verify that it can be expressed as a number
            If IsNumeric(mRawData(i).sElevation) Then
                mRawData(i).dElevation = CDbl(mRawData(i).sElevation)
            Else
                sErrMsg = "The value entered for " & Chr(34) & "Elevation" & Chr(34) & " for Point " & mRawData(i).lRowNum & " can not be evaluated as a number. Please re-enter."
                Exit Sub
            End If

            'Check for Manning n... verify that it can be expressed as a number
            'Note not every point can have a defined Manning n value
            mRawData(i).dManningN = 0.0#
            If Trim(mRawData(i).sManningN) <> "" Then
                If IsNumeric(mRawData(i).sManningN) Then
                    mRawData(i).dManningN = CDbl(mRawData(i).sManningN)
                    If mRawData(i).dManningN <= 0.0# Then
                        sErrMsg = "The value entered for " & Chr(34) & "Manning n" & Chr(34) & " for Point " & mRawData(i).lRowNum & " is <= 0. A " & Chr(34) & "Manning n" & Chr(34) & " value must be > 0."
                        Exit Sub
                    End If
                Else
                    sErrMsg = "The value entered for " & Chr(34) & "Manning n" & Chr(34) & " for Point " & mRawData(i).lRowNum & " can not be evaluated as a number. Please re-enter."
                    Exit Sub
                End If
            End If
        Next i

        'Check that the station values increase or remain level. They should not decrease
        For i = 2 To mlNumXSecDataPoints
            ' Equal stations are allowed and give vertical ground segments.
            If mRawData(i).dStation < mRawData(i - 1).dStation Then
                sErrMsg = Chr(34) & "Station" & Chr(34) & " values can not decrease" & _
                          " (although they can be equal). Check the " & Chr(34) & "Station" & Chr(34) & " values for Point " & mRawData(i - 1).lRowNum & " and Point " & mRawData(i).lRowNum & "."
                Exit Sub
            End If
        Next i

        'Check the channel slope data
        If Trim(msChannelSlope) = "" Then
            sErrMsg = "You need to enter a value for " & Chr(34) & "Channel Slope" & Chr(34) & "."
            Exit Sub
        Else
            If IsNumeric(msChannelSlope) Then
                mdChannelSlope = CDbl(msChannelSlope)
                If mdChannelSlope <= 0.0# Then
                    sErrMsg = "The " & Chr(34) & "Channel Slope" & Chr(34) & " value equals " & mdChannelSlope & ". The " & Chr(34) & "Channel Slope" & Chr(34) & " must be > 0."
                    Exit Sub
                End If
            Else
                sErrMsg = "The " & Chr(34) & "Channel Slope" & Chr(34) & " value can not be evaluated as a number. Please re-enter."
                Exit Sub
            End If
        End If

        'Check the left overbank station... a value must be entered
        mbIsLOB = False
        If msLOB <> "" Then
            If IsNumeric(msLOB) Then
                mdLOB = CDbl(msLOB)
                ' The left bank station must lie at or right of the first surveyed station.
                If mdLOB < mRawData(1).dStation Then
                    sErrMsg = "The " & Chr(34) & "Left Overbank Station" & Chr(34) & " must be >= the minimum valley station."
                    Exit Sub
                Else
                    mbIsLOB = True
                End If
            Else
                sErrMsg = "The " & Chr(34) & "Left Overbank Station" & Chr(34) & " value can not be evaluated as a number. Please re-enter."
                Exit Sub
            End If
        Else
            sErrMsg = "Please enter a value for the " & Chr(34) & "Left Overbank Station" & Chr(34) & "."
            Exit Sub
        End If

        'Read the right overbank station.... a value must be entered
        mbIsROB = False
        If msROB <> "" Then
            If IsNumeric(msROB) Then
                mdROB = CDbl(msROB)
                If mdROB > mRawData(mlNumXSecDataPoints).dStation Then
                    sErrMsg = "The " & Chr(34) & "Right Overbank Station" & Chr(34) & " must be <= the maximum valley station."
                    Exit Sub
                Else
                    mbIsROB = True
                End If
            Else
                sErrMsg = "The " & Chr(34) & "Right Overbank Station" & Chr(34) & " value can not be evaluated as a number. Please re-enter."
                Exit Sub
            End If
        Else
            sErrMsg = "Please enter a value for the " & Chr(34) & "Right Overbank Station" & Chr(34) & "."
            Exit Sub
        End If

        'The left overbank must be smaller or equal to the right overbank station
        If mdROB < mdLOB Then
            ' Equal bank stations are accepted, which leaves no channel width between them.
            sErrMsg = "The " & Chr(34) & "Left Overbank Station" & Chr(34) & " must be smaller than the " & Chr(34) & "Right Overbank Station" & Chr(34) & "."
            Exit Sub
        End If

        'No other data checks are necessary
        bIsError = False

    End Sub

    'Return the channel slope value
    Public Function ChannelSlopeValue() As Double

        ChannelSlopeValue = mdChannelSlope

    End Function

    'Progressive discharge distribution
    'The flow of each sub-area is split between the left overbank (a), the channel (b)
    'and the right overbank (c) by conveyance fractions:
    '
    '   a + b + c = 1.0
    '   K_i = A_i^(5/3) / P_i^(2/3)
    '   fraction_i = K_i / Sum(K)
    '
    Private Structure QSubAreaType
        Dim lSecStart As Integer
        Dim lSecEnd As Integer
        Dim dWP As Double
        Dim dWArea As Double
        Dim lMannNSec As Integer
        Dim dQ As Double
        Dim dQa As Double
        Dim dQb As Double
        Dim dQc As Double
        Dim dVel As Double
        Dim dQVel2 As Double
        Dim dWetArea_a As Double
        Dim dWetArea_b As Double
        Dim dWetArea_c As Double
    End Structure

    ''' <summary>
    ''' Splits one sub-area between the left overbank (1), channel (2) and right overbank (3) at
    ''' stations dLAbutX and dRAbutX. Only the overbank parts are measured; the channel part is what
    ''' remains of the sub-area totals.
    ''' </summary>
    Private Sub GetQfracsGivenWs(ByVal dWSElev As Double, _
                                 ByVal dLAbutX As Double, _
                                 ByVal dRAbutX As Double, _
                                 ByRef SubAreaInfo As QSubAreaType)

        Dim di As Integer
        Dim X2 As Double
        Dim Y2 As Double
        Dim A2 As Double
        Dim B2 As Double

        Dim a As Double
        Dim dYl_a As Double
        Dim dYr_a As Double

        Dim dFac() As Double

        Dim di_iseg As Integer
        Dim pWetArea() As Double
        Dim pWetP() As Double

        di = 3
        ReDim pWetArea(di)
        ReDim pWetP(di)
        SubAreaInfo.dWetArea_a = 0.0#
        SubAreaInfo.dWetArea_b = 0.0#
        SubAreaInfo.dWetArea_c = 0.0#

        For di_iseg = SubAreaInfo.lSecStart To SubAreaInfo.lSecEnd

            '=== Left side (of channel)
            'If left of channel bank, add to overbank
            If dLAbutX >= mRawData(di_iseg + 1).dStation Then
                pWetArea(1) = pWetArea(1) + mWSSecInfo(di_iseg).dArea
                pWetP(1) = pWetP(1) + mWSSecInfo(di_iseg).dWP
            End If
            ' A segment straddling dLAbutX contributes only the part from its wet left end to
            ' dLAbutX. Segments with equal stations can never straddle, so the divisions below
            ' never see a zero width.
            If dLAbutX > mRawData(di_iseg).dStation Then
                If dLAbutX < mRawData(di_iseg + 1).dStation Then
                    If mWSSecInfo(di_iseg).bStart = False And mWSSecInfo(di_iseg).bEnd = False Then
                        If mWSSecInfo(di_iseg).bActive = True Then
                            'Left segment point to LOB
                            X2 = mRawData(di_iseg).dStation
                            A2 = dLAbutX
                            Y2 = mRawData(di_iseg).dElevation
                            a = (dLAbutX - mRawData(di_iseg).dStation) / (mRawData(di_iseg + 1).dStation - mRawData(di_iseg).dStation)
                            B2 = mRawData(di_iseg).dElevation + a * (mRawData(di_iseg + 1).dElevation - mRawData(di_iseg).dElevation)
                            dYl_a = dWSElev - Y2
                            dYr_a = dWSElev - B2
                            pWetArea(1) = pWetArea(1) + (A2 - X2) * (dYl_a + dYr_a) / 2.0#
                            pWetP(1) = pWetP(1) + GetLength(X2, Y2, A2, B2)
                        End If
                    End If
                    ' On a bStart segment the water begins at the crossing dXi. The piece from dXi
                    ' to dLAbutX is therefore a triangle with zero depth at dXi.
                    If mWSSecInfo(di_iseg).bStart Then
                        'If LOB > Xi
                        If dLAbutX > mWSSecInfo(di_iseg).dXi Then
                            X2 = mWSSecInfo(di_iseg).dXi
                            A2 = dLAbutX
                            Y2 = mWSSecInfo(di_iseg).dYi
                            a = (dLAbutX - mRawData(di_iseg).dStation) / (mRawData(di_iseg + 1).dStation - mRawData(di_iseg).dStation)
                            B2 = mRawData(di_iseg).dElevation + a * (mRawData(di_iseg + 1).dElevation - mRawData(di_iseg).dElevation)
                            pWetArea(1) = pWetArea(1) + (A2 - X2) * (dWSElev - B2) / 2.0#
                            pWetP(1) = pWetP(1) + GetLength(X2, Y2, A2, B2)
                        End If
                    End If
                    ' On a bEnd segment the water ends at dXi. If dLAbutX is at or beyond it, the
                    ' whole wet part belongs to the left overbank.
                    If mWSSecInfo(di_iseg).bEnd Then
                        'If LOB >= Xi, Count all wetp and wetarea
                        If dLAbutX >= mWSSecInfo(di_iseg).dXi Then
                            pWetArea(1) = pWetArea(1) + mWSSecInfo(di_iseg).dArea
                            pWetP(1) = pWetP(1) + mWSSecInfo(di_iseg).dWP
                        Else
                            X2 = mRawData(di_iseg).dStation
                            A2 = dLAbutX
                            Y2 = mRawData(di_iseg).dElevation
                            a = (dLAbutX - mRawData(di_iseg).dStation) / (mRawData(di_iseg + 1).dStation - mRawData(di_iseg).dStation)
                            B2 = mRawData(di_iseg).dElevation + a * (mRawData(di_iseg + 1).dElevation - mRawData(di_iseg).dElevation)
                            dYl_a = dWSElev - Y2
                            dYr_a = dWSElev - B2
                            pWetArea(1) = pWetArea(1) + (A2 - X2) * (dYl_a + dYr_a) / 2.0#
                            pWetP(1) = pWetP(1) + GetLength(X2, Y2, A2, B2)
                        End If
                    End If
                End If
            End If
            '=== Right side (of channel)   == right overbank ==
            If dRAbutX <= mRawData(di_iseg).dStation Then
                pWetArea(3) = pWetArea(3) + mWSSecInfo(di_iseg).dArea
                pWetP(3) = pWetP(3) + mWSSecInfo(di_iseg).dWP
            End If
            If dRAbutX > mRawData(di_iseg).dStation Then
                If dRAbutX < mRawData(di_iseg + 1).dStation Then
                    'if bEnd and bStart are false and Active is true
                    If mWSSecInfo(di_iseg).bStart = False And mWSSecInfo(di_iseg).bEnd = False Then
                        If mWSSecInfo(di_iseg).bActive = True Then
                            X2 = dRAbutX
                            A2 = mRawData(di_iseg + 1).dStation
                            B2 = mRawData(di_iseg + 1).dElevation
                            a = (dRAbutX - mRawData(di_iseg).dStation) / (mRawData(di_iseg + 1).dStation - mRawData(di_iseg).dStation)
                            Y2 = mRawData(di_iseg).dElevation + a * (mRawData(di_iseg + 1).dElevation - mRawData(di_iseg).dElevation)
                            dYl_a = dWSElev - Y2
                            dYr_a = dWSElev - B2
                            pWetArea(3) = pWetArea(3) + (A2 - X2) * (dYl_a + dYr_a) / 2.0#
                            pWetP(3) = pWetP(3) + GetLength(X2, Y2, A2, B2)
                        End If
                    End If
                    ' On a bStart segment the whole wet part lies right of dRAbutX when dRAbutX is
                    ' at or before the crossing.
                    If mWSSecInfo(di_iseg).bStart = True Then
                        'if ROB <= Xi
                        If dRAbutX <= mWSSecInfo(di_iseg).dXi Then
                            pWetArea(3) = pWetArea(3) + mWSSecInfo(di_iseg).dArea
                            pWetP(3) = pWetP(3) + mWSSecInfo(di_iseg).dWP
                        Else
                            X2 = dRAbutX
                            A2 = mRawData(di_iseg + 1).dStation
                            B2 = mRawData(di_iseg + 1).dElevation
                            a = (dRAbutX - mRawData(di_iseg).dStation) / (mRawData(di_iseg + 1).dStation - mRawData(di_iseg).dStation)
                            Y2 = mRawData(di_iseg).dElevation + a * (mRawData(di_iseg + 1).dElevation - mRawData(di_iseg).dElevation)
                            dYl_a = dWSElev - Y2
                            dYr_a = dWSElev - B2
                            pWetArea(3) = pWetArea(3) + (A2 - X2) * (dYl_a + dYr_a) / 2.0#
                            pWetP(3) = pWetP(3) + GetLength(X2, Y2, A2, B2)
                        End If
                    End If
                    ' On a bEnd segment the piece from dRAbutX to the crossing is a triangle with
                    ' zero depth at dXi.
                    If mWSSecInfo(di_iseg).bEnd Then
                        'if ROB < Xi, count the wetted part from ROB to Xi
                        If dRAbutX < mWSSecInfo(di_iseg).dXi Then
                            X2 = dRAbutX
                            A2 = mWSSecInfo(di_iseg).dXi
                            B2 = mWSSecInfo(di_iseg).dYi
                            a = (dRAbutX - mRawData(di_iseg).dStation) / (mRawData(di_iseg + 1).dStation - mRawData(di_iseg).dStation)
                            Y2 = mRawData(di_iseg).dElevation + a * (mRawData(di_iseg + 1).dElevation - mRawData(di_iseg).dElevation)
                            pWetArea(3) = pWetArea(3) + (A2 - X2) * (dWSElev - Y2) / 2.0#
                            pWetP(3) = pWetP(3) + GetLength(X2, Y2, A2, B2)
                        End If
                    End If
                End If
            End If
        Next di_iseg

        pWetArea(2) = SubAreaInfo.dWArea
        pWetP(2) = SubAreaInfo.dWP

        Dim dIndex1 As Integer
        ' Step 2 visits only indices 1 and 3, subtracting both overbanks from the sub-area totals.
        For dIndex1 = 1 To 3 Step 2
            pWetArea(2) = pWetArea(2) - pWetArea(dIndex1)
            pWetP(2) = pWetP(2) - pWetP(dIndex1)
        Next dIndex1

        'Conveyance fractions
        ReDim dFac(3)
        Dim dSumFac As Double
        dSumFac = 0.0#
        For dIndex1 = 1 To 3
            dFac(dIndex1) = 0.0#
            ' A part with no wetted perimeter gets no share of the flow.
            If (pWetP(dIndex1) > 0.0#) Then
                'K = R^(2/3) * A
                dFac(dIndex1) = pWetArea(dIndex1) ^ (5.0# / 3.0#) / pWetP(dIndex1) ^ (2.0# / 3.0#)
            End If
            dSumFac = dSumFac + dFac(dIndex1)
        Next dIndex1
        'Split the sub-area flow using the conveyance fractions
        SubAreaInfo.dQa = SubAreaInfo.dQ * dFac(1) / dSumFac
        SubAreaInfo.dQb = SubAreaInfo.dQ * dFac(2) / dSumFac
        SubAreaInfo.dQc = SubAreaInfo.dQ * dFac(3) / dSumFac
        SubAreaInfo.dWetArea_a = pWetArea(1)
        SubAreaInfo.dWetArea_b = pWetArea(2)
        SubAreaInfo.dWetArea_c = pWetArea(3)

    End Sub

    'find the maximum elevation associated with real X-section points data
    Public Sub FindMaxRealDataElevation(ByVal dMaxRealElevation As Double)

        'Find the minimum and maximum elevations
        MinimumElevation = mRawData(1).dElevation
        MaximumElevation = mRawData(1).dElevation
        dMaxRealElevation = mRawData(1).dElevation
        ' Scans only surveyed points 1 to N.
        For ny = 2 To mlNumXSecDataPoints
            If mRawData(ny).dElevation > dMaxRealElevation Then dMaxRealElevation = mRawData(ny).dElevation
            If mRawData(ny).dElevation > MaximumElevation Then MaximumElevation = mRawData(ny).dElevation
            If mRawData(ny).dElevation < MinimumElevation Then MinimumElevation = mRawData(ny).dElevation
        Next ny

    End Sub

    ''' <summary>
    ''' Draws one line per pool, from the crossing on a falling segment to the crossing on the next
    ''' rising segment. The left end is held in dX1, dY1 until the right end is found.
    ''' </summary>
    Public Sub GetWSPlotLines(ByVal WSLine As cWSLine)

        Dim i As Integer
        Dim dWSElev As Double
        Dim dX1 As Double, dY1 As Double
        Dim dX2 As Double, dY2 As Double
        Dim dXi As Double, dYi As Double

        'Clear the data out of the current line
        WSLine.ClearData()

        'Add the new X-section water surface segments to the line
        dWSElev = WSLine.WSElev
        For i = 0 To mlNumSections
            ' These are the same wetting tests as in GetSectionAreaWPs, so the lines match the
            ' computed areas.
            If dWSElev > mRawData(mSecInfo(i).lMinPoint).dElevation Then
                If dWSElev <= mRawData(mSecInfo(i).lMaxPoint).dElevation Then
                    'Find where X-section intersects WS
                    FindIntersect(dWSElev, i, dXi, dYi)
                    'Define segment end points
                    If mRawData(i + 1).dElevation < mRawData(i).dElevation Then
                        dX1 = dXi
                        dY1 = dYi
                    Else
                        dX2 = dXi
                        dY2 = dYi
                        WSLine.AddLine(dX1, dY1, dX2, dY2)
                    End If
                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Uses linear interpolation along the first segment whose stations span dStation. If no
    ''' segment spans it, the default set below is returned.
    ''' </summary>
    Public Function BottomElevFromStation(ByVal dStation As Double) As Double

        Dim i As Integer
        Dim dAlpha As Double

        'Default value of return
        BottomElevFromStation = mRawData(0).dStation - 100.0#

        'Find the bottom elevation given a specified station value
        For i = 0 To mlNumSections
            If dStation >= mRawData(i).dStation Then
                If dStation <= mRawData(i + 1).dStation AndAlso mRawData(i + 1).dStation > mRawData(i).dStation Then
                    dAlpha = (dStation - mRawData(i).dStation) / (mRawData(i + 1).dStation - mRawData(i).dStation)
                    BottomElevFromStation = mRawData(i).dElevation + dAlpha * (mRawData(i + 1).dElevation - mRawData(i).dElevation)
                    Exit For
                End If
            End If
        Next i

    End Function

    Public Function LOBStation() As Double

        LOBStation = mdLOB

    End Function

    Public Function ROBStation() As Double

        ROBStation = mdROB

    End Function

#Region "cXData declarations"

    'Structures
    Private Structure mXDataStructure
        Dim dStation As Double
        Dim sStation As String
        Dim dElevation As Double
        Dim sElevation As String
        Dim dManningN As Double
        Dim sManningN As String
        Dim lRowNum As Integer
    End Structure

    Private Structure mSecInfoStructure
        Dim lMinPoint As Integer
        Dim lMaxPoint As Integer
    End Structure

    Private Structure mWSSecInfoStructure
        Dim bActive As Boolean
        Dim bStart As Boolean
        Dim bEnd As Boolean
        Dim dArea As Double
        Dim dWP As Double
        Dim dXi As Double
        Dim dYi As Double
    End Structure

    Private Structure mMannSecStructure
        Dim lStart As Integer
        Dim lEnd As Integer
        Dim dManningN As Double
    End Structure

    Private Structure MannPlotSegStructure
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim MannN As Double
    End Structure

    'Private Variables and Arrays
    Private msChannelSlope As String
    Private mdChannelSlope As Double
    Private mlNumDataPoints As Integer
    Private mlNumXSecDataPoints As Integer
    'Variables related to LOB and ROB
    Private mbIsLOB As Boolean
    Private msLOB As String
    Private mdLOB As Double
    Private mbIsROB As Boolean
    Private msROB As String
    Private mdROB As Double
    Private mdXmin As Double
    Private mdXmax As Double
    Private mdYmin As Double
    Private mdYmax As Double
    Private mRawData() As mXDataStructure
    'Variables related to the Manning n subsections
    Private mlNumMannSec As Integer
    Private mMannSections() As mMannSecStructure
    Private mdMannTol As Double
    Private mSecInfo() As mSecInfoStructure
    Private mlNumSections As Integer
    Private mWSSecInfo() As mWSSecInfoStructure
    'Variables related to the plot version of the Mann sections
    Dim mlNumMannPlotSegs As Integer
    Dim MannPlotSegments() As MannPlotSegStructure
    'Sub-area flow data
    Private mQSubAreas() As QSubAreaType
    Private mdMinElev As Double

#End Region

End Class
