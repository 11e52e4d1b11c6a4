''' <summary>
''' Displays a scour plot that is drawn by ScourPlotData.PlotTheData, so ScourPlotData must be
''' assigned before any plotting handler runs. The plot is redrawn on a button click, on a one-shot
''' timer tick, on paint and at the end of a resize drag. A user close only hides the form, so the
''' same instance and its flags persist. SetOTLabel sets IsOverTopPlot, which later decides whether
''' printing sends the overtopping or no-overtopping plot through frmSelectPrinter1.
''' </summary>
Public Class frmScourPlot
    Public ResizingForm As Boolean
    Public ScourPlotData As cScourPlot
    Public IsOverTopPlot As Boolean
    Public CheckedMissingAbutmentElevation As Boolean

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    Private Sub frmScourPlot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only user-initiated closes are cancelled and turned into a hide; other close reasons let
        ' the form close normally.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub btnPlotTheScour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheScour.Click
        ' Panel1 is refreshed first so its old contents are cleared before PlotTheData draws
        ' again.
        Me.Panel1.Refresh()
        ScourPlotData.PlotTheData()
        ' The flag is shared with Timer1_Tick and is never reset here, so the missing-elevation
        ' message appears at most once per form instance.
        If Not CheckedMissingAbutmentElevation Then
            ScourPlotData.DisplayMessageForMissingAbutmentElevation()
            CheckedMissingAbutmentElevation = True
        End If

    End Sub

    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click

        ' IsOverTopPlot is only set by SetOTLabel, so that call must come before printing for the
        ' right plot to be chosen.
        If Not IsOverTopPlot Then
            frmSelectPrinter1.WhichToPrint = WhatToPrint.ScourPlot
            frmSelectPrinter1.ShowDialog()
        Else
            frmSelectPrinter1.WhichToPrint = WhatToPrint.ScourPlotOT
            frmSelectPrinter1.ShowDialog()
        End If

    End Sub

    Public Sub SetOTLabel(ByVal OverTop As Boolean)
        IsOverTopPlot = OverTop
        Me.Text = "Bridge Scour - NO Overtopping"
        If OverTop Then
            Me.Text = "Bridge Scour - WITH Overtopping"
        End If
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is disabled first, so each enabling produces a single delayed plot.
        Timer1.Enabled = False

        ScourPlotData.PlotTheData()
        If Not CheckedMissingAbutmentElevation Then
            ScourPlotData.DisplayMessageForMissingAbutmentElevation()
            CheckedMissingAbutmentElevation = True
        End If
    End Sub

    Private Sub frmScourPlot_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Difference As Single
        ' Difference is the frame height outside the client area; adding the menu strip height
        ' places this form's top just below frmMain's menu.
        Difference = frmMain.Size.Height - frmMain.ClientSize.Height
        Me.Top = frmMain.Location.Y + Difference + frmMain.MenuStrip1.Size.Height
        Me.Height = frmMain.Panel1.Height - 10

        Difference = frmMain.Size.Width - frmMain.ClientSize.Width
        Me.Left = frmMain.Location.X + Difference
        Me.Width = frmMain.Panel1.Width - 10
    End Sub

    Private Sub frmScourPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Painting is skipped during a resize drag so the plot is not redrawn at every step;
        ' ResizeEnd then clears the flag and draws once.
        If ResizingForm Then Exit Sub
        Panel1.Refresh()
        ScourPlotData.PlotTheData()
    End Sub

    Private Sub frmScourPlot_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        ResizingForm = True
    End Sub

    Private Sub frmScourPlot_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        ResizingForm = False
        Me.Panel1.Refresh()
        ScourPlotData.PlotTheData()
    End Sub
End Class
