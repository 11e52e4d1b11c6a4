Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Prints the site identification page: a bold title, a column of labelled fields read from the
''' site identification form, then any additional comments, which may run onto more pages.
''' SendToPrinter builds a PrintDocument, wires BeginPrint and PrintPage, and either previews or
''' prints it. BeginPrint sets FirstPage so every job begins with the title page. The first
''' PrintPage call draws the title and data, builds a new AddComments object from the form's comment
''' box, and prints its heading and as many lines as fit. Later calls reuse that same object until
''' its PrintDone is set, and HasMorePages follows PrintDone at the end of each page.
''' </summary>
Module modPrintSiteIdentification

    ''' <summary>
    ''' This public field is separate from the scour module's private FirstPage. Both modules
    ''' declare a public SendToPrinter in QUANOVIO, so callers must qualify it with the module name.
    ''' </summary>
    Public FirstPage As Boolean
    ''' <summary>
    ''' Assigned on the first page of each job and kept between PrintPage calls. Later pages read
    ''' its AreAdditionalComments and PrintDone, so it must not be replaced in the middle of a job.
    ''' </summary>
    Public AddComments As cPrtSiteIDAddComments

    ''' <summary>
    ''' When DoPreview is True, the pages are shown in a PrintPreviewDialog; when False, they go
    ''' straight to the printer named by SelectedPrinter. Any exception is shown in a message box
    ''' rather than passed to the caller.
    ''' </summary>
    Public Sub SendToPrinter(ByVal DoPreview As Boolean)
        Try

            Dim pd As New PrintDocument
            pd.PrinterSettings.PrinterName = SelectedPrinter
            AddHandler pd.PrintPage, AddressOf pd_PrintPage
            AddHandler pd.BeginPrint, AddressOf pd_BeginPrint

            If DoPreview Then
                Using dlg As New PrintPreviewDialog()
                    dlg.Document = pd
                    dlg.ShowDialog()
                End Using
                pd.Dispose()
            Else
                pd.Print()
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Runs before the first page of every job, so a repeated preview render, or a print after a
    ''' preview, starts again on the title page.
    ''' </summary>
    Private Sub pd_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        FirstPage = True
    End Sub

    Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)

        ' Every page starts at the top margin. MainTitlePos is the running y position passed ByRef
        ' through the drawing helpers, so each helper continues below the previous one.
        Dim ypos As Single = ev.MarginBounds.Top

        Dim MainTitlePos As Single

        MainTitlePos = ypos

        ' Cleared first so that a page with no comments, or one that prints the last comment line,
        ' ends the job.
        ev.HasMorePages = False

        If FirstPage Then

            PrintMainTitle(MainTitlePos, ev)

            PrintMainData(MainTitlePos, ev)

            ' Creating a new object on each first page drops any comment progress left from an
            ' earlier job.
            AddComments = New cPrtSiteIDAddComments

            AddComments.AdditionalComments = frmSiteIdentification1.txtAdditionalComments.Text.Trim
            AddComments.PrintFont = New Font("Times New Roman", 12)

            ' ev is a new object on every page, so it is given to AddComments before each call
            ' that draws.
            AddComments.ev = ev
            AddComments.ProcessAdditionalComments()


            ' With no comments the job ends after one page. Returning here skips the FirstPage
            ' reset below, but BeginPrint sets it again before the next job.
            If AddComments.AreAdditionalComments = False Then
                Exit Sub
            End If

            ' The first page passes True to PrintTheHeader; continuation pages pass False.
            AddComments.PrintTheHeader(MainTitlePos, True)

            If AddComments.PrintDone = False Then
                AddComments.ev = ev
                AddComments.PrintTheLines(MainTitlePos)
                If AddComments.PrintDone Then
                    ev.HasMorePages = False
                Else
                    ev.HasMorePages = True
                End If
            End If

        End If

        ' Clearing FirstPage and returning keeps the continuation code below from drawing on the
        ' page the first-page block has just filled.
        If FirstPage Then
            FirstPage = False
            Exit Sub
        End If


        ' AddComments is assigned only on the first page, so these later pages rely on the first
        ' page having run earlier in the same job.
        If AddComments.AreAdditionalComments = False Then
            Exit Sub
        End If


        ' Continuation pages skip the title and data. They reprint the heading from the top
        ' margin, then resume the comment lines where the previous page stopped.
        If AddComments.PrintDone = False Then
            AddComments.ev = ev
            AddComments.PrintTheHeader(MainTitlePos, False)
            AddComments.PrintTheLines(MainTitlePos)
            If AddComments.PrintDone Then
                ev.HasMorePages = False
            Else
                ev.HasMorePages = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws the fixed bold title at the left margin and moves ypos down by one title line.
    ''' </summary>
    Private Sub PrintMainTitle(ByRef ypos As Single, ByVal ev As PrintPageEventArgs)

        Dim xpos As Single = ev.MarginBounds.Left


        Dim TitleFont As New Font("Times New Roman", 12, FontStyle.Bold)
        Dim LineHeight As Single = 0
        Dim StrLength As Single = 0
        Dim text2 As String = ""

        Dim sf As New StringFormat

        ' GetHeight(Graphics) gives the font's line spacing in page units, and the factor 1.1 adds
        ' a 10% gap. For example, a font height of 20 moves ypos down by 22.
        LineHeight = 1.1 * TitleFont.GetHeight(ev.Graphics)

        Dim MainTitleString As String
        MainTitleString = "ZALLEREL BRIDGE BACKWATER HYDRAULICS"

        ev.Graphics.DrawString(MainTitleString, TitleFont, Brushes.Black, xpos, ypos, sf)
        ypos += LineHeight
        TitleFont.Dispose()
        sf.Dispose()

    End Sub

    ''' <summary>
    ''' Draws two columns: labels right-aligned against ColPos, and form values left-aligned half a
    ''' character past it. Rows start one line below ypos. On return, ypos is the y of the last row,
    ''' not the line below it.
    ''' </summary>
    Private Sub PrintMainData(ByRef ypos As Single, ByVal ev As PrintPageEventArgs)

        Dim ColPos As Single = 0
        Dim DataFont As New Font("Times New Roman", 12)
        Dim sf As New StringFormat
        Dim xpos, halfspace As Single
        Dim LineHeight As Single = 0

        xpos = ev.MarginBounds.Left

        halfspace = 0
        ' halfspace is half the measured width of "F" in this font. It is the gap between each
        ' label and its value.
        halfspace = 0.5 * ev.Graphics.MeasureString("F", DataFont).Width

        LineHeight = 0
        LineHeight = 1.1 * DataFont.GetHeight(ev.Graphics)
        ' Each right-aligned label ends at ColPos, the left margin plus the measured width of
        ' "PROJECT NUMBER:". That label therefore starts exactly at the margin, and a label must
        ' be no wider than it to stay inside the margin.
        ColPos = ev.MarginBounds.Left + ev.Graphics.MeasureString("PROJECT NUMBER:", DataFont).Width

        Dim sText As String = ""
        Dim sText_Length As Single = 0
        Dim ypos2 As Single = 0

        ypos2 = ypos
        ypos2 += LineHeight


        sText = "PROJECT TITLE:"
        ' Despite its name, sText_Length holds an x coordinate. ColPos minus the label width
        ' right-aligns the label: with ColPos 250 and a label 60 wide, the label is drawn at x
        ' 190.
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.txtProjectTitle.Text.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight


        sText = "DATE:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ' Value.Date carries a midnight time, so CStr gives only the date, in the current
        ' culture's short format.
        sText = CStr(frmSiteIdentification1.DateTimePicker1.Value.Date)
        sText = sText.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight


        sText = "COUNTY:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.cmboCounty.Text.Trim.ToUpper
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight


        sText = "FILE NUMBER:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.txtFileNumber.Text.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight


        sText = "DESIGN NUMBER:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.txtDesignNumber.Text.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight

        sText = "PROJECT NUMBER:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.txtProjectNumber.Text.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight


        sText = "DESIGNED BY:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.txtDesignedBy.Text.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight

        sText = "OVER:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.txtOver.Text.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ' LineHeight is 1.1 font heights, and 1.1 × 1.8181... = 2. The gap before the legal
        ' description block is therefore two font heights.
        ypos2 += LineHeight * 1.8181818181818181


        ' This heading is drawn flush at the left margin rather than right-aligned, which sets it
        ' apart from the four rows below.
        sText = "LEGAL DESCRIPTION:"
        sText_Length = xpos
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight

        sText = "QUARTER:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.txtQuarter.Text.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight

        sText = "SECTION:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.txtSection.Text.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight

        sText = "TOWNSHIP:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.txtTownship.Text.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        ypos2 += LineHeight

        sText = "RANGE:"
        sText_Length = ColPos - ev.Graphics.MeasureString(sText, DataFont).Width
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)
        sText = frmSiteIdentification1.txtRange.Text.Trim
        sText_Length = ColPos + halfspace
        ev.Graphics.DrawString(sText, DataFont, Brushes.Black, sText_Length, ypos2, sf)

        ' Returns the y of the last row (RANGE), not the position below it. Anything the caller
        ' draws next starts at that y unless the caller advances first.
        ypos = ypos2
        DataFont.Dispose()
        sf.Dispose()

    End Sub

End Module
