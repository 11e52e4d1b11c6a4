''' <summary>
''' Road grade overflow plot window, shared by the left and right overbank. RoadGradePlot must be
''' set before the form paints, since every handler calls it without a null check.
''' </summary>
Public Class frmRoadGradeProfileOTPlot

    '*******  Constants, variables and arrays.  *******

    '* Booleans. *
    Public ResizingForm As Boolean  '-- Tracks whether the user is resizing the frmRoadGradeProfileOTPlot window.
    ''' <summary>
    ''' Chooses the print job; False prints the right overbank plot.
    ''' </summary>
    Public IsLeftOverBank As Boolean

    '* Objects. *
    Public RoadGradePlot As cPlotOverbankRoadGradeProfile

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Hide()
    End Sub

    Private Sub frmRoadGradeProfileOTPlot_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '-- Instead of closing the window, Cancel the close and hide.
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        e.Cancel = True     '-- Cancel the attempt to close the form.
        ' Because the form is never closed, Load runs only on the first Show, so the window keeps
        ' its first placement.
        Me.Hide()

    End Sub
    Private Sub btnPlotTheFloodway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheFloodway.Click
        ' Refresh repaints the panel at once with its white background, erasing the old plot
        ' before it is drawn again.
        Panel1.Refresh()
        RoadGradePlot.PlotTheData()
    End Sub
    ''' <summary>
    ''' WhichToPrint is set before the modal dialog opens; ShowDialog blocks until that dialog
    ''' closes.
    ''' </summary>
    Private Sub btnPrintThePlot_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintThePlot.Click

        '-- Set the variables to define which plot to print.
        If IsLeftOverBank Then
            frmSelectPrinter1.WhichToPrint = WhatToPrint.RoadGradeProfilePlotOTLeft
        Else
            frmSelectPrinter1.WhichToPrint = WhatToPrint.RoadGradeProfilePlotOTRight
        End If

        '-- Display the form.
        frmSelectPrinter1.ShowDialog()

    End Sub

    ''' <summary>
    ''' Same placement as the floodway window: below the frmMain title bar and menu, and 10 pixels
    ''' smaller than frmMain.Panel1.
    ''' </summary>
    Private Sub frmRoadGradeProfileOTPlot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        '-- Determine the amount of space needed for the edges of the form.
        Dim BorderNoClient_Height As Single
        BorderNoClient_Height = frmMain.Size.Height - frmMain.ClientSize.Height

        '-- Place the frmRoadGradeProfileOTPlot right below the frmMain form.
        Me.Top = frmMain.Location.Y + BorderNoClient_Height + frmMain.MenuStrip1.Size.Height

        '-- Determine the new height.
        Me.Height = frmMain.Panel1.Height - 10

        '-- Determine the amount of space needed for the left edge of the form.
        Dim BorderNoClient_Width As Single
        BorderNoClient_Width = frmMain.Size.Width - frmMain.ClientSize.Width

        '-- Place the frmRoadGradeProfileOTPlot right below the frmMain form.
        Me.Left = frmMain.Location.X + BorderNoClient_Width

        '-- Determine the new width.
        Me.Width = frmMain.Panel1.Width - 10

    End Sub
    Private Sub frmRoadGradeProfileOTPlot_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        '-- If we are in the process of resizing the form window, stop running the code.
        If ResizingForm = True Then
            ' While dragging, painting is skipped; ResizeEnd clears the panel and redraws once.
            Exit Sub
        End If

        '-- Refresh (Repaint) the plot.
        Panel1.Refresh()
        RoadGradePlot.PlotTheData()

    End Sub
    Private Sub frmRoadGradeProfileOTPlot_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin

        '-- User is changing the form size, pause the updating of the plot.
        ResizingForm = True

    End Sub
    Private Sub frmRoadGradeProfileOTPlot_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        '-- User has finished changing the form size, restart the updating of the plot.
        ResizingForm = False

        '-- Refresh (Repaint) the plot.
        Panel1.Refresh()
        RoadGradePlot.PlotTheData()

    End Sub

    ''' <summary>
    ''' One-shot: each time the timer is enabled it replots exactly once.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        '-- Disable the timer, so it doesn't continue to fire.
        Timer1.Enabled = False

        '-- Refresh (Repaint) the plot.
        RoadGradePlot.PlotTheData()

    End Sub

End Class
