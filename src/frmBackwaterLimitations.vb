''' <summary>
''' The About form (its read-only text box and OK button), showing the limits that the backwater
''' code checks.
''' </summary>
Public Class frmBackwaterLimitations
    Inherits frmAbout

    ''' <summary>
    ''' VB runs the parameterless frmAbout constructor before this body, so the title set here
    ''' replaces any title the base form sets.
    ''' </summary>
    Public Sub New()
        Me.Text = "Zallerel DOT Bridge Backwater Limitations"
    End Sub

    ''' <summary>
    ''' Shadows hides frmAbout.LoadTextBox rather than overriding it, so this list appears only when
    ''' the call is made through a frmBackwaterLimitations reference; a call through a frmAbout
    ''' reference shows the base text instead.
    ''' </summary>
    Public Shadows Sub LoadTextBox()
        Dim tmptext As String = ""

        tmptext = "The backwater computations check these limits:" & vbCrLf & vbCrLf
        tmptext = tmptext & "- Design Q values must be > 0." & vbCrLf
        tmptext = tmptext & "- M (bridge opening ratio) must be between 0.10 and 1.0." & vbCrLf
        tmptext = tmptext & "- Eccentricity must be between 0 and 1." & vbCrLf
        tmptext = tmptext & "- Skew angle for Ks must be between 0 and 45 degrees, inclusive (M between 0.3 and 1.0 for the wing wall curves)." & vbCrLf
        tmptext = tmptext & "- Pier J must be <= 0.18, 0.18, 0.14, 0.10, 0.07 or 0.059, depending on the pier type's curve." & vbCrLf
        tmptext = tmptext & "- Abutment types: Spill-Through, 30-, 45-, 60- and 90-Degree Wing Wall." & vbCrLf
        tmptext = tmptext & "- When the Angle of Attack for Piers is greater than 0, the Pier Lengths must be entered (greater than 0)." & vbCrLf
        tmptext = tmptext & "- Roadway overtopping analysis needs Road Grade Profile data." & vbCrLf

        TextBox1.Text = tmptext

    End Sub

End Class
