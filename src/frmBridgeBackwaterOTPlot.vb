''' <summary>
''' Shows a bridge backwater plot, drawn by modBridgeBackwaterOTPlot.PlotTheData, and redraws it
''' after clearing Panel1 on a paint, a timer tick, a button click and the end of a drag resize. A
''' user close only hides the form, so ShowTheForm can show the same instance again. The
''' ResizingForm flag holds back redraws while the user drags the border. On load, the form is
''' placed and sized over frmMain's Panel1.
''' </summary>
Public Class frmBridgeBackwaterOTPlot
    Public ResizingForm As Boolean

    Public Sub ShowTheForm()
        Me.Show()
    End Sub


    Private Sub frmBridgeBackwaterOTPlot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Other close reasons, such as the application shutting down, are let through so the app
        ' can still exit.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    Private Sub btnPlotTheFloodway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheFloodway.Click
        ' Refresh repaints the panel first, which erases the old plot, and then the plot is drawn
        ' again. In the reverse order the new plot would be wiped.
        Me.Panel1.Refresh()
        modBridgeBackwaterOTPlot.PlotTheData()

    End Sub

    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click
        ' The print dialog reads WhichToPrint to choose the plot, so it must be set before
        ' ShowDialog.
        frmSelectPrinter1.WhichToPrint = WhatToPrint.BackwaterOTBridgePlot
        frmSelectPrinter1.ShowDialog()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes this a single delayed redraw.
        Timer1.Enabled = False
        Panel1.Refresh()
        modBridgeBackwaterOTPlot.PlotTheData()
    End Sub

    Private Sub frmBridgeBackwaterOTPlot_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim xDif As Single

        'set the data entry form's upper left corner
        xDif = frmMain.Size.Height - frmMain.ClientSize.Height
        ' xDif is frmMain's title bar plus border height. For example, 600 - 561 = 39; with
        ' frmMain at Y 100 and a 24-high menu, Top = 163.
        Me.Top = frmMain.Location.Y + xDif + frmMain.MenuStrip1.Size.Height

        Me.Height = frmMain.Panel1.Height - 10

        'set the data entry form's upper left corner
        xDif = frmMain.Size.Width - frmMain.ClientSize.Width
        Me.Left = frmMain.Location.X + xDif

        Me.Width = frmMain.Panel1.Width - 10
    End Sub

    Private Sub frmBridgeBackwaterOTPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Paint events raised during a drag resize are skipped; ResizeEnd does the one redraw.
        If Me.ResizingForm = True Then Exit Sub
        Panel1.Refresh()
        modBridgeBackwaterOTPlot.PlotTheData()
    End Sub


    Private Sub frmBridgeBackwaterOTPlot_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ResizingForm = True
    End Sub

    Private Sub frmBridgeBackwaterOTPlot_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ResizingForm = False
        Panel1.Refresh()
        modBridgeBackwaterOTPlot.PlotTheData()
    End Sub

End Class
