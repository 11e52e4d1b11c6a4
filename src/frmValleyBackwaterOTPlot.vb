''' <summary>
''' Shows a valley backwater plot and redraws it by calling Panel1.Refresh and then
''' modValleyBackwaterOTPlot.PlotTheData. The plot button, a one-shot timer tick, Paint and the end
''' of a resize all trigger this same redraw sequence. The ResizingForm flag makes Paint skip
''' redraws while the user drags, so the plot is drawn once at the final size. A user close only
''' hides the form, so it can be shown again later. Printing hands frmSelectPrinter1 a selector
''' value and then opens it as a modal dialog.
''' </summary>
Public Class frmValleyBackwaterOTPlot
    Public ResizingForm As Boolean
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub
    Private Sub frmValleyBackwaterOTPlot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close becomes a hide. Any other close reason, such as application shutdown, falls
        ' through and lets the form close.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub
    Private Sub btnPlotTheFloodway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheFloodway.Click
        Panel1.Refresh()
        modValleyBackwaterOTPlot.PlotTheData()
    End Sub
    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click
        frmSelectPrinter1.WhichToPrint = WhatToPrint.BackwaterOTValleyPlot
        frmSelectPrinter1.ShowDialog()
        Exit Sub
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer turns itself off first, so each time it is enabled it draws only once.
        Timer1.Enabled = False
        Panel1.Refresh()
        modValleyBackwaterOTPlot.PlotTheData()
    End Sub
    Private Sub frmValleyBackwaterOTPlot_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim nHeight As Single = frmMain.Size.Height - frmMain.ClientSize.Height 'This gives the height of the top of the form
        ' The frame size is Size minus ClientSize. For example, with frmMain at Y=100, a 30 px
        ' frame and a 24 px menu, Top = 154.
        Me.Top = (frmMain.Location.Y + nHeight) + frmMain.MenuStrip1.Size.Height
        ' The form is sized 10 px smaller than frmMain.Panel1 in each dimension.
        Me.Height = frmMain.Panel1.Height - 10
        Dim nWidth As Single = frmMain.Size.Width - frmMain.ClientSize.Width
        Me.Left = (frmMain.Location.X + nWidth)
        Me.Width = frmMain.Panel1.Width - 10
    End Sub

    Private Sub frmValleyBackwaterOTPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The flag is set between ResizeBegin and ResizeEnd, so a drag does not cause repeated
        ' plotting.
        If ResizingForm = True Then Exit Sub
        Panel1.Refresh()
        modValleyBackwaterOTPlot.PlotTheData()
    End Sub

    Private Sub frmValleyBackwaterOTPlot_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ResizingForm = True
    End Sub

    Private Sub frmValleyBackwaterOTPlot_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Clear the flag before plotting so that later Paint events redraw again.
        ResizingForm = False
        Panel1.Refresh()
        modValleyBackwaterOTPlot.PlotTheData()
    End Sub
End Class
