''' <summary>
''' Hosts a plot that modBridgeValleyRelationshipPlot.PlotTheData draws on Panel1 after
''' Panel1.Refresh wipes the old image. Each trigger here follows that same two-step order: the plot
''' button, a one-shot timer, Paint and the end of a resize. The ResizingForm flag links
''' ResizeBegin, Paint and ResizeEnd, so dragging the border causes one replot at the end instead of
''' many.
''' </summary>
Public Class frmBridgeValleyRelationshipPlot
    Public ResizingForm As Boolean

  'Event Procedures 
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub
    Private Sub frmBridgeValleyRelationshipPlot_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A user close is cancelled and turned into a hide, keeping the instance for the next
        ' showing; other close reasons pass through.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub
    Private Sub btnPlotTheFloodway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheFloodway.Click
        Panel1.Refresh()
        modBridgeValleyRelationshipPlot.PlotTheData()
    End Sub
    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click
        frmSelectPrinter1.WhichToPrint = WhatToPrint.BridgeValleyRelationshipPlot
        frmSelectPrinter1.ShowDialog()
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Panel1.Refresh()
        modBridgeValleyRelationshipPlot.PlotTheData()
    End Sub
    Private Sub frmBridgeValleyRelationshipPlot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim diff As Single
        diff = frmMain.Size.Height - frmMain.ClientSize.Height
        Me.Top = frmMain.Location.Y + diff + frmMain.MenuStrip1.Size.Height
        ' Height is Panel1's height less 10, e.g. a 500-pixel panel gives a 490-pixel form.
        Me.Height = frmMain.Panel1.Height - 10

        diff = frmMain.Size.Width - frmMain.ClientSize.Width
        Me.Left = frmMain.Location.X + diff
        Me.Width = frmMain.Panel1.Width - 10
    End Sub
    Private Sub frmBridgeValleyRelationshipPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' While a drag is in progress Paint does nothing; ResizeEnd does the single replot.
        If ResizingForm Then Return
        Panel1.Refresh()
        modBridgeValleyRelationshipPlot.PlotTheData()
    End Sub
    Private Sub frmBridgeValleyRelationshipPlot_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        'Handles the resizing of the form for the resize event
        ResizingForm = True
    End Sub
    Private Sub frmBridgeValleyRelationshipPlot_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        'Handles the resizing of the form for the resize event
        ResizingForm = False
        Panel1.Refresh()
        modBridgeValleyRelationshipPlot.PlotTheData()
    End Sub

End Class
