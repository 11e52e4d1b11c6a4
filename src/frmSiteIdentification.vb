Public Class frmSiteIdentification

    Public Sub ShowTheForm()
        Me.Show()

    End Sub

    Private Sub frmSiteIdentification_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A close by the user is cancelled so the form and its entered values
        ' survive until shown again.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub


    Public Sub LoadCountiesComboBox()
        ' Clearing first lets repeated calls reload without duplicate counties.
        Me.cmboCounty.Items.Clear()
        For Each CountyDR As DataRow In modZallerelCounties.ZallerelCountiesDT.Rows
            Me.cmboCounty.Items.Add(CountyDR("ZallerelCounties"))
        Next
    End Sub


    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        frmSelectPrinter1.WhichToPrint = WhatToPrint.SiteIdentification
        frmSelectPrinter1.ShowDialog()
    End Sub
End Class
