' Shared numeric constants for the hydraulic calculations and the version string, available
' program-wide through the module.
Option Strict On
Option Explicit On

Module modGlobalVariables

    Public Const dPIE As Double = 3.14159265358979
    Public Const dGravEnglish As Double = 32.1726
    Public Const dMannCoeff As Double = 1.486
    Public Const gdBDepthFrac As Double = 2.0 / 3.0
    Public Const GetVersionNumber As String = "v3.0"
End Module
