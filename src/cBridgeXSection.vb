' Validates typed-in bridge and valley alignment values and a bridge cross-section, then answers
' hydraulic geometry questions about that section. cBridgeRiverValley keeps each input as text,
' and DataCheck parses the text into the skew in radians, the datum shift and the elevation offset
' that AdjustedX and the value getters return. cBridgeXSection loads station and elevation strings
' through GetDataFromGrid or AddDataPoint, and CheckData parses and validates them. ProcessRawData
' then adds very high end points and records the high and low end of each section. The calls must
' run in that order: load, a successful CheckData, ProcessRawData, and only then
' FindWettedAreaGivenWS, FindIntersect, FindBLeftRight, GetWSPlotLines or ElevFromStation, which
' all walk sections 0 to mlNumSections.
Option Strict On
Option Explicit On 

''' <summary>
''' Each input is held twice: the ms string as entered and the md double parsed from it. The numeric
''' values are only dependable after DataCheck returns with bIsError False.
''' </summary>
Public Class cBridgeRiverValley
    Private msBridgeSkewDegree As String
    Private mdBridgeSkewDegree As Double
    Private mdBridgeSkewRad As Double
    Private msAlignBridgeStation As String
    Private mdAlignBridgeStation As Double
    Private msAlignValleyStation As String
    Private mdAlignValleyStation As Double
    Private msValleyDatum As String
    Private mdValleyDatum As Double
    Private msBridgeDatum As String
    Private mdBridgeDatum As Double
    ''' <summary>
    ''' True only when both datum elevations were entered and parsed. In that case mdDatumAdjust is
    ''' the bridge datum minus the valley datum; otherwise it is 0.
    ''' </summary>
    Private mbIsDatumAdjust As Boolean
    Private mdDatumAdjust As Double
    Private msValleyToBridgeSlope As String
    Private mdValleyToBridgeSlope As Double
    Private msValleyToBridgeDistance As String
    Private mdValleyToBridgeDistance As Double
    Private msElevOffSet As String       'dDistance * dSlope
    Private mdElevOffSet As Double

    ''' <summary>
    ''' These two section objects are only stored and handed back here; no computation in this class
    ''' reads them.
    ''' </summary>
    Private mVXSec As cXSectionData
    Private mBXSec As cBridgeXSection

    Public Property VXSection() As cXSectionData
        Get
            VXSection = mVXSec
        End Get
        Set(ByVal value As cXSectionData)
            mVXSec = value
        End Set
    End Property
    Public Property BXSection() As cBridgeXSection
        Get
            BXSection = mBXSec
        End Get
        Set(ByVal value As cBridgeXSection)
            mBXSec = value
        End Set
    End Property

    Public Property BridgeRiverSkew() As String
        Get
            BridgeRiverSkew = msBridgeSkewDegree
        End Get
        Set(ByVal value As String)
            msBridgeSkewDegree = value
        End Set
    End Property
    Public Property AlignBridgeStation() As String
        Get
            AlignBridgeStation = msAlignBridgeStation
        End Get
        Set(ByVal value As String)
            msAlignBridgeStation = value
        End Set
    End Property
    Public Property AlignValleyStation() As String
        Get
            AlignValleyStation = msAlignValleyStation
        End Get
        Set(ByVal value As String)
            msAlignValleyStation = value
        End Set
    End Property

    ''' <summary>
    ''' Whatever is set here is replaced by the offset DataCheck computes once it reaches the
    ''' distance step.
    ''' </summary>
    Public Property ElevOffSet() As String
        Get
            ElevOffSet = msElevOffSet
        End Get
        Set(ByVal value As String)
            msElevOffSet = value
        End Set
    End Property

    ''' <summary>
    ''' bIsError is set True first and stays True on every early exit, and sErrMsg is written only
    ''' on failure, so callers must test bIsError. Checks run in a fixed order: skew, bridge
    ''' station, valley station, optional datums, slope, distance. Fields parsed before a failing
    ''' check keep their new values.
    ''' </summary>
    Public Sub DataCheck(ByRef bIsError As Boolean, ByRef sErrMsg As String)
        'check bridge skew angle
        bIsError = True
        If msBridgeSkewDegree = "" Then
            sErrMsg = "Please enter a value for the Bridge Skew Angle."
            Exit Sub
        End If
        If IsNumeric(msBridgeSkewDegree) = False Then
            sErrMsg = "The Bridge Skew angle cannot be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdBridgeSkewDegree = CDbl(msBridgeSkewDegree)
        ' The range is open, so 90 and -90 are rejected while 89.9 is accepted.
        If (mdBridgeSkewDegree <= -90 Or mdBridgeSkewDegree >= 90) Then
            sErrMsg = "The Bridge Skew Angle must be between -90 and 90 degrees."
            Exit Sub
        End If
        ' Degrees to radians; for example 30 degrees gives about 0.5236 and -45 gives about
        ' -0.7854.
        mdBridgeSkewRad = mdBridgeSkewDegree * 3.14159265358979 / 180
        'check bridge channel station
        If msAlignBridgeStation = "" Then
            sErrMsg = "Please enter a value for the Bridge Channel Station."
            Exit Sub
        End If
        If IsNumeric(msAlignBridgeStation) = False Then
            sErrMsg = "The Bridge Channel Station cannot be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdAlignBridgeStation = CDbl(msAlignBridgeStation)
        'check valley channel station
        If msAlignValleyStation = "" Then
            sErrMsg = "Please enter a value for the Valley Channel Station."
            Exit Sub
        End If
        If IsNumeric(msAlignValleyStation) = False Then
            sErrMsg = "The Valley Channel Station cannot be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdAlignValleyStation = CDbl(msAlignValleyStation)

        'check valley and bridge elevation for datum
        mbIsDatumAdjust = False
        mdDatumAdjust = 0.0#
        ' The datum pair is optional. If both are blank the whole block is skipped; if only one is
        ' entered, the other is demanded. Non-numeric text is reported before a missing partner.
        ' For example, bridge 102.5 and valley 100 give an adjustment of 2.5.
        If msValleyDatum <> "" Or msBridgeDatum <> "" Then
            'something was entered for the datum elevations
            If msBridgeDatum <> "" Then         'something entered for the Bridge Elev.
                If IsNumeric(msBridgeDatum) = False Then
                    sErrMsg = "The Bridge ELEVATION for DATUM can not be evaluated as a number. Please re-enter."
                    Exit Sub
                End If
            End If
            If msValleyDatum <> "" Then         'something entered for the Valley Elev.
                If IsNumeric(msValleyDatum) = False Then
                    sErrMsg = "The Valley ELEVATION for DATUM can not be evaluated as a number. Please re-enter."
                    Exit Sub
                End If
            End If
            If msBridgeDatum = "" Then
                sErrMsg = "You need to enter a Bridge ELEVATION for DATUM."
                Exit Sub
            End If
            If msValleyDatum = "" Then
                sErrMsg = "You need to enter a Valley ELEVATION for DATUM."
                Exit Sub
            End If
            mdValleyDatum = CDbl(msValleyDatum)
            mdBridgeDatum = CDbl(msBridgeDatum)
            mbIsDatumAdjust = True
            mdDatumAdjust = mdBridgeDatum - mdValleyDatum
        End If

        'check slope between bridge and valley
        If msValleyToBridgeSlope = "" Then
            sErrMsg = "You must enter a value for the ""Channel Slope from Valley Section to the Bridge""."
            Exit Sub
        End If
        If IsNumeric(msValleyToBridgeSlope) = False Then
            sErrMsg = "The ""Channel Slope from Valley Section to the Bridge"" cannot be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdValleyToBridgeSlope = CDbl(msValleyToBridgeSlope)

        'check distance between bridge and valley
        If msValleyToBridgeDistance = "" Then
            sErrMsg = "You must enter a value for the ""Distance from Valley Section to the Bridge""."
            Exit Sub
        End If
        If IsNumeric(msValleyToBridgeDistance) = False Then
            sErrMsg = "The ""Distance from Valley Section to the Bridge"" cannot be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdValleyToBridgeDistance = CDbl(msValleyToBridgeDistance)

        ' Rise in channel bed from valley to bridge; for example a slope of 0.002 over a distance
        ' of 500 gives an offset of 1.0.
        mdElevOffSet = mdValleyToBridgeSlope * mdValleyToBridgeDistance
        msElevOffSet = CStr(mdElevOffSet)

        bIsError = False
    End Sub

    ''' <summary>
    ''' Shifts a deck station so it is relative to the bridge alignment station, shortens it by the
    ''' cosine of the skew, then adds the valley station. For example, 150 with bridge station 100,
    ''' skew 60 degrees (cosine 0.5) and valley station 40 gives 25 + 40 = 65. Only the size of the
    ''' skew matters, not its sign, and the result uses whatever DataCheck last parsed.
    ''' </summary>
    Public Function AdjustedX(ByVal dCurX As Double) As Double
        'Revise all X coordinates of raw Deck Topography points
        ' to distance measured from the VALLEY cross section.
        AdjustedX = (dCurX - mdAlignBridgeStation) * Math.Cos(Math.Abs(mdBridgeSkewRad)) + mdAlignValleyStation

    End Function
    ''' <summary>
    ''' This getter and the next two return the values from the last DataCheck; each is 0 until
    ''' DataCheck has parsed that field.
    ''' </summary>
    Public Function ElevOffSetValue() As Double
        ElevOffSetValue = mdElevOffSet
    End Function

    Public Function BridgeSkewRadValue() As Double
        BridgeSkewRadValue = mdBridgeSkewRad
    End Function
    Public Function BridgeSkewDegreeValue() As Double
        BridgeSkewDegreeValue = mdBridgeSkewDegree
    End Function

    Public Property ValleyDatum() As String
        Get
            ValleyDatum = msValleyDatum
        End Get
        Set(ByVal value As String)
            msValleyDatum = value
        End Set
    End Property
    Public Property BridgeDatum() As String
        Get
            BridgeDatum = msBridgeDatum
        End Get
        Set(ByVal value As String)
            msBridgeDatum = value
        End Set
    End Property
    Public Property ValleyToBridgeSlope() As String
        Get
            ValleyToBridgeSlope = msValleyToBridgeSlope
        End Get
        Set(ByVal value As String)
            msValleyToBridgeSlope = value
        End Set
    End Property

    Public Property ValleyToBridgeDistance() As String
        Get
            ValleyToBridgeDistance = msValleyToBridgeDistance
        End Get
        Set(ByVal value As String)
            msValleyToBridgeDistance = value
        End Set
    End Property

    ''' <summary>
    ''' Stays 0 when no datum elevations were entered.
    ''' </summary>
    Public Function DatumAdjustment() As Double
        DatumAdjustment = mdDatumAdjust
    End Function

End Class
''' <summary>
''' mRawData holds the entered points at indexes 1 to mlNumXSecDataPoints. Index 0 and one extra
''' index at the end are filled by ProcessRawData with high end points.
''' </summary>
Public Class cBridgeXSection
    'class holds raw data, info computed from raw data, and
    'checks on cross-section shape
    'Events are reported with subs beginning with
    'Add... or Get...

    Private Structure mDeckType
        Dim dStation As Double
        Dim sStation As String
        Dim dElevation As Double
        Dim sElevation As String
        Dim bValidData As Boolean
    End Structure
    ''' <summary>
    ''' For a section, the indexes of its higher and lower end point in mRawData.
    ''' </summary>
    Private Structure mSecInfoType
        Dim lMinPoint As Integer
        Dim lMaxPoint As Integer
    End Structure

    Private Structure mXDataType
        Dim dStation As Double
        Dim sStation As String
        Dim dElevation As Double
        Dim sElevation As String
        ''' <summary>
        ''' Row number in the grid, counted from 1, so error messages point at the row the user
        ''' sees.
        ''' </summary>
        Dim lRowNum As Integer
    End Structure

    Private mlAbutmentTypeNum As Integer     'type of abutment
    Private msLowStructureElevation As String
    Private mdLowStructureElevation As Double
    'when read from grid, colums are: station, elevation
    Private mdMinElev As Double
    Private mdXmin As Double
    Private mdXmax As Double
    Private mdYmin As Double
    Private mdYmax As Double
    ''' <summary>
    ''' ProcessRawData sets this to the entered point count plus one, which is the index of the
    ''' trailing high point.
    ''' </summary>
    Private mlNumDataPoints As Integer  'computed value (does not include extrapolated extra high points)
    Private mlNumXSecDataPoints As Integer   'computed value 
    Private mRawData() As mXDataType    'unprocessed data plus extra points
    Private mSecInfo() As mSecInfoType
    ''' <summary>
    ''' Section 0 joins high point 0 to entered point 1, and the last section joins the last entered
    ''' point to the trailing high point.
    ''' </summary>
    Private mlNumSections As Integer    'Section i runs between point i and point i+1
    Private mDeckAbutData() As mDeckType
    Private mbValidDeckData As Boolean

    Public Sub New()
        ResetClass()
    End Sub


    ''' <summary>
    ''' Leaves room only for index 0 of the raw points and keeps the two deck entries. An abutment
    ''' type of 0 means none is selected.
    ''' </summary>
    Public Sub ResetClass()
        mlNumXSecDataPoints = 0
        mlNumDataPoints = 0
        ReDim mRawData(mlNumDataPoints)
        ReDim mDeckAbutData(1)
        mbValidDeckData = False

        mlAbutmentTypeNum = 0
        msLowStructureElevation = ""


    End Sub

    ''' <summary>
    ''' Discards previous points and reads columns 0 and 1 of each row as station and elevation, so
    ''' the table needs at least two columns. A row is skipped only when every cell trims to empty.
    ''' For example, data in rows 0 and 2 with row 1 blank gives points 1 and 2 with row numbers 1
    ''' and 3.
    ''' </summary>
    Public Sub GetDataFromGrid(ByRef grd As System.Data.DataTable, ByRef sDeckAbut() As String)
        Dim lrow, lcol, lRowNum, NumRows, numcol As Integer
        Dim bIsRowNum As Boolean
        mlNumXSecDataPoints = 0
        ReDim mRawData(mlNumXSecDataPoints)
        NumRows = grd.Rows.Count - 1
        numcol = grd.Columns.Count - 1
        Dim s(numcol) As String
        For lrow = 0 To NumRows
            bIsRowNum = False


            For lcol = 0 To numcol
                s(lcol) = grd.Rows(lrow)(lcol).ToString
                s(lcol) = s(lcol).Trim & ""
                If s(lcol) <> "" Then
                    bIsRowNum = True
                End If
            Next lcol
            If bIsRowNum = True Then
                lRowNum = lrow + 1
                Call AddDataPoint(s(0), s(1), lRowNum)
            End If
        Next lrow

        ' sDeckAbut is read in the order left station, left elevation, right station, right
        ' elevation. Validity is reset here and decided again in CheckData.
        mDeckAbutData(0).sStation = sDeckAbut(0)
        mDeckAbutData(0).sElevation = sDeckAbut(1)
        mDeckAbutData(0).bValidData = False
        mDeckAbutData(1).sStation = sDeckAbut(2)
        mDeckAbutData(1).sElevation = sDeckAbut(3)
        mDeckAbutData(1).bValidData = False
    End Sub

    ''' <summary>
    ''' The count is increased first, so points are stored from index 1 upward. ReDim Preserve grows
    ''' the array by one slot on each call.
    ''' </summary>
    Public Sub AddDataPoint(ByVal sStation As String, ByVal sElevation As String, ByVal lrow As Integer)
        mlNumXSecDataPoints = mlNumXSecDataPoints + 1
        ReDim Preserve mRawData(mlNumXSecDataPoints)
        mRawData(mlNumXSecDataPoints).sStation = sStation
        mRawData(mlNumXSecDataPoints).sElevation = sElevation
        mRawData(mlNumXSecDataPoints).lRowNum = lrow
        Exit Sub

    End Sub

    Public Property AbutmentType() As Integer
        Get
            AbutmentType = mlAbutmentTypeNum
        End Get
        Set(ByVal value As Integer)
            mlAbutmentTypeNum = value
        End Set
    End Property

    Public Property LowStructureElevation() As String
        Get
            LowStructureElevation = msLowStructureElevation
        End Get
        Set(ByVal value As String)
            msLowStructureElevation = value
        End Set
    End Property
    Public Function LowStructureElevationValue() As Double
        LowStructureElevationValue = mdLowStructureElevation
    End Function
    ''' <summary>
    ''' Checks that every point has both values, then that all values are numeric, then that
    ''' stations never decrease. Deck abutment values are optional, but text that is present must be
    ''' numeric. Abutment type and low structure elevation are required.
    ''' </summary>
    Public Sub CheckData(ByRef bIsError As Boolean, ByRef sErrMsg As String)
        bIsError = True
        Dim lp As Integer
        Dim bOneOK, bTwoOK As Boolean
        Dim sDeckAbut() As String

        'first check for strings that can not be read as numbers

        If mlNumXSecDataPoints < 1 Then
            sErrMsg = "There are no data points in the cross-section."
            Exit Sub
        End If
        ' All blank cells are checked before any numeric check, so a missing value is reported
        ' ahead of bad text in an earlier row.
        For lp = 1 To mlNumXSecDataPoints
            If mRawData(lp).sStation = "" Then
                sErrMsg = "You are missing a value for the ""Station"" for Point " & mRawData(lp).lRowNum
                Exit Sub
            End If
            If mRawData(lp).sElevation = "" Then
                sErrMsg = "You are missing a value for the ""Elevation"" for Point " & mRawData(lp).lRowNum
                Exit Sub
            End If
        Next lp
        For lp = 1 To mlNumXSecDataPoints
            If IsNumeric(mRawData(lp).sStation) = False Then
                sErrMsg = "The value entered for ""Station"" for Point " & mRawData(lp).lRowNum & " can not be evaluated as a number. Please re-enter."
                Exit Sub
            Else
                mRawData(lp).dStation = CDbl(mRawData(lp).sStation)
            End If
            If IsNumeric(mRawData(lp).sElevation) = False Then
                sErrMsg = "The value entered for ""Elevation"" for Point " & mRawData(lp).lRowNum & " can not be evaluated as a number. Please re-enter."
                Exit Sub
            Else
                mRawData(lp).dElevation = CDbl(mRawData(lp).sElevation)
            End If
        Next lp
        ' Equal stations are allowed, which gives vertical walls; for example stations 10, 10, 12
        ' pass, but 10 then 9 fails.
        For lp = 2 To mlNumXSecDataPoints
            If mRawData(lp).dStation < mRawData(lp - 1).dStation Then
                sErrMsg = """Station"" values can not decrease (although they can be equal). " & _
                "Check the ""Station"" values for Point " & mRawData(lp - 1).lRowNum & " and Point " & _
                mRawData(lp).lRowNum & "."
                Exit Sub
            End If
        Next lp
        ReDim sDeckAbut(1)
        sDeckAbut(0) = "LEFT"
        sDeckAbut(1) = "RIGHT"
        mbValidDeckData = False
        ' A side is valid only when both its station and its elevation parse. A blank entry is not
        ' an error, but it leaves that side invalid.
        For lp = 0 To 1
            mDeckAbutData(lp).bValidData = False
            bOneOK = False
            If mDeckAbutData(lp).sStation <> "" Then
                If IsNumeric(mDeckAbutData(lp).sStation) = False Then
                    sErrMsg = "The ""Station"" value for the " & sDeckAbut(lp) & _
                       " Abutment of the Bottom of the Bridge Deck can not be evaluated as a number. Please re-enter."
                    Exit Sub
                Else
                    mDeckAbutData(lp).dStation = CDbl(mDeckAbutData(lp).sStation)
                    bOneOK = True
                End If
            End If
            bTwoOK = False
            If mDeckAbutData(lp).sElevation <> "" Then
                If IsNumeric(mDeckAbutData(lp).sElevation) = False Then
                    sErrMsg = "The ""Elevation"" value for the " & sDeckAbut(lp) & _
                       " Abutment of the Bottom of the Bridge Deck can not be evaluated as a number. Please re-enter."
                    Exit Sub
                Else
                    mDeckAbutData(lp).dElevation = CDbl(mDeckAbutData(lp).sElevation)
                    bTwoOK = True
                End If
            End If
            If bOneOK = True And bTwoOK = True Then
                mDeckAbutData(lp).bValidData = True
            End If
        Next lp
        ' Deck data counts as valid only when both the left and the right sides are valid.
        If mDeckAbutData(0).bValidData = True And mDeckAbutData(1).bValidData = True Then
            mbValidDeckData = True
        End If

        If mlAbutmentTypeNum < 1 Then
            sErrMsg = "Please select a Bridge Abutment Type."
            Exit Sub
        End If
        If msLowStructureElevation = "" Then
            sErrMsg = "You need to enter a value for ""Low Structure Elevation""."
            Exit Sub
        End If
        If IsNumeric(msLowStructureElevation) = False Then
            sErrMsg = "The value entered for ""Low Structure Elevation"" can not be evaluated as a number. Please re-enter."
            Exit Sub
        Else
            mdLowStructureElevation = CDbl(msLowStructureElevation)
        End If

        bIsError = False
    End Sub

    ''' <summary>
    ''' The new trailing point sits at the last station and the overwritten point 0 sits at the
    ''' first station, both 1000 above the highest entered elevation. This closes the section with
    ''' vertical walls so water can never run off either end. For example, points (0,10), (5,2),
    ''' (10,8) gain (0,1010) and (10,1010), giving sections 0 to 3. Running it again rebuilds the
    ''' same layout because the size comes from mlNumXSecDataPoints.
    ''' </summary>
    Public Sub ProcessRawData()
        'this prepares data points for use in Low Flow computations
        'must be run after CheckData(...) is successful
        ' and before any data are added to the cross-section
        Dim dMaxRealElev As Double          'maximum elevation of actually entered points
        Call FindMaxRealDataElevation(dMaxRealElev)
        Dim lSec As Integer

        ' add an extra very high point after the last point
        ' and set the elevations of the first and last points high
        mlNumDataPoints = mlNumXSecDataPoints + 1
        ReDim Preserve mRawData(mlNumDataPoints)
        mRawData(mlNumDataPoints).dStation = mRawData(mlNumDataPoints - 1).dStation
        mRawData(mlNumDataPoints).dElevation = dMaxRealElev + 1000.0#
        mRawData(0).dStation = mRawData(1).dStation
        mRawData(0).dElevation = dMaxRealElev + 1000.0#

        'now compute cross-section info
        'for each section from 0 to mlNumSections
        ' find which end point is the high one and which the low one
        'find max and min X and Y values
        mlNumSections = mlNumXSecDataPoints
        ' Section lSec joins point lSec to point lSec+1. When the two elevations are equal, the
        ' later point is taken as the high end.
        ReDim mSecInfo(mlNumSections)
        For lSec = 0 To mlNumSections
            If mRawData(lSec).dElevation > mRawData(lSec + 1).dElevation Then
                mSecInfo(lSec).lMaxPoint = lSec
                mSecInfo(lSec).lMinPoint = lSec + 1
            Else
                mSecInfo(lSec).lMaxPoint = lSec + 1
                mSecInfo(lSec).lMinPoint = lSec
            End If
        Next lSec
        ' The extents cover only entered points 1 to mlNumSections, which equals the entered
        ' count, so the high end points are left out.
        mdXmin = mRawData(1).dStation
        mdXmax = mRawData(1).dStation
        mdYmin = mRawData(1).dElevation
        mdYmax = mRawData(1).dElevation
        For lSec = 2 To mlNumSections
            If mRawData(lSec).dStation < mdXmin Then
                mdXmin = mRawData(lSec).dStation
            End If
            If mRawData(lSec).dStation > mdXmax Then
                mdXmax = mRawData(lSec).dStation
            End If
            If mRawData(lSec).dElevation < mdYmin Then
                mdYmin = mRawData(lSec).dElevation
            End If
            If mRawData(lSec).dElevation > mdYmax Then
                mdYmax = mRawData(lSec).dElevation
            End If
        Next lSec
        mdMinElev = mdYmin


    End Sub

    ''' <summary>
    ''' Scans only the entered points, so CheckData must already have parsed their elevations.
    ''' </summary>
    Public Sub FindMaxRealDataElevation(ByRef dMaxRealElevation As Double)
        Dim lp As Integer
        dMaxRealElevation = mRawData(1).dElevation
        For lp = 2 To mlNumXSecDataPoints
            If mRawData(lp).dElevation > dMaxRealElevation Then
                dMaxRealElevation = mRawData(lp).dElevation
            End If
        Next lp
    End Sub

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

    ''' <summary>
    ''' After ProcessRawData this count includes the trailing high point, so GetPointX and GetPointY
    ''' indexes 0 to this value include both high end points.
    ''' </summary>
    Public Function NumDataPoints() As Integer
        ' returns number of data points
        NumDataPoints = mlNumDataPoints
    End Function

    Public Function GetPointX(ByVal lp As Integer) As Double
        ' returns X-value for point lp
        GetPointX = mRawData(lp).dStation
    End Function
    Public Function GetPointY(ByVal lp As Integer) As Double
        ' returns Y-value for data point lp
        GetPointY = mRawData(lp).dElevation
    End Function

    ''' <summary>
    ''' Each section is handled in one of three ways: dry if the water surface is at or below its
    ''' low end, cut at the water line if the surface falls below its high end, or taken whole
    ''' otherwise. Area adds a trapezoid of the depths at both ends of the wet part. Wetted
    ''' perimeter adds GetLength of that same part. For example, with section (0,2) to (4,6) and
    ''' water at 4, the wet part is (0,2) to (2,4), giving area 2 × (2 + 0) / 2 = 2.
    ''' </summary>
    Public Sub FindWettedAreaGivenWS(ByRef dWSElev As Double, ByRef dWetArea As Double, ByRef dWetP As Double)
        Dim lSec As Integer
        Dim dStartX, dStartY, dEndY, dEndX, dY1, dY2 As Double
        Dim dXi, dYi As Double
        dWetArea = 0.0#
        dWetP = 0.0#
        For lSec = 0 To mlNumSections
            If dWSElev <= mRawData(mSecInfo(lSec).lMinPoint).dElevation Then
                'DO NOTHING - this section is completely dry
            Else
                'this low section is completely or partially submerged
                If (dWSElev <= mRawData(mSecInfo(lSec).lMaxPoint).dElevation) Then
                    ' part of this section is submerged
                    Call FindIntersect(dWSElev, lSec, dXi, dYi)
                    ' A falling section has its high end at lSec, so the wet part runs from the
                    ' intersection to point lSec+1.
                    If mRawData(lSec + 1).dElevation < mRawData(lSec).dElevation Then
                        'm or ff section
                        dStartX = dXi    'X coordinate of start of submerged portion
                        dStartY = dYi   'Y coordinate of start of submerged portion
                        dEndX = mRawData(lSec + 1).dStation   'X coordinate of end of submerged portion
                        dEndY = mRawData(lSec + 1).dElevation  'Y coordinate of end of submerged portion
                    Else
                        'f section
                        dStartX = mRawData(lSec).dStation  'X coordinate of start of submerged portion
                        dStartY = mRawData(lSec).dElevation  'Y coordinate of start of submerged portion
                        dEndX = dXi  'X coordinate of end of submerged portion
                        dEndY = dYi  'Y coordinate of end of submerged portion
                    End If

                Else
                    ' extrapolations are NOT needed you can just add up  the sub areas of low section
                    'whole section is submerged
                    dStartX = mRawData(lSec).dStation  'X coordinate of start of submerged portion
                    dStartY = mRawData(lSec).dElevation  'Y coordinate of start of submerged portion
                    dEndX = mRawData(lSec + 1).dStation  'X coordinate of end of submerged portion
                    dEndY = mRawData(lSec + 1).dElevation  'Y coordinate of end of submerged portion
                End If          'complete submergence or extrapolation is not needed

                ' Depths at the start and end of the wet part; the depth at the intersection point
                ' is 0.
                dY1 = dWSElev - dStartY
                dY2 = dWSElev - dEndY
                dWetP = dWetP + GetLength(dStartX, dStartY, dEndX, dEndY)
                dWetArea = dWetArea + (dEndX - dStartX) * (dY1 + dY2) / 2
            End If                              'whole section completely dry or not
        Next lSec
    End Sub

    ''' <summary>
    ''' Callers use this only when the level is above the section's low end and at or below its high
    ''' end, so the two ends differ and dDeltaY is not zero. The intersection is found by linear
    ''' interpolation; for example (0,2) to (4,6) at level 5 gives alpha 0.75 and the point (3,5).
    ''' </summary>
    Public Sub FindIntersect(ByVal dWSElev As Double, ByVal lSecNum As Integer, ByRef dXi As Double, ByRef dYi As Double)
        Dim dAlpha As Double
        Dim dY1 As Double
        Dim dDeltaX, dDeltaY As Double
        ' A level within 0.00001 of the high end returns the high end point itself.
        If Math.Abs(dWSElev - mRawData(mSecInfo(lSecNum).lMaxPoint).dElevation) < 0.00001# Then
            dXi = mRawData(mSecInfo(lSecNum).lMaxPoint).dStation
            dYi = mRawData(mSecInfo(lSecNum).lMaxPoint).dElevation
            Exit Sub
        Else
            dDeltaX = mRawData(lSecNum + 1).dStation - mRawData(lSecNum).dStation
            dDeltaY = mRawData(lSecNum + 1).dElevation - mRawData(lSecNum).dElevation
            dY1 = dWSElev - mRawData(lSecNum).dElevation
            dAlpha = dY1 / dDeltaY
            ' An alpha outside 0 to 1 shows a message box and is then clamped, so the point stays
            ' on the section.
            If dAlpha < 0 Or dAlpha > 1 Then
                MsgBox("Bridge Cross-Section, Warning: Alpha = " & dAlpha & ", out of range for segment " & lSecNum & ".")
            End If
            If dAlpha < 0 Then dAlpha = 0.0#
            If dAlpha > 1 Then dAlpha = 1.0#
            dXi = mRawData(lSecNum).dStation + dAlpha * dDeltaX
            dYi = mRawData(lSecNum).dElevation + dAlpha * dDeltaY
        End If
    End Sub
    Public Function ValidDeckData() As Boolean
        ValidDeckData = mbValidDeckData
    End Function
    ''' <summary>
    ''' Returns left station, left elevation, right station, right elevation. Check ValidDeckData
    ''' first, because a side that did not parse keeps whatever double it held.
    ''' </summary>
    Public Sub LowerDeckData(ByRef dLowerDeckData() As Double)
        ReDim dLowerDeckData(3)
        dLowerDeckData(0) = mDeckAbutData(0).dStation
        dLowerDeckData(1) = mDeckAbutData(0).dElevation
        dLowerDeckData(2) = mDeckAbutData(1).dStation
        dLowerDeckData(3) = mDeckAbutData(1).dElevation
    End Sub

    ''' <summary>
    ''' Interpolates within the first section that has strictly increasing stations and contains
    ''' dStation. Vertical sections are skipped, which keeps the divisor from being zero. For
    ''' example, (5,2) to (10,8) at station 7.5 gives 5. If no such section is found, the result
    ''' stays at point 0's station minus 100.
    ''' </summary>
    Public Function ElevFromStation(ByVal dStation As Double) As Double
        Dim dAlpha As Double
        Dim lSec As Integer
        ElevFromStation = mRawData(0).dStation - 100.0#
        For lSec = 0 To mlNumSections
            If dStation >= mRawData(lSec).dStation AndAlso dStation <= mRawData(lSec + 1).dStation AndAlso mRawData(lSec + 1).dStation > mRawData(lSec).dStation Then
                dAlpha = (dStation - mRawData(lSec).dStation) / (mRawData(lSec + 1).dStation - mRawData(lSec).dStation)
                ElevFromStation = mRawData(lSec).dElevation + dAlpha * (mRawData(lSec + 1).dElevation - mRawData(lSec).dElevation)
                Exit For
            End If
        Next lSec
    End Function
    ''' <summary>
    ''' dBElev is set two thirds of the way from the lowest entered elevation up to dWSElev1; for
    ''' example, a minimum of 2 and a water surface of 8 give 6. The first falling section crossing
    ''' that level gives the left edge. Each rising crossing overwrites the right edge, so the last
    ''' one found is kept. If no crossing of a kind is found, that edge keeps the value it came in
    ''' with.
    ''' </summary>
    Public Sub FindBLeftRight(ByRef dWSElev1 As Double, ByRef dBElev As Double, ByRef dLeftX As Double, ByRef dRightX As Double)
        '----------------look for left and right edges of B-section---------------
        Dim dXi, dYi As Double
        Dim lSec As Integer
        Dim bHitLeftPost As Boolean
        dBElev = mdYmin + ((2 / 3)) * (dWSElev1 - mdYmin)
        bHitLeftPost = False
        For lSec = 0 To mlNumSections
            If dBElev > mRawData(mSecInfo(lSec).lMinPoint).dElevation AndAlso dBElev <= mRawData(mSecInfo(lSec).lMaxPoint).dElevation Then
                Call FindIntersect(dBElev, lSec, dXi, dYi)
                If mRawData(lSec + 1).dElevation < mRawData(lSec).dElevation Then
                    'm or ff section
                    If Not bHitLeftPost Then
                        dLeftX = dXi
                        bHitLeftPost = True
                    End If
                Else
                    'f section
                    dRightX = dXi
                End If
            End If
        Next lSec
    End Sub


    ''' <summary>
    ''' Clears WSLine and reads the water level from it. Each falling crossing records a start
    ''' point, and each rising crossing adds a line from the latest start to that crossing, so every
    ''' wet pocket between the banks gets one horizontal water-surface line.
    ''' </summary>
    Public Sub GetWSPlotLines(ByRef WSLine As cWSLine)
        'Adds to class WSLine lines designed to clip off parts of
        ' a plotted line that are below the water surface on either side of the river
        Dim dXi, dYi, dX1, dY1, dX2, dY2 As Double
        Dim dWSElev As Double
        Dim lSec As Integer
        WSLine.ClearData()
        dWSElev = WSLine.WSElev
        For lSec = 0 To mlNumSections
            If dWSElev > mRawData(mSecInfo(lSec).lMinPoint).dElevation AndAlso dWSElev <= mRawData(mSecInfo(lSec).lMaxPoint).dElevation Then
                Call FindIntersect(dWSElev, lSec, dXi, dYi)
                If mRawData(lSec + 1).dElevation < mRawData(lSec).dElevation Then
                    'm or ff section
                    dX1 = dXi
                    dY1 = dYi
                Else
                    'f section
                    dX2 = dXi
                    dY2 = dYi
                    WSLine.AddLine(dX1, dY1, dX2, dY2)
                End If
            End If
        Next lSec
    End Sub

End Class
