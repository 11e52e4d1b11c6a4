''' <summary>
''' Printing through the print dialog to the CUPS PDF printer (see the README): each job's text is
''' read back from its PDF file.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' Presses printButton, whose handler shows the print dialog, and answers the dialog with the
    ''' button that answer picks. Returns False when the dialog's modal loop did not end by itself.
    ''' </summary>
    Private Shared Function AnswerPrintDialog(ByVal printButton As Button, ByVal answer As Func(Of Button)) As Boolean
        Dim ticks As Integer = 0
        Dim t As New System.Windows.Forms.Timer()
        t.Interval = 100
        AddHandler t.Tick, Sub()
                               ticks += 1
                               If ticks = 3 Then answer().PerformClick()
                               If ticks = 50 Then frmSelectPrinter1.DialogResult = DialogResult.Abort
                           End Sub
        t.Start()
        printButton.PerformClick()
        t.Stop()
        Return ticks < 50 AndAlso Not frmSelectPrinter1.Visible AndAlso My.Forms.frmMain.Enabled
    End Function

    ''' <summary>
    ''' The text of the PDF file that the printer writes after the given time.
    ''' </summary>
    Private Shared Function PrintedText(ByVal since As DateTime) As String
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        For i = 1 To 100
            Dim pdf = If(IO.Directory.Exists(folder), New IO.DirectoryInfo(folder).GetFiles("*.pdf").Where(Function(f) f.LastWriteTimeUtc >= since AndAlso f.Length > 0).OrderBy(Function(f) f.LastWriteTimeUtc).FirstOrDefault(), Nothing)
            If pdf IsNot Nothing Then
                Threading.Thread.Sleep(300)
                Dim p = Process.Start(New ProcessStartInfo("pdftotext", "-layout """ & pdf.FullName & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim text = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                pdf.Delete()
                Return text
            End If
            Threading.Thread.Sleep(200)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub SiteIdDesignQAndPlotPrintInOneRun()
        Dim texts As New List(Of String)
        Messages(Sub()
                     OpenProject("sample.ibh")
                     frmSiteIdentification1.Show()
                     frmSiteIdentification1.txtAdditionalComments.Text = "First comment line." & vbLf & "Second comment line."
                     frmDesignQTable1.Show()
                     frmFloodway1.Show()
                     frmFloodway1.btnComputeFloodway.PerformClick()
                     frmFloodway1.dgFloodwayCalcs.CurrentCell = frmFloodway1.dgFloodwayCalcs(1, 0)
                     frmFloodway1.btnPlotTheFloodway.PerformClick()
                     For Each b In {frmSiteIdentification1.btnPrint, frmDesignQTable1.btnPrint, frmPlotTheFloodway1.btnPrintThePlot, frmFloodway1.btnPrintTheTable}
                         Dim since = DateTime.UtcNow.AddSeconds(-1)
                         Assert.True(AnswerPrintDialog(b, Function() frmSelectPrinter1.btnPrint), b.Name)
                         texts.Add(PrintedText(since))
                     Next
                     frmPlotTheFloodway1.Hide()
                     Assert.True(AnswerPrintDialog(frmSiteIdentification1.btnPrint, Function() frmSelectPrinter1.btnCancel))
                 End Sub)
        Assert.Contains("Rte 12 over Dry Creek", texts(0))
        Assert.Contains("COUNTY: ADAMS", texts(0))
        Assert.Matches("First comment line\.\s*\n\s*Second comment line\.", texts(0))
        Assert.Contains("Regional regression equations", texts(1))
        Assert.Contains("ZALLEREL FLOODWAY", texts(2))
        Assert.Matches("Natural Stage \(ft\)\s+102\.73", texts(3))
    End Sub
End Class
