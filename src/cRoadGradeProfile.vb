Public Class cRoadGradeProfile

    Private msSkewAngleDegrees As String
    Private mdSkewAngleDegrees As Double
    Private mdSkewAngleRad As Double
    Private mdSkewAdjustment As Double

    Private mlNumDataPoints As Integer
    Private mlNumXSecDataPoints As Integer
    Private mRawData() As mXDataType
    Private mdXmin As Double
    Private mdXmax As Double
    Private mdYmin As Double
    Private mdYmax As Double
    Private mdMinElev As Double
    Private mSecInfo() As mSecInfoType
    Private mlNumSections As Integer

    Public Sub New()

    End Sub

    Public Sub ResetClass()

        mlNumXSecDataPoints = 0
        mlNumDataPoints = 0
        ' Only slot 0 remains, so ThereIsData returns False.
        ReDim mRawData(mlNumDataPoints)

    End Sub

    Public Sub AddDataPoint(ByVal sStation As String, ByVal sElevation As String, ByVal lrow As Integer)

        mlNumXSecDataPoints = mlNumXSecDataPoints + 1
        ' Points are stored from index 1. Slot 0 is left for the wall that ProcessRawData adds.
        ReDim Preserve mRawData(mlNumXSecDataPoints)
        mRawData(mlNumXSecDataPoints).sStation = sStation
        mRawData(mlNumXSecDataPoints).sElevation = sElevation
        mRawData(mlNumXSecDataPoints).lRowNum = lrow

    End Sub

    Public Sub GetDataFromGrid(ByVal grd As DataTable, ByVal sFlowSkew As String)
        ' Loads the raw (x,y) data into the class arrays from the data grid,
        ' checks the data to see if there are any errors and assigns units.

        Dim intRow As Integer
        Dim intCol As Integer
        Dim intNumRows As Integer
        Dim intNumCols As Integer
        Dim sValue() As String
        Dim bIsLine As Boolean

        'Don't add data if there is no Station or Discharge value
        'for the cross section.

        ' Clear the X-S arrays
        mlNumXSecDataPoints = 0
        ReDim mRawData(mlNumXSecDataPoints)

        intNumRows = grd.Rows.Count() - 1
        intNumCols = grd.Columns.Count() - 1
        ReDim sValue(intNumCols)
        For intRow = 0 To intNumRows
            'Fill in values for Station, Elevation, Roughness 1, Discharge 1, Roughness 2, Discharge 2, etc.
            bIsLine = False
            For intCol = 0 To intNumCols
                sValue(intCol) = grd.Rows(intRow).Item(intCol).ToString()
                ' A row is kept if any cell is filled. A row with values only in other columns
                ' still yields a point with a blank station or elevation, which CheckData then
                ' reports. Columns 0 and 1 are read as Station and Elevation.
                If sValue(intCol) <> "" Then bIsLine = True
            Next
            If bIsLine = True Then
                ' The row numbers start with 1, whereas the grid rows start at 0.
                AddDataPoint(sValue(0), sValue(1), intRow + 1)
            End If
        Next

        'Set the flow skew.
        msSkewAngleDegrees = sFlowSkew

    End Sub

    Public Sub CheckData(ByRef bIsError As Boolean, ByRef sErrMsg As String)
        Dim i As Integer

        ' This routine checks to be sure there are no missing data values
        ' and that the data values are numeric

        bIsError = True

        ' Make sure that there is at least 1 data point
        If mlNumXSecDataPoints < 1 Then
            sErrMsg = "There are no data points in the cross-section."
            Exit Sub
        End If

        ' Loop from point 1 to total number of data points.  Make sure for each
        ' that there is a value for Station and Elevation.  Yes, the weir touches
        ' the same ground elevation on both sides.
        For i = 1 To mlNumXSecDataPoints
            If mRawData(i).sStation = "" Then
                sErrMsg = "You are missing a value for the ""Station"" for Point " & mRawData(i).lRowNum
                Exit Sub
            End If
            If mRawData(i).sElevation = "" Then
                sErrMsg = "You are missing a value for the ""Elevation"" for Point " & mRawData(i).lRowNum
                Exit Sub
            End If
        Next i

        ' Loop through data points and make sure the values in mRawData can be evaluated
        ' as numbers (i.e. make sure they arent words, etc)
        For i = 1 To mlNumXSecDataPoints
            If Not IsNumeric(mRawData(i).sStation) Then
                sErrMsg = "The value entered for ""Station"" for Point " & mRawData(i).lRowNum & " can not be evaluated as a number. Please re-enter."
                Exit Sub
            Else
                ' dStation and dElevation are filled only here. ProcessRawData and the discharge
                ' routines depend on CheckData having passed.
                mRawData(i).dStation = CDbl(mRawData(i).sStation)
            End If
            If Not IsNumeric(mRawData(i).sElevation) Then
                sErrMsg = "The value entered for ""Elevation"" for Point " & mRawData(i).lRowNum & " can not be evaluated as a number. Please re-enter."
                Exit Sub
            Else
                mRawData(i).dElevation = CDbl(mRawData(i).sElevation)
            End If
        Next i

        ' Make sure that all the station values are increasing downstream.
        ' By "downstream" we mean from the upstream portion of the bridge through
        ' the downstream portion of the bridge.
        For i = 2 To mlNumXSecDataPoints
            If mRawData(i).dStation < mRawData(i - 1).dStation Then
                sErrMsg = """Station"" values can not decrease (although they can be equal). Check the ""Station"" values for Point " & mRawData(i - 1).lRowNum & " and Point " & mRawData(i).lRowNum & "."
                Exit Sub
            End If
        Next i

        'Make sure the flow skew angle is present and can be evaluated as a number.
        mdSkewAngleDegrees = 0.0#
        mdSkewAngleRad = 0.0#
        If msSkewAngleDegrees = "" Then
            msSkewAngleDegrees = "0"
            ' A blank skew is taken as zero and written back to the form's text box.
            frmOverFlowProfile.txtFlowSkew.Text = "0"
        End If
        If Not IsNumeric(msSkewAngleDegrees) Then
            sErrMsg = """FLOW SKEW"" value can not be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdSkewAngleDegrees = CDbl(msSkewAngleDegrees)
        If mdSkewAngleDegrees <= -90.0# Or mdSkewAngleDegrees >= 90.0# Then
            sErrMsg = """FLOW SKEW"" value must be greater than -90 degrees and less than 90 degrees."
            Exit Sub
        End If
        mdSkewAngleRad = mdSkewAngleDegrees * 3.14159265358979 / 180.0#
        ' The range check keeps the angle inside (-90, 90), so the cosine is positive. Example: 30
        ' degrees gives 0.866. This factor is applied only to the weir discharges, and it stays
        ' zero until CheckData first gets this far.
        mdSkewAdjustment = Math.Cos(mdSkewAngleRad)

        'If we've made it this far, then there are no errors: the TW data is good.
        bIsError = False

    End Sub


    Public Sub ProcessRawData()

        Dim dMaxRealElevation As Double
        Dim i As Integer

        ' This routine corrects and fills out the data set.

        ' Processing Step (1) ---------------------------------------------------------------------
        '
        '   Find the largest elevation in the data points (before we add extra data points).
        '
        FindMaxRealDataElevation(dMaxRealElevation)

        ' Processing Step (2) ---------------------------------------------------------------------
        '
        '   Add extra data points so the top of the embankment continues to the
        '   furthest upstream potential depth found in the analysis.  To do this assume
        '   that the cross section runs vertically up and down at the last station value.
        '
        '   For the first data point, assume the cross section runs vertically up and down at the
        '   first station value.
        mlNumDataPoints = mlNumXSecDataPoints + 1
        ' ReDim Preserve keeps points 1 to N. Calling this routine again rewrites the same two
        ' wall slots.
        ReDim Preserve mRawData(mlNumDataPoints)
        mRawData(mlNumDataPoints).dStation = mRawData(mlNumDataPoints - 1).dStation
        mRawData(mlNumDataPoints).dElevation = dMaxRealElevation + 1000.0#
        mRawData(0).dStation = mRawData(1).dStation
        mRawData(0).dElevation = dMaxRealElevation + 1000.0#

        ' Processing Step (3) ---------------------------------------------------------------------
        '
        '   Name the featureline segments and find the maximum and minimum
        '   end points for each segment.  Some featurelines will have the minimum
        '   point at the beginning of the feature (that is, at N).  Others will
        '   have the maximum point at the beginning of the feature line.  However,
        '   the lowest elevation within a feature line will always be the minimum
        '   and the highest will always be the maximum.
        mlNumSections = mlNumXSecDataPoints
        ReDim mSecInfo(mlNumSections)
        For i = 0 To mlNumSections
            If mRawData(i).dElevation > mRawData(i + 1).dElevation Then
                mSecInfo(i).lMaxPoint = i
                mSecInfo(i).lMinPoint = i + 1
            Else
                mSecInfo(i).lMaxPoint = i + 1
                mSecInfo(i).lMinPoint = i
            End If
        Next i

        ' Processing Step (4) ---------------------------------------------
        '
        '   Set the main cross-section data values and find the X and Y values
        '   The cross-section main data includes everything between the upstream end of the
        '   bridge and the downstream end of the bridge.
        mdXmin = mRawData(1).dStation
        mdXmax = mRawData(1).dStation
        mdYmin = mRawData(1).dElevation
        mdYmax = mRawData(1).dElevation
        For i = 2 To mlNumSections
            If mRawData(i).dStation < mdXmin Then mdXmin = mRawData(i).dStation    ' Data points stored in the RawData(i) array
            If mRawData(i).dStation > mdXmax Then mdXmax = mRawData(i).dStation
            If mRawData(i).dElevation < mdYmin Then mdYmin = mRawData(i).dElevation
            If mRawData(i).dElevation > mdYmax Then mdYmax = mRawData(i).dElevation
        Next i

        mdMinElev = mdYmin      ' Save the minimum elevation

    End Sub

    Public Sub FindMaxRealDataElevation(ByRef dMaxRealElevation As Double)

        Dim i As Integer

        ' At least one point is required. The wall slots 0 and N + 1 lie outside this loop.
        dMaxRealElevation = mRawData(1).dElevation
        For i = 2 To mlNumXSecDataPoints
            If mRawData(i).dElevation > dMaxRealElevation Then dMaxRealElevation = mRawData(i).dElevation
        Next i

    End Sub

    Public Sub FindQGivenWS(ByRef dWSElev As Double, ByRef dQVal As Double)
        ' Find total discharge for a given water surface elevation

        Dim i As Integer
        Dim dXup As Double
        Dim dYup As Double
        Dim dXdown As Double
        Dim dYdown As Double
        Dim dQSec As Double
        Dim dXint As Double
        Dim dYint As Double

        dQVal = 0.0#
        ' A section counts only when the water is strictly above its low end. If the water is at
        ' or below the high end, the wet part runs from the crossing to the low end. If it is
        ' above the high end, the whole section is wet. Because of the strict test, a section with
        ' equal end elevations never reaches FindIntersect.
        For i = 0 To mlNumSections
            If dWSElev > mRawData(mSecInfo(i).lMinPoint).dElevation Then
                If dWSElev <= mRawData(mSecInfo(i).lMaxPoint).dElevation Then      ' Part or all of this section is in the water
                    FindIntersect(dWSElev, i, dXint, dYint)
                    If mRawData(i + 1).dElevation < mRawData(i).dElevation Then
                        dXup = dXint : dYup = dYint
                        dXdown = mRawData(i + 1).dStation : dYdown = mRawData(i + 1).dElevation
                    Else
                        dXup = mRawData(i).dStation : dYup = mRawData(i).dElevation
                        dXdown = dXint : dYdown = dYint
                    End If
                Else    ' Whole section is underwater; no need to find Xi and Yi
                    dXup = mRawData(i).dStation : dYup = mRawData(i).dElevation
                    dXdown = mRawData(i + 1).dStation : dYdown = mRawData(i + 1).dElevation
                End If

                dQSec = GetSectionQ(dWSElev, dXup, dYup, dXdown, dYdown)
                dQVal = dQVal + dQSec
            End If
        Next i

    End Sub

    Public Sub FindIntersect(ByVal dWSElev As Double, ByVal lSecNum As Integer, _
        ByRef dXi As Double, ByRef dYi As Double)
        ' This routine finds the intersection of a line with the water surface elevation

        Dim dAlpha As Double
        Dim dXLen As Double
        Dim dYLen As Double

        ' When the water touches the max point within 0.00001, the stored point itself is
        ' returned. Two sections meeting at a peak then share exactly the same coordinates.
        If Math.Abs(dWSElev - mRawData(mSecInfo(lSecNum).lMaxPoint).dElevation) < 0.00001 Then
            ' Set lMaxPoint to Xi and Yi
            dXi = mRawData(mSecInfo(lSecNum).lMaxPoint).dStation
            dYi = mRawData(mSecInfo(lSecNum).lMaxPoint).dElevation
            Exit Sub
        End If

        dXLen = mRawData(lSecNum + 1).dStation - mRawData(lSecNum).dStation
        dYLen = mRawData(lSecNum + 1).dElevation - mRawData(lSecNum).dElevation
        ' Callers reach this point only when WS is strictly above the low end and at or below the
        ' high end, so dYLen is never zero. Example: (0,10) to (10,20) at WS 15 gives alpha 0.5
        ' and the point (5,15).
        dAlpha = (dWSElev - mRawData(lSecNum).dElevation) / dYLen
        If (dAlpha < 0.0# Or dAlpha > 1.0#) Then
            MsgBox("OverTopping, Warning: Alpha = " & dAlpha & ", out of range for segment " & lSecNum & ".")
        End If
        ' After the warning, alpha is clamped so the returned point never leaves the segment.
        If dAlpha < 0.0# Then dAlpha = 0.0#
        If dAlpha > 1.0# Then dAlpha = 1.0#

        dXi = mRawData(lSecNum).dStation + dAlpha * dXLen
        dYi = mRawData(lSecNum).dElevation + dAlpha * dYLen

    End Sub

    Public Function GetSectionQ( _
        ByRef dWSElev As Double, _
        ByRef x1 As Double, _
        ByRef y1 As Double, _
        ByRef x2 As Double, _
        ByRef y2 As Double) As Double
        ' This routine calculates the flow for this section given the water surface
        ' elevation and the station and elevation values defining the section.

        Dim dMidElev As Double
        Dim dQOver As Double
        Dim dY2 As Double
        Dim dY1 As Double
        Dim dS As Double
        Dim dB As Double

        GetSectionQ = 0.0#

        ' If "diff in elevation" then dS, the slope, is 0. If "reverse slope" then
        '   dS is negative.  Neither of these are allowed in Bridge Scour.
        ' If "diff in stationing" is small, then dS is a huge number and a mess.
        If x2 <= x1 + 0.00001 Then Exit Function

        ' A near-flat segment is treated as a rectangle whose depth is WS minus the mean
        ' elevation, because the sloped formula divides by S. The slope test that follows also
        ' catches long segments whose rise exceeds 0.0001 but whose slope does not.
        If Math.Abs(y2 - y1) < 0.0001 Then
            dMidElev = (y2 + y1) / 2.0#
            dY1 = dWSElev - dMidElev
            If dY1 > 0.0# Then
                dQOver = dY1 ^ 1.5 * (x2 - x1)
                GetSectionQ = dQOver
            End If
            Exit Function
        End If
        dS = (y2 - y1) / (x2 - x1)
        If Math.Abs(dS) < 0.0001 Then
            dMidElev = (y2 + y1) / 2.0#
            dY1 = dWSElev - dMidElev
            If dY1 > 0.0# Then
                dQOver = dY1 ^ 1.5 * (x2 - x1)
                GetSectionQ = dQOver
            End If
            Exit Function
        End If
        dY2 = (dWSElev - y2)
        dY1 = (dWSElev - y1)
        ' Depths are clamped because an end point from FindIntersect can sit a rounding error
        ' above the water. A negative base raised to the 2.5 power gives NaN.
        If dY2 < 0.0# Then dY2 = 0.0#
        If dY1 < 0.0# Then dY1 = 0.0#
        ' The sloped branch integrates (WS - ground)^1.5 exactly along a straight segment. That
        ' integral is -(WS - y)^2.5 / (2.5 S), hence -0.4 / S. Example: (0,0) to (10,1) with WS 1
        ' gives S = 0.1, dY2 = 0 and dY1 = 1, so Q = -4 * (0 - 1) = 4. On a falling segment S is
        ' negative and dY2 exceeds dY1, so the result is still positive.
        dB = -0.4 / dS
        dQOver = dB * (dY2 ^ 2.5 - dY1 ^ 2.5)
        GetSectionQ = dQOver

    End Function

    Public Function NumDataPoints() As Integer
        ' This is 0 before ProcessRawData and N + 1 afterwards. N + 1 is the highest valid index
        ' for GetPointX and GetPointY, counting both walls.
        NumDataPoints = mlNumDataPoints
    End Function

    Public Function Xmin() As Double
        Xmin = mdXmin
    End Function

    Public Function Xmax() As Double
        Xmax = mdXmax
    End Function

    Public Function Ymin() As Double
        Ymin = mdYmin
    End Function

    Public Function Ymax() As Double
        Ymax = mdYmax
    End Function

    Public Function GetPointX(ByVal Lp As Integer) As Double
        GetPointX = mRawData(Lp).dStation
    End Function

    Public Function GetPointY(ByVal Lp As Integer) As Double
        GetPointY = mRawData(Lp).dElevation
    End Function

    Public Sub GetWSPlotLines(ByRef WSLine As cWSLine)
        ' Gets xy coordinates for plotting

        Dim dWSElev As Double
        Dim dXi As Double
        Dim dYi As Double
        Dim dXupa As Double
        Dim dYupa As Double
        Dim dXdowna As Double
        Dim dYdowna As Double
        Dim i As Integer

        WSLine.ClearData()
        dWSElev = WSLine.WSElev

        ' Walking left to right, a falling crossing sets the start of a water line, and the next
        ' rising crossing closes it and adds the line. The wall at slot 0 makes the first crossing
        ' a falling one, so dXupa is set before it is used. Fully submerged sections add nothing,
        ' so water above the wall tops produces no lines.
        For i = 0 To mlNumSections
            If dWSElev > mRawData(mSecInfo(i).lMinPoint).dElevation Then
                If dWSElev <= mRawData(mSecInfo(i).lMaxPoint).dElevation Then
                    FindIntersect(dWSElev, i, dXi, dYi)
                    If mRawData(i + 1).dElevation < mRawData(i).dElevation Then
                        dXupa = dXi : dYupa = dYi
                    Else
                        dXdowna = dXi : dYdowna = dYi
                        WSLine.AddLine(dXupa, dYupa, dXdowna, dYdowna)
                    End If
                End If
            End If
        Next i

    End Sub

    Public Sub FindQWeirGivenWS(ByRef dHElev As Double, ByRef dWSElev As Double, ByRef dQVal As Double)
        ' Find total discharge for a given water surface elevation

        Dim i As Integer
        Dim dXup As Double
        Dim dYup As Double
        Dim dXdown As Double
        Dim dYdown As Double
        Dim dQSec As Double
        Dim dXint As Double
        Dim dYint As Double

        dQVal = 0.0#
        For i = 0 To mlNumSections
            ' The wet extent comes from dHElev, not dWSElev; dWSElev only enters the GetCsCf
            ' factor. The section rules are the same as in FindQGivenWS.
            If dHElev > mRawData(mSecInfo(i).lMinPoint).dElevation Then
                If dHElev <= mRawData(mSecInfo(i).lMaxPoint).dElevation Then      ' Part or all of this section is in the water
                    FindIntersect(dHElev, i, dXint, dYint)
                    If mRawData(i + 1).dElevation < mRawData(i).dElevation Then
                        dXup = dXint : dYup = dYint
                        dXdown = mRawData(i + 1).dStation : dYdown = mRawData(i + 1).dElevation
                    Else
                        dXup = mRawData(i).dStation : dYup = mRawData(i).dElevation
                        dXdown = dXint : dYdown = dYint
                    End If
                Else    ' Whole section is underwater; no need to find Xi and Yi
                    dXup = mRawData(i).dStation : dYup = mRawData(i).dElevation
                    dXdown = mRawData(i + 1).dStation : dYdown = mRawData(i + 1).dElevation
                End If

                dQSec = GetSectionQNumIntegrate(dHElev, dWSElev, dXup, dYup, dXdown, dYdown)
                dQVal = dQVal + dQSec
            End If
        Next i

    End Sub

    Public Function GetSectionQNumIntegrate(ByRef dHElev As Double, ByRef dWSElev As Double, _
                                        ByRef x1 As Double, ByRef y1 As Double, _
                                        ByRef x2 As Double, ByRef y2 As Double) As Double


        ' This routine calculates the flow for this section given the water surface
        ' elevation and the station and elevation values defining the section.
        Dim dMidElev As Double
        Dim dYHead1 As Double
        Dim dYtot1 As Double
        Dim dS As Double
        Dim dB As Double
        Dim dQSec As Double
        Dim NumSegs As Integer
        Dim SegNum As Integer
        Dim xL As Double
        Dim dSegLen As Double
        Dim xR As Double
        Dim yLine1 As Double
        Dim yHead1 As Double
        Dim dCsCf As Double

        GetSectionQNumIntegrate = 0.0#

        ' If "diff in stationing" is small, then the result is not valid.
        If x2 <= x1 + 0.00001 Then Exit Function

        ' If "reverse slope" then ds, the slope, is negative.
        '   Not allowed in Bridge Scour.
        ' If dS slope is zero, it is handled as a special case.
        If Math.Abs(y2 - y1) < 0.0001 Then
            dMidElev = (y2 + y1) / 2.0#
            dYHead1 = dHElev - dMidElev
            If dYHead1 > 0.0# Then
                ' dS is zero; linear interpolation; use midpt.
                dYtot1 = dWSElev - dMidElev
                yHead1 = dHElev - dMidElev
                dCsCf = GetCsCf(dYtot1, yHead1)
                dQSec = dYHead1 ^ 1.5 * dCsCf * (x2 - x1) * mdSkewAdjustment
                GetSectionQNumIntegrate = dQSec
            End If
            Exit Function
        End If

        'Otherwise, the slope is not too large, not too small, not negative.
        dS = (y2 - y1) / (x2 - x1)

        ' If slope is zero, then (dYHead1 + dYHead2) / 2 = dMidElev, dAlpha = 0, and the
        '   equation simplifies to Weir Flow = dB * dYHead1 ^ 2.5
        'If ds slope is very tiny, revert to old approximation, Q = 2.09 Lavg (y1^1.5 + y2^1.5) / 2
        '   Yes, feel free to quibble about a value for ds slope below which the approx Q equation is valid.
        '   (this check may be redundant, since it was done in an earlier step for a different purpose)
        If Math.Abs(dS) < 0.0001 Then
            dMidElev = (y2 + y1) / 2.0#
            dYHead1 = dHElev - dMidElev
            If dYHead1 > 0.0# Then
                ' ds slope is zero; linear interpolation; use midpt.
                dYtot1 = dWSElev - dMidElev
                yHead1 = dHElev - dMidElev
                dCsCf = GetCsCf(dYtot1, yHead1)
                dQSec = dYHead1 ^ 1.5 * dCsCf * (x2 - x1) * mdSkewAdjustment
                GetSectionQNumIntegrate = dQSec
            End If
            Exit Function
        End If

        ' Cool. Go through the math for the segment, using the fact that the slope is not extremely small, negative,
        '   zero, or extremely large.
        'In order for weir flow to occur, the ground elevation must be lower than the hingeline, somewhere, for the entire segment.
        ' This is the correct test, not Ydown > 0 and Yup > 0.
        ' Note that ydown and yup are absolute ground elevation values here, not depth of flow.
        dB = y1 - dS * x1

        ' Try to speed this up.  Go into equal sized segments along the line segment.
        NumSegs = CLng(x2 - x1)
        If NumSegs < 1 Then NumSegs = 1
        dSegLen = (x2 - x1) / NumSegs
        dQSec = 0.0#

        xL = x1
        For SegNum = 1 To NumSegs
            xR = xL
            xL = xL + dSegLen
            ' This is the midpoint rule. xR holds the slice's left end and xL its right end, and
            ' dMidElev holds a station, not an elevation. Only slices whose midpoint ground is
            ' below dHElev contribute.
            dMidElev = (xR + xL) / 2.0#
            yLine1 = dB + dS * dMidElev
            dYHead1 = dHElev - yLine1
            If dYHead1 > 0.0# Then
                ' dS not zero, not small, not big; normal solution.
                dYtot1 = dWSElev - yLine1
                yHead1 = dHElev - yLine1
                dCsCf = GetCsCf(dYtot1, yHead1)
                dQSec = dQSec + dYHead1 ^ 1.5 * dCsCf * dSegLen * mdSkewAdjustment
            End If
        Next SegNum

        GetSectionQNumIntegrate = dQSec
    End Function

    Public Sub GetTotalAreaGivenWS(ByRef dWSElev As Double, ByRef dTA As Double)
        ' Find total flow area for a given water surface elevation

        Dim i As Integer
        Dim dXup As Double
        Dim dYup As Double
        Dim dXdown As Double
        Dim dYdown As Double
        Dim dAreaSec As Double
        Dim dXint As Double
        Dim dYint As Double

        dTA = 0.0#
        For i = 0 To mlNumSections
            dAreaSec = 0.0#
            If dWSElev > mRawData(mSecInfo(i).lMinPoint).dElevation Then
                If dWSElev <= mRawData(mSecInfo(i).lMaxPoint).dElevation Then      ' Part or all of this section is in the water
                    FindIntersect(dWSElev, i, dXint, dYint)
                    If mRawData(i + 1).dElevation < mRawData(i).dElevation Then
                        dXup = dXint : dYup = dYint
                        dXdown = mRawData(i + 1).dStation : dYdown = mRawData(i + 1).dElevation
                        ' A partly wet section is a triangle: the depth at the low end times the
                        ' wet width, halved. Example: low end (10,5), crossing (6,8) and WS 8 give
                        ' 3 * 4 / 2 = 6.
                        dAreaSec = (dWSElev - dYdown) * (dXdown - dXup) / 2.0#
                    Else
                        dXup = mRawData(i).dStation : dYup = mRawData(i).dElevation
                        dXdown = dXint : dYdown = dYint
                        dAreaSec = (dWSElev - dYup) * (dXdown - dXup) / 2.0#
                    End If
                Else    ' Whole section is underwater; no need to find Xi and Yi
                    dXup = mRawData(i).dStation : dYup = mRawData(i).dElevation
                    dXdown = mRawData(i + 1).dStation : dYdown = mRawData(i + 1).dElevation
                    ' A fully wet section is a trapezoid: the mean of the two end depths times the
                    ' width. The walls have zero width and add nothing.
                    dAreaSec = ((dWSElev - dYup) + (dWSElev - dYdown)) / 2.0# * (dXdown - dXup)
                End If

                dTA = dTA + dAreaSec
            End If
        Next i

    End Sub

    Private Structure mXDataType
        Dim dStation As Double
        Dim sStation As String
        Dim dElevation As Double
        Dim sElevation As String
        Dim lRowNum As Integer
    End Structure

    Private Structure mSecInfoType
        Dim lMinPoint As Integer
        Dim lMaxPoint As Integer
    End Structure

    Public Property SkewAngleDegrees() As String
        Get
            SkewAngleDegrees = msSkewAngleDegrees
        End Get
        Set(ByVal Value As String)
            msSkewAngleDegrees = Value
        End Set
    End Property

    Public Function ThereIsData() As Boolean
        ThereIsData = True
        If mlNumXSecDataPoints < 1 Then ThereIsData = False
    End Function

End Class
