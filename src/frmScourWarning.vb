Public Class frmScourWarning

Public Sub ShowTheForm()
        Me.Show()
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Me.Hide()
    End Sub

    Private Sub frmScourWarning_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When the user closes it, the form is hidden rather than closed, so ShowTheForm can show this same instance again.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub frmScourWarning_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Designer StartPosition is Manual, so these values hold.
        Me.Left = 10
        Me.Top = 10
    End Sub
End Class
