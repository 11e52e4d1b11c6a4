Option Strict Off
Option Explicit On

Public Class cWSCalcs
    Private mXSec As cXSectionData

    Public Property XSection() As cXSectionData
        Get
            XSection = mXSec
        End Get
        Set(ByVal Value As cXSectionData)
            mXSec = Value
        End Set
    End Property
    ''' <summary>
    ''' Qt of zero or less returns Ymin with Depth, QCalc and liter all zero. liter counts every
    ''' GetQGivenWS call across the search, the bisection and the final interpolation.
    ''' </summary>
    Public Function GetElevGivenQ(ByVal Qt As Double, ByRef QCalc As Double, ByRef Depth As Double, ByRef liter As Integer) As Double

        Dim b As Double, P As Double
        Dim n(3) As Double
        Dim sta(3) As Double
        Dim staLeft As Double, staRight As Double
        Dim WSElow As Double, Qlow As Double
        Dim maxWSE As Double, deltaWSE As Double

        Dim WSElastlow As Double, Qlastlow As Double

        Dim WSEtemp As Double, Qtemp As Double
        Dim WSEinterp As Double
        Dim pctdiff As Double

        ' calculates stage in cross section when given Q
        ' returns elev at best depth

        liter = 0
        QCalc = 0
        Depth = 0
        ' Default result. It is also what comes back when the section has no relief or the upward
        ' search gives up.
        GetElevGivenQ = mXSec.Ymin()

        If Qt <= 0 Then
            ' must be only one depth
            ' elevation is ground elevation
        Else
            ' calculate q for two depths to interpolate
            ' must calculate for lowest value of stage
            ' and then add, don't want to calculate close
            ' to same value twice, this really screws up the
            ' least square fit, tried it
            ' Use n values assuming WSE all one depth

            staLeft = mXSec.GetPointX(1)
            staRight = mXSec.GetPointX(mXSec.NumDataPoints)

            ' assume constant ws elevation
            ' calculate n value for each group, assume a specific waterelevation
            ' global water elevation, cycle through each group in the cross section
            maxWSE = mXSec.Ymax - mXSec.Ymin

            ' The upward search steps by the full height Ymax - Ymin, so a flat section could
            ' never move; Ymin is returned instead.
            If maxWSE <= 0 Then
                Exit Function
            End If

            ' calculate q at each end of a "bin"
            Qlow = 0
            WSElow = mXSec.Ymin
            ' Afterwards WSElow holds the first elevation whose Q reaches Qt and WSElastlow the
            ' one below it, so together they bracket Qt. The first pass always runs because Qlow
            ' starts at 0 and Qt is positive.
            Do Until Qlow >= Qt
                ' q calc less than design so keep going
                WSElastlow = WSElow
                Qlastlow = Qlow
                WSElow = WSElow + maxWSE
                Call mXSec.GetQGivenWS(WSElow, staLeft, staRight, Qlow, P, n, b, sta)
                liter = liter + 1
                ' Gives up after 200 steps, leaving Depth and QCalc at zero.
                If liter > 200 Then
                    MsgBox("CAN NOT FIND ELEVATION TO MEET Q")
                    Exit Function
                End If
            Loop

            ' have elevations and discharges interpolate
            If Qlow = Qt Then
                GetElevGivenQ = WSElow
                Depth = WSElow - mXSec.Ymin
                QCalc = Qlow
            Else
                ' Bisection keeps Q at WSElow above Qt and Q at WSElastlow below it. It stops at a
                ' width of 0.0001 or once liter passes 300, a cap shared with the search.
                deltaWSE = WSElow - WSElastlow
                ' changed to 0.0001 from 0 - nonconvergence
                ' when ws is about like xy
                Do Until deltaWSE < 0.0001
                    WSEtemp = (WSElow + WSElastlow) / 2
                    Call mXSec.GetQGivenWS(WSEtemp, staLeft, staRight, Qtemp, P, n, b, sta)
                    liter = liter + 1
                    If Qtemp > Qt Then
                        WSElow = WSEtemp
                        Qlow = Qtemp
                    ElseIf Qtemp < Qt Then
                        WSElastlow = WSEtemp
                        Qlastlow = Qtemp
                    Else
                        GetElevGivenQ = WSEtemp
                        Depth = WSEtemp - mXSec.Ymin
                        QCalc = Qtemp
                        Exit Function
                    End If
                    deltaWSE = WSElow - WSElastlow
                    If liter > 300 Then
                        Exit Do
                    End If
                Loop
                ' Equal bracket discharges would make the interpolation divide by zero, so the
                ' midpoint is used and Qlow is reported.
                If Qlow = Qlastlow Then
                    WSEtemp = (WSElastlow + WSElow) / 2
                    GetElevGivenQ = WSEtemp
                    Depth = WSEtemp - mXSec.Ymin
                    QCalc = Qlow
                Else
                    ' Qlastlow 10, Qlow 30 and Qt 15 give 0.25; with WSElastlow 100 and WSElow 101
                    ' the result is 100.25. Clamping keeps the result inside the bracket.
                    pctdiff = (Qt - Qlastlow) / (Qlow - Qlastlow)
                    If pctdiff < 0 Then
                        pctdiff = 0
                    End If
                    If pctdiff > 1 Then
                        pctdiff = 1
                    End If
                    WSEinterp = WSElastlow + pctdiff * (WSElow - WSElastlow)
                    ' QCalc is recomputed at the interpolated elevation, so it can differ slightly
                    ' from Qt.
                    Call mXSec.GetQGivenWS(WSEinterp, staLeft, staRight, QCalc, P, n, b, sta)
                    liter = liter + 1
                    GetElevGivenQ = WSEinterp
                    Depth = WSEinterp - mXSec.Ymin
                End If
            End If
        End If
    End Function

    Sub New()

        ResetClass()
    End Sub
    Sub ResetClass()
        mXSec = Nothing

    End Sub

End Class
