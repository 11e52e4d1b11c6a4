''' <summary>
''' Shows a bridge backwater plot, drawn by modBridgeBackwaterPlot.PlotTheData, and redraws it after
''' clearing Panel1 on a paint, a timer tick, a button click and the end of a drag resize. Closing
''' through the user only hides the form, so its instance and state survive for ShowTheForm.
''' ResizingForm is set by ResizeBegin and cleared by ResizeEnd so that painting waits until the
''' drag is over. On load the form is laid over frmMain's Panel1.
''' </summary>
Public Class frmBridgeBackwaterPlot
    Public ResizingForm As Boolean

    Public Sub ShowTheForm()
        Me.Show()
    End Sub

    Private Sub frmBridgeBackwaterPlot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only user closes are turned into a hide; any other close reason proceeds normally.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub btnPlotTheFloodway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheFloodway.Click
        ' The panel is cleared before the plot is drawn, so each plot starts on a blank panel.
        Me.Panel1.Refresh()
        modBridgeBackwaterPlot.PlotTheData()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click
        ' This selection tells the print dialog which plot to print.
        frmSelectPrinter1.WhichToPrint = WhatToPrint.BackwaterBridgePlot
        frmSelectPrinter1.ShowDialog()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is turned off before drawing, so it redraws only once.
        Timer1.Enabled = False
        Panel1.Refresh()
        modBridgeBackwaterPlot.PlotTheData()
    End Sub

    Private Sub frmBridgeBackwaterPlot_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim xDif As Single

        'set the data entry form's upper left corner
        xDif = frmMain.Size.Height - frmMain.ClientSize.Height
        Me.Top = frmMain.Location.Y + xDif + frmMain.MenuStrip1.Size.Height
        Me.Height = frmMain.Panel1.Height - 10

        'set the data entry form's upper left corner
        xDif = frmMain.Size.Width - frmMain.ClientSize.Width
        ' Left is offset by frmMain's total side border width, which is its outer width minus its
        ' client width.
        Me.Left = frmMain.Location.X + xDif
        ' The form is made 10 pixels narrower than frmMain.Panel1, just as the height is made 10
        ' pixels shorter.
        Me.Width = frmMain.Panel1.Width - 10
    End Sub

    Private Sub frmBridgeBackwaterPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Me.ResizingForm = True Then Exit Sub

        Panel1.Refresh()
        modBridgeBackwaterPlot.PlotTheData()
    End Sub

    Private Sub frmBridgeBackwaterPlot_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ResizingForm = True
    End Sub

    Private Sub frmBridgeBackwaterPlot_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ' Clearing the flag first lets later Paint events redraw again.
        ResizingForm = False

        Panel1.Refresh()
        modBridgeBackwaterPlot.PlotTheData()
    End Sub

End Class
