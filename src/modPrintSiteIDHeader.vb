''' <summary>
''' Draws the text returned by SiteIDString in a 9-point font, centered on the page. The caller's
''' ypos is read but not advanced, so the caller must move below this line itself.
''' </summary>
Module modPrintSiteIDHeader


    Public Sub PrintSiteIDHeader(ByRef ypos As Single, ByVal ev As System.Drawing.Printing.PrintPageEventArgs)
        ' Prints the site identification string centered on the page

        Dim HeaderFont As New Font("Times New Roman", 9)

        Dim xpos As Single = ev.MarginBounds.Left

        Dim LineHeight As Single = 0

        Dim sf As New StringFormat

        Dim StrLength As Single = 0

        Dim Ypos2 As Single = 0

        LineHeight = ev.Graphics.MeasureString("F", HeaderFont).Height

        Dim TotalString As String

        TotalString = SiteIDString()

        StrLength = ev.Graphics.MeasureString(TotalString, HeaderFont).Width

        Ypos2 = ypos

        ' Centering uses PageBounds, the full sheet, not the margins. This value replaces the
        ' margin-based starting xpos.
        xpos = CSng(ev.PageBounds.Width / 2 - StrLength / 2)

        ev.Graphics.DrawString(TotalString, HeaderFont, Brushes.Black, xpos, Ypos2, sf)

    End Sub


End Module
