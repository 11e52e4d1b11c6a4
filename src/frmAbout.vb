''' <summary>
''' Shows a fixed program description in a read-only text box, filled only when LoadTextBox is
''' called, and hides itself on OK or on a user close instead of being disposed, so one instance
''' keeps its text and can be shown again.
''' </summary>
Public Class frmAbout

    Public Sub LoadTextBox()
        Dim tmptext As String = ""

        ' Each call builds the text from nothing and replaces TextBox1.Text at the end, so calling
        ' LoadTextBox again does not append a second copy.
        tmptext = "Zallerel Bridge Backwater v3.0" & vbCrLf & vbCrLf
        tmptext = tmptext & "English Units version." & vbCrLf & vbCrLf
        tmptext = tmptext & "Bridge and valley hydraulics: valley cross-section, rating curve, Q-stage calculations, floodway, "
        tmptext = tmptext & "bridge cross-section, piers, bridge-river valley relationship, road grade profiles, "
        tmptext = tmptext & "bridge backwater with and without roadway overtopping, and scour." & vbCrLf & vbCrLf
        tmptext = tmptext & "Project files: Zallerel Bridge Backwater (*.ibh)."

        TextBox1.Text = tmptext

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Me.Hide()
    End Sub

    Private Sub frmAbout_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The form is hidden rather than closed, so it can be shown again.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub
End Class
