' Builds a rating curve (flow, area, velocity, conveyance and alpha against water-surface
' elevation) for one cross section held in cXSectionData. The caller sets XSection and the three
' string inputs, then calls CheckData, which validates them and fills the numeric fields that
' ComputeRatingCurve reads. ComputeRatingCurve walks upward in elevation twice, once at the user
' step for the table and once at a step of at most 1 for the plot, asking the cross section for Q
' and area at each level. The Table and Plot accessors then read the two result arrays by 1-based
' index.
Imports System.Math
Imports Microsoft.VisualBasic

Public Class cRatingCurve

    ''' <summary>
    ''' Each input is kept twice: the raw text from the caller, and a Double that only CheckData
    ''' sets, after the text has parsed.
    ''' </summary>
    Private msStartElev As String
    Private mdStartElev As Double

    Private msEndElev As String
    Private mdEndElev As Double

    Private msStepSize As String
    Private mdStepSize As Double

    ''' <summary>
    ''' Both arrays are indexed 1 to these counts. Element 0 is allocated but never filled.
    ''' </summary>
    Private mlNumTablePoints As Integer
    Private mlNumPlotPoints As Integer

    ''' <summary>
    ''' One row of results. dConvey is dQ divided by the square root of the channel slope, and
    ''' dVelocity stays 0 when the wetted area is 0.
    ''' </summary>
    Private Structure mRateCurveDatType
        Dim dWSElev As Double
        Dim dDepth As Double
        Dim dQ As Double
        Dim dWArea As Double
        Dim dVelocity As Double
        Dim dConvey As Double
        Dim dAlpha1 As Double
    End Structure

    Private mRateCurveTableData() As mRateCurveDatType
    Private mRateCurvePlotData() As mRateCurveDatType

    ' This points to the Cross Section Data
    Private mXSec As cXSectionData

    ''' <summary>
    ''' This must be set before CheckData gets to its minimum-elevation test, and before
    ''' ComputeRatingCurve, since both read it without a Nothing check.
    ''' </summary>
    Public Property XSection() As cXSectionData
        Get
            ' Return back the structure
            XSection = mXSec
        End Get
        Set(ByVal value As cXSectionData)
            ' Move the data
            mXSec = value
        End Set
    End Property

    Public Property StartElev() As String
        Get
            StartElev = msStartElev
        End Get
        Set(ByVal sValue As String)
            msStartElev = sValue
        End Set
    End Property

    Public Property EndElev() As String
        Get
            EndElev = msEndElev
        End Get
        Set(ByVal sValue As String)
            msEndElev = sValue
        End Set
    End Property


    Public Property StepSize() As String
        Get
            StepSize = msStepSize
        End Get
        Set(ByVal sValue As String)
            msStepSize = sValue
        End Set
    End Property

    ''' <summary>
    ''' IsError is set True first, so any early exit reports a failure and ErrMsg holds only the
    ''' first problem found. On success ErrMsg is left as it was.
    ''' </summary>
    Public Sub CheckData(ByRef IsError As Boolean, ByRef ErrMsg As String)
        IsError = True
        ' Error checking
        If msStartElev = vbNullString Then
            ErrMsg = "Missing value for the Starting Elevation."
            Exit Sub
        End If
        If msEndElev = vbNullString Then
            ErrMsg = "Missing value for the Ending Elevation."
            Exit Sub
        End If
        If msStepSize = vbNullString Then
            ErrMsg = "Missing value for the Step Size."
            Exit Sub
        End If

        If Not IsNumeric(msStartElev) Then
            ErrMsg = "Value entered for Starting Elevation can not be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        ' Each value is parsed as soon as it passes IsNumeric, so the range tests below compare
        ' parsed numbers.
        mdStartElev = CDbl(msStartElev)

        If Not IsNumeric(msEndElev) Then
            ErrMsg = "Value entered for Ending Elevation can not be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdEndElev = CDbl(msEndElev)

        If Not IsNumeric(msStepSize) Then
            ErrMsg = "Value entered for Step Size can not be evaluated as a number. Please re-enter."
            Exit Sub
        End If
        mdStepSize = CDbl(msStepSize)

        If mdStepSize <= 0.0 Then
            ErrMsg = "The Step Size must be > 0."
            Exit Sub
        End If

        ' A positive step together with End above Start is what lets the Do Until loops in
        ' ComputeRatingCurve reach the end elevation.
        If mdEndElev <= mdStartElev Then
            ErrMsg = "Ending Elevation must be greater than Starting Elevation."
            Exit Sub
        End If

        ' Make sure end is greater than the min channel elevation
        If mdEndElev <= mXSec.Ymin Then
            ErrMsg = "Ending Elevation of " & mdEndElev & " is less than the minimum channel elevation of " & mXSec.Ymin & "."
            Exit Sub
        End If

        IsError = False
    End Sub

    ''' <summary>
    ''' The results are only meaningful after CheckData has succeeded. Until then the numeric fields
    ''' are 0, and both loops produce no points.
    ''' </summary>
    Public Sub ComputeRatingCurve()

        Dim dElev As Double
        Dim dX1 As Double
        Dim dX2 As Double
        Dim dSqrt As Double
        Dim dAlpha1 As Double
        Dim dStepSize As Double
        Dim dWP(3) As Double
        Dim dAlpha1s(3) As Double

        ' THIS SUB CALCULATES A SINGLE RATING CURVE FOR A CSN CROSS SECTION.

        dX1 = mXSec.GetPointX(1)
        ' The first and last station x values are passed to every GetQGivenWS call as the x range,
        ' so each level uses the whole section.
        dX2 = mXSec.GetPointX(mXSec.NumDataPoints)

        ' The slope is read once here and reused as the divisor for every conveyance value.
        dSqrt = Math.Sqrt(mXSec.ChannelSlopeValue)

        ' ***** FIRST DO THE TABULATED VALUES
        dElev = mdStartElev
        ' Reset so that a second call replaces, rather than extends, the earlier table.
        mlNumTablePoints = 0
        ReDim mRateCurveTableData(mlNumTablePoints)

        ' The loop stops before reaching the end value. For example, start 100, end 103 and step 1
        ' give rows at 100, 101 and 102, and 103 is added below.
        Do Until dElev >= mdEndElev
            mlNumTablePoints += 1
            ReDim Preserve mRateCurveTableData(mlNumTablePoints)
            ' Save this entry
            mRateCurveTableData(mlNumTablePoints).dWSElev = dElev
            mRateCurveTableData(mlNumTablePoints).dDepth = dElev - mXSec.Ymin

            ' Compute the conveyance for this point
            mXSec.GetQGivenWS(dElev, dX1, dX2, mRateCurveTableData(mlNumTablePoints).dQ, _
                mRateCurveTableData(mlNumTablePoints).dWArea, dWP, mRateCurveTableData(mlNumTablePoints).dAlpha1, dAlpha1s)
            ' Guards against dividing by zero when the section carries no water at this level.
            If mRateCurveTableData(mlNumTablePoints).dWArea > 0.0 Then
                mRateCurveTableData(mlNumTablePoints).dVelocity = mRateCurveTableData(mlNumTablePoints).dQ / mRateCurveTableData(mlNumTablePoints).dWArea
            End If
            mRateCurveTableData(mlNumTablePoints).dConvey = mRateCurveTableData(mlNumTablePoints).dQ / dSqrt

            dElev = dElev + mdStepSize
        Loop

        ' Now make sure the last data point holds data for the Ending Elevation point
        If mlNumTablePoints > 0 Then
            ' The end elevation is appended unless the last row is already within 0.1 of it. With
            ' end 102.5 and last row 102, 102.1 < 102.5, so a row at 102.5 is added. With end
            ' 1.05, step 0.5 and last row 1.0, 1.1 is not below 1.05, so no row is added.
            If mRateCurveTableData(mlNumTablePoints).dWSElev + 0.1 < mdEndElev Then
                mlNumTablePoints += 1
                ReDim Preserve mRateCurveTableData(mlNumTablePoints)
                ' Save this entry
                mRateCurveTableData(mlNumTablePoints).dWSElev = mdEndElev
                mRateCurveTableData(mlNumTablePoints).dDepth = mdEndElev - mXSec.Ymin

                ' Compute the conveyance for this point
                mXSec.GetQGivenWS(mdEndElev, dX1, dX2, mRateCurveTableData(mlNumTablePoints).dQ, _
                    mRateCurveTableData(mlNumTablePoints).dWArea, dWP, mRateCurveTableData(mlNumTablePoints).dAlpha1, dAlpha1s)
                If mRateCurveTableData(mlNumTablePoints).dWArea > 0.0 Then
                    mRateCurveTableData(mlNumTablePoints).dVelocity = mRateCurveTableData(mlNumTablePoints).dQ / mRateCurveTableData(mlNumTablePoints).dWArea
                End If
                mRateCurveTableData(mlNumTablePoints).dConvey = mRateCurveTableData(mlNumTablePoints).dQ / dSqrt

            End If
        End If

        ' ***** NOW DO THE PLOT VALUES
        dStepSize = 1.0
        ' The plot step is the smaller of 1 and the user step. A step of 2 plots every 1, and a
        ' step of 0.5 plots every 0.5.
        If mdStepSize < dStepSize Then
            dStepSize = mdStepSize
        End If

        dElev = mdStartElev
        mlNumPlotPoints = 0
        ReDim mRateCurvePlotData(mlNumPlotPoints)

        Do Until dElev >= mdEndElev
            mlNumPlotPoints += 1
            ReDim Preserve mRateCurvePlotData(mlNumPlotPoints)
            ' Save this entry
            mRateCurvePlotData(mlNumPlotPoints).dWSElev = dElev
            mRateCurvePlotData(mlNumPlotPoints).dDepth = dElev - mXSec.Ymin

            ' Compute the conveyance for this point
            mXSec.GetQGivenWS(dElev, dX1, dX2, mRateCurvePlotData(mlNumPlotPoints).dQ, _
                mRateCurvePlotData(mlNumPlotPoints).dWArea, dWP, dAlpha1, dAlpha1s)
            If mRateCurvePlotData(mlNumPlotPoints).dWArea > 0.0 Then
                mRateCurvePlotData(mlNumPlotPoints).dVelocity = mRateCurvePlotData(mlNumPlotPoints).dQ / mRateCurvePlotData(mlNumPlotPoints).dWArea
            End If
            mRateCurvePlotData(mlNumPlotPoints).dConvey = mRateCurvePlotData(mlNumPlotPoints).dQ / dSqrt

            dElev = dElev + dStepSize
        Loop

        ' Now make sure the last data point holds data for the Ending Elevation point
        If mlNumPlotPoints > 0 Then
            ' The same 0.1 tolerance as the table decides whether the plot gets a final point at
            ' the end elevation.
            If mRateCurvePlotData(mlNumPlotPoints).dWSElev + 0.1 < mdEndElev Then
                mlNumPlotPoints += 1
                ReDim Preserve mRateCurvePlotData(mlNumPlotPoints)
                ' Save this entry
                mRateCurvePlotData(mlNumPlotPoints).dWSElev = mdEndElev
                mRateCurvePlotData(mlNumPlotPoints).dDepth = mdEndElev - mXSec.Ymin

                ' Compute the conveyance for this point
                mXSec.GetQGivenWS(mdEndElev, dX1, dX2, mRateCurvePlotData(mlNumPlotPoints).dQ, _
                    mRateCurvePlotData(mlNumPlotPoints).dWArea, dWP, dAlpha1, dAlpha1s)
                If mRateCurvePlotData(mlNumPlotPoints).dWArea > 0.0 Then
                    mRateCurvePlotData(mlNumPlotPoints).dVelocity = mRateCurvePlotData(mlNumPlotPoints).dQ / mRateCurvePlotData(mlNumPlotPoints).dWArea
                End If
                mRateCurvePlotData(mlNumPlotPoints).dConvey = mRateCurvePlotData(mlNumPlotPoints).dQ / dSqrt

            End If
        End If

    End Sub
    ''' <summary>
    ''' The accessors do not check the index. Valid rows are 1 to NumTablePoints, and index 0
    ''' returns an all-zero row.
    ''' </summary>
    Public Function NumTablePoints() As Integer
        NumTablePoints = mlNumTablePoints
    End Function

    ''' <summary>
    ''' Reads row i from the arrays as last built, so the values are stale if the inputs change
    ''' without a new ComputeRatingCurve.
    ''' </summary>
    Public Function TableQ(ByVal i As Integer) As Double
        TableQ = mRateCurveTableData(i).dQ
    End Function

    Public Function TableWSElev(ByVal i As Integer) As Double
        TableWSElev = mRateCurveTableData(i).dWSElev
    End Function

    Public Function TableDepth(ByVal i As Integer) As Double
        TableDepth = mRateCurveTableData(i).dDepth
    End Function

    Public Function TableWArea(ByVal i As Integer) As Double
        TableWArea = mRateCurveTableData(i).dWArea
    End Function

    Public Function TableVelocity(ByVal i As Integer) As Double
        TableVelocity = mRateCurveTableData(i).dVelocity
    End Function

    Public Function TableConveyance(ByVal i As Integer) As Double
        TableConveyance = mRateCurveTableData(i).dConvey
    End Function

    Public Function TableAlpha1(ByVal i As Integer) As Double
        TableAlpha1 = mRateCurveTableData(i).dAlpha1
    End Function

    ''' <summary>
    ''' Valid plot indexes run from 1 to this count, in step with NumTablePoints for the table.
    ''' </summary>
    Public Function NumPlotPoints() As Integer
        NumPlotPoints = mlNumPlotPoints
    End Function

    Public Function PlotQ(ByVal i As Integer) As Double
        PlotQ = mRateCurvePlotData(i).dQ
    End Function

    Public Function PlotWSElev(ByVal i As Integer) As Double
        PlotWSElev = mRateCurvePlotData(i).dWSElev
    End Function

    Public Function PlotDepth(ByVal i As Integer) As Double
        PlotDepth = mRateCurvePlotData(i).dDepth
    End Function

    Public Function PlotWArea(ByVal i As Integer) As Double
        PlotWArea = mRateCurvePlotData(i).dWArea
    End Function

    Public Function PlotVelocity(ByVal i As Integer) As Double
        PlotVelocity = mRateCurvePlotData(i).dVelocity
    End Function

    Public Function PlotConveyance(ByVal i As Integer) As Double
        PlotConveyance = mRateCurvePlotData(i).dConvey
    End Function
End Class
