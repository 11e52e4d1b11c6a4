''' <summary>
''' Displays a plot that modBridgeValleyBackwaterPlot.PlotTheData draws onto Panel1. The panel is
''' cleared with Refresh before each draw, whether it comes from the plot button, the timer, Paint
''' or ResizeEnd. On load the form fits itself over frmMain's Panel1. A user close hides it so the
''' instance persists, and Paint is suppressed while ResizingForm is set during a drag.
''' </summary>
Public Class frmBridgeValleyBackwaterPlot
    Public ResizingForm As Boolean


    ''' <summary>
    ''' Shows the form modelessly; Load positions it the first time it is shown.
    ''' </summary>
    Public Sub ShowTheForm()
        Me.Show()
    End Sub
    'Event Procedures 
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub
    Private Sub frmBridgeValleyBackwaterPlot_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub
    Private Sub btnPlotTheFloodway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheFloodway.Click
        ' Refresh repaints Panel1 at once, erasing the previous drawing before the module draws
        ' the new one.
        Panel1.Refresh()
        modBridgeValleyBackwaterPlot.PlotTheData()
    End Sub
    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click
        ' The print target is set first so the choice is in place when the modal dialog opens.
        frmSelectPrinter1.WhichToPrint = WhatToPrint.BackwaterBridgeValleyPlot
        frmSelectPrinter1.ShowDialog()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Panel1.Refresh()
        modBridgeValleyBackwaterPlot.PlotTheData()
    End Sub
    Private Sub frmBridgeValleyBackwaterPlot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim diff As Single
        diff = frmMain.Size.Height - frmMain.ClientSize.Height
        Me.Top = frmMain.Location.Y + diff + frmMain.MenuStrip1.Size.Height
        Me.Height = frmMain.Panel1.Height - 10

        ' Width counterpart: diff is the total left plus right border, e.g. 816 minus 800 gives
        ' 16, so Left sits 16 pixels right of frmMain's edge.
        diff = frmMain.Size.Width - frmMain.ClientSize.Width
        Me.Left = frmMain.Location.X + diff
        Me.Width = frmMain.Panel1.Width - 10
    End Sub
    Private Sub frmBridgeValleyBackwaterPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If ResizingForm Then Return
        Panel1.Refresh()
        modBridgeValleyBackwaterPlot.PlotTheData()
    End Sub
    Private Sub frmBridgeValleyBackwaterPlot_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        'Handles the resizing of the form for the resize event
        ResizingForm = True
    End Sub
    Private Sub frmBridgeValleyBackwaterPlot_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        'Handles the resizing of the form for the resize event
        ResizingForm = False
        Panel1.Refresh()
        modBridgeValleyBackwaterPlot.PlotTheData()
    End Sub

End Class
