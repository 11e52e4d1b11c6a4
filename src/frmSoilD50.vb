' Keeps one instance of a grid form alive by hiding it when the user closes it, and copies the
' second and third cells of the first selected grid row into two text boxes.
Option Strict On
Option Explicit On


Public Class frmSoilD50

    Sub ShowTheForm()
        Show()
    End Sub
    Private Sub frmSoilD50_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Other close reasons, such as shutdown, go ahead; only user closes are turned into a
        ' hide, so ShowTheForm can show the same instance again.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub
    Public Sub CopySelectedRow()
        Dim selectedRow As New DataGridViewRow
        Dim rowNeedsCopy As Boolean = False

        ' Rows are walked in grid order, so with several rows selected the topmost one is copied.
        For Each row As DataGridViewRow In Me.dgD50.Rows()
            If dgD50.SelectedRows.Contains(row) Then
                selectedRow = row
                rowNeedsCopy = True
                Exit For
            End If
        Next

        If rowNeedsCopy Then
            Me.txtSoilClass.Text = selectedRow.Cells(1).Value.ToString
            Me.txtD50.Text = selectedRow.Cells(2).Value.ToString
        End If

    End Sub

    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        CopySelectedRow()
    End Sub

    Private Sub frmSoilD50_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Left = 10
        Me.Top = 10
    End Sub


End Class
