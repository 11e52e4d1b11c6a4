''' <summary>
''' Prints one landscape page holding a valley cross-section plot, through a preview dialog or
''' straight to the selected printer. Callers set xdata and MarginScale first; the PrintPage handler
''' copies both into a new PlotCrossSection and hands it the page's event args to draw with.
''' </summary>
Module modPrintTheValleyCrossSectionPlot

    Public xdata As cXSectionData
    Public MarginScale As Double
    Private evPrinter As Printing.PrintPageEventArgs

    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        ' sends the output to the printer (screen, default printer)
        Try

            Dim pd As New Printing.PrintDocument
            pd.PrinterSettings.PrinterName = SelectedPrinter
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            pd.DefaultPageSettings.Landscape = True
            If DoPreview Then
                Using ppd As New PrintPreviewDialog
                    ppd.Document = pd
                    ppd.ShowDialog()
                End Using
            Else
                pd.Print()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, _
                             ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        ' This is the PrintPage event procedure

        Dim IDTop As Single = ev.MarginBounds.Top
        ' The site header starts a quarter of the way into the top margin, so a top margin of 100
        ' puts it at 25.
        Dim ytop As Single = IDTop / 4
        PrintSiteIDHeader(ytop, ev)
        If ytop < IDTop Then ytop = IDTop
        Dim t As New PlotCrossSection
        t.xdata = xdata
        t.MarginScale = MarginScale
        t.SendPlotToPrinter = True
        t.evPrinter = ev
        t.SendThePlotToPrinter()

    End Sub

End Module
