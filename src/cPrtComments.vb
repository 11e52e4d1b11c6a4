Imports System
Imports System.Drawing.Printing
Imports System.Drawing


''' <summary>
''' Wraps AdditionalComments into page-width lines once, then prints them over as many pages as
''' needed. Set ev to the current page's event args before each call, because margins and
''' Graphics are read from it.
''' </summary>
Public Class cPrtComments

    Public ev As PrintPageEventArgs 'holds the event parms so it can be used in two subs.

    Public AreAdditionalComments As Boolean = False 'true if TW A4 has additional comments 
    Public AdditionalComments As String = ""
    Public PrintDone As Boolean = False 'true when it has finished printing the additional comments

    Public PrintFont As Font
    Public leftMargin As Single

    Public PrintWidth As Single 'width of printable region
    Public txtbod() As String
    Public printlines() As String
    Public numprintlines As Integer
    Public ub As Integer
    Public ub2 As Integer
    Public txtlines() As String
    Public i As Integer
    Public j As Integer
    Public printlinewidth As Single
    Public y2 As Single
    Public pageend As Single
    Public lineshift As Single = 0.0

    Public sf As New StringFormat
    Public lastlineprinted As Integer

    Public Sub ProcessAdditionalComments()
        lastlineprinted = 0 ' 0 based number
        AreAdditionalComments = True
        PrintDone = False

        ' Whitespace-only comments end here, before ev or PrintFont is read.
        If AdditionalComments.Trim = "" Then
            AreAdditionalComments = False
            PrintDone = True
            Exit Sub
        End If

        leftMargin = ev.MarginBounds.Left
        PrintWidth = ev.MarginBounds.Right - ev.MarginBounds.Left
        lineshift = 1.1 * PrintFont.GetHeight(ev.Graphics)

        'need these
        ReDim txtbod(0)
        pageend = ev.MarginBounds.Bottom
        printlinewidth = PrintWidth

        modTextHandling.TextToBodies((AdditionalComments), txtbod)
        ub = UBound(txtbod)
        numprintlines = 0
        ReDim printlines(0)
        Dim i As Integer = 0
        Dim j As Integer = 0

        ' txtbod and txtlines are read from index 1; element 0 is not used.
        For i = 1 To ub 'first on -- never one ?
            'convert jth line to fewer "print" lines
            modTextHandling.BodiesToPrintLines2(printlinewidth, txtbod(i), txtlines, ev, PrintFont)
            ub2 = UBound(txtlines)
            ' printlines grows by ub2 for each body. Index 0 stays empty, so the text lives in
            ' printlines(1..numprintlines).
            ReDim Preserve printlines(numprintlines + ub2)
            For j = 1 To ub2
                printlines(numprintlines + j) = txtlines(j)
            Next
            numprintlines += ub2
        Next
        ' If every body wraps to no lines, this is handled the same as empty comments.
        If numprintlines < 1 Then
            AreAdditionalComments = False
            PrintDone = True
            Exit Sub
        End If

    End Sub

    Public Sub PrintTheHeader(ByRef ypos As Single, ByVal FirstPage As Boolean)

        'and print the appropriate header to the window and screen

        Dim s As String
        Dim y1 As Single = 0.0
        Dim x1 As Single = 0.0
        y1 = ypos
        ' 1.8181818 is 2/1.1, so on the first page the header drops two font heights. With a
        ' font height of 10, lineshift is 11 and the drop is 20.
        If FirstPage Then y1 += lineshift * 1.8181818181818181
        s = "Method:"
        x1 = leftMargin
        ev.Graphics.DrawString(s, PrintFont, Brushes.Black, x1, y1, sf)
        ypos = y1 + lineshift

    End Sub
    Public Sub PrintTheLines(ByRef ypos As Single)
        If lastlineprinted >= numprintlines Then
            PrintDone = True
            Exit Sub
        End If
        ' If the first line would pass pageend, nothing is drawn.
        If ypos + lineshift > pageend Then Exit Sub 'are there any that fit?
        Dim i As Integer = 0
        Dim x As Single = 0.0
        Dim y As Single = 0.0
        y = ypos
        ' y advances before drawing, so the first line lands one lineshift below ypos.
        For i = lastlineprinted + 1 To numprintlines
            x = leftMargin
            y += lineshift
            ev.Graphics.DrawString(printlines(i), PrintFont, Brushes.Black, x, y, sf)
            lastlineprinted = i
            ypos = y
            If lastlineprinted >= numprintlines Then PrintDone = True : Exit Sub
            ' Stops when the next line would pass pageend. lastlineprinted keeps the position,
            ' so the next page's call resumes at the following line.
            If y + lineshift > pageend Then Exit Sub 'out of room on this page
        Next
        ypos = y
    End Sub

End Class
