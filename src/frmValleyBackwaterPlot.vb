''' <summary>
''' Shows a valley backwater plot and redraws it by calling Panel1.Refresh and then
''' modValleyBackwaterPlot.PlotTheData. The plot button, a one-shot timer, Paint and ResizeEnd all
''' run this sequence. ResizingForm suppresses Paint redraws during a drag. A user close only hides
''' the form, and ShowTheForm shows it again. Print sets a selector value on frmSelectPrinter1
''' before showing it modally.
''' </summary>
Public Class frmValleyBackwaterPlot
    Public ResizingForm As Boolean
    Public Sub ShowTheForm()
        Me.Show()
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub
    Private Sub frmValleyBackwaterPlot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is cancelled and turned into a hide. Other close reasons let the form
        ' close.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub
    Private Sub btnPlotTheFloodway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheFloodway.Click
        Panel1.Refresh()
        modValleyBackwaterPlot.PlotTheData()
    End Sub
    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click
        ' The selector must be set before ShowDialog, because it tells the printer dialog which
        ' plot to print.
        frmSelectPrinter1.WhichToPrint = WhatToPrint.BackwaterValleyPlot
        frmSelectPrinter1.ShowDialog()
        Exit Sub
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer disables itself on its first tick, so it gives a single delayed draw.
        Timer1.Enabled = False
        Panel1.Refresh()
        modValleyBackwaterPlot.PlotTheData()
    End Sub
    Private Sub frmValleyBackwaterPlot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim nHeight As Single = frmMain.Size.Height - frmMain.ClientSize.Height 'This gives the height of the top of the form
        ' The frame height is Size.Height minus ClientSize.Height. Adding the menu height places
        ' the form below frmMain's menu strip.
        Me.Top = (frmMain.Location.Y + nHeight) + frmMain.MenuStrip1.Size.Height
        Me.Height = frmMain.Panel1.Height - 10
        Dim nWidth As Single = frmMain.Size.Width - frmMain.ClientSize.Width
        ' The left offset uses the whole horizontal frame width, the same way the top uses the
        ' whole vertical frame.
        Me.Left = (frmMain.Location.X + nWidth)
        Me.Width = frmMain.Panel1.Width - 10
    End Sub

    Private Sub frmValleyBackwaterPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Skip plotting while a resize drag is in progress.
        If ResizingForm = True Then Exit Sub
        Panel1.Refresh()
        modValleyBackwaterPlot.PlotTheData()
    End Sub

    Private Sub frmValleyBackwaterPlot_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ResizingForm = True
    End Sub

    Private Sub frmValleyBackwaterPlot_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Reset the flag and then draw once at the final size.
        ResizingForm = False
        Panel1.Refresh()
        modValleyBackwaterPlot.PlotTheData()
    End Sub
End Class
