''' <summary>
''' Floodway plot window. It is hidden rather than closed, so one instance and its flags survive
''' between showings.
''' </summary>
Public Class frmPlotTheFloodway

    ''' <summary>
    ''' Paint skips plotting while this is True; ResizeEnd clears it and redraws once.
    ''' </summary>
    Public ResizingForm As Boolean  '-- Tracks whether the user is resizing the frmPlotTheFloodway window.
    ''' <summary>
    ''' Only the plot button sets this; Paint, ResizeEnd and the timer replot without setting it.
    ''' </summary>
    Public HasPlotDone As Boolean   '-- Flag to tell the code that something has been plotted

    Sub ShowTheForm()
        Me.Show()
    End Sub

    Private Sub frmPlotTheFloodway_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '-- Instead of closing the window, Cancel the close and hide.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True     '-- Cancel the attempt to close the form.
        ' Because the form is never closed, Load runs only on the first Show, so the placement
        ' below is not redone.
        Me.Hide()

    End Sub
    Private Sub btnPlotTheFloodway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheFloodway.Click
        PlotTheData()
        HasPlotDone = True
    End Sub
    Public Sub PlotTheData()
        modPlotTheFloodway.PlotTheData()
    End Sub

    ''' <summary>
    ''' WhichToPrint is set before the modal dialog opens; ShowDialog blocks until that dialog
    ''' closes.
    ''' </summary>
    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click

        '-- Set the variables to define which plot to print.
        frmSelectPrinter1.WhichToPrint = WhatToPrint.ValleyFloodway

        '-- Display the form.
        frmSelectPrinter1.ShowDialog()

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    Private Sub frmPlotTheFloodway_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        '-- Determine the amount of space needed for the edges of the form.
        Dim BorderNoClient_Height As Single
        ' Outer minus client height, e.g. 800 - 770 = 30, covers the title bar and borders.
        BorderNoClient_Height = frmMain.Size.Height - frmMain.ClientSize.Height

        '-- Place the frmPlotTheFloodway form right below the frmMain form.
        Me.Top = frmMain.Location.Y + BorderNoClient_Height + frmMain.MenuStrip1.Size.Height

        '-- Determine the new height.
        Me.Height = frmMain.Panel1.Height - 10

        '-- Determine the amount of space needed for the left edge of the form.
        Dim BorderNoClient_Width As Single
        ' This covers both side borders, e.g. 1040 - 1024 = 16, not only the left edge.
        BorderNoClient_Width = frmMain.Size.Width - frmMain.ClientSize.Width

        '-- Place the frmPlotTheFloodway form right below the frmMain form.
        Me.Left = frmMain.Location.X + BorderNoClient_Width

        '-- Determine the new width.
        Me.Width = frmMain.Panel1.Width - 10

    End Sub

    Private Sub frmPlotTheFloodway_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        '-- If we are in the process of resizing the form window, stop running the code.
        If ResizingForm = True Then
            ' Skipping here avoids a full replot on every repaint while the window is dragged.
            Exit Sub
        End If

        PlotTheData()

    End Sub
    Private Sub frmPlotTheFloodway_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin

        '-- User is changing the form size, pause the updating of the plot.
        ResizingForm = True

    End Sub
    Private Sub frmPlotTheFloodway_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        '-- User has finished changing the form size, restart the updating of the plot.
        ResizingForm = False

        '-- Refresh (Repaint) the plot.
        PlotTheData()

    End Sub

    ''' <summary>
    ''' One-shot: each time the timer is enabled it replots exactly once.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        '-- Disable the timer, so it doesn't continue to fire.
        Timer1.Enabled = False

        '-- Refresh (Repaint) the plot.
        PlotTheData()

    End Sub
End Class
