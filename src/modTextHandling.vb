Module modTextHandling
    ''' <summary>
    ''' Breaks a text into an array of lines: tabs become spaces and the text is split at CRLF, CR
    ''' or LF (a Mono TextBox separates its lines with LF alone). Element 0 stays empty and
    ''' trailing blank lines are dropped.
    ''' </summary>
    Public Sub TextToBodies(ByRef TextIn As String, ByRef TextOut() As String)
        Dim St As String
        Dim i As Integer
        Dim SS As String
        Dim Lines As Integer
        Dim SE As String

        ReDim TextOut(0)
        TextOut(0) = ""
        If (Trim(TextIn) = "") Then Exit Sub

        '--- turn CRLF and LF line ends into CR
        SS = TextIn.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)

        '--- replace tabs with spaces
        i = 0
        i = InStr(1, SS, vbTab, CompareMethod.Text)

        While (i > 0)
            St = Left(SS, (i - 1))
            SE = Mid(SS, (i + 1))
            ' Each tab becomes ten spaces.
            SS = St + "          " + SE
            If (SS = "") Then
                Exit While
            End If
            i = InStr(1, SS, vbTab, CompareMethod.Text)
        End While
        Lines = 0
        i = 0
        i = InStr(1, SS, vbCr, CompareMethod.Text)

        While (i > 0)
            St = Left(SS, (i - 1))
            Lines = (Lines + 1)
            ' Lines start at index 1 and element 0 stays empty; for example "a" CRLF "b" CRLF
            ' gives {"", "a", "b"}.
            ReDim Preserve TextOut(Lines)
            TextOut(Lines) = St
            SE = Mid(SS, (i + 1))
            SS = SE

            If (SS = "") Then
                Exit While
            End If

            i = InStr(1, SS, vbCr, CompareMethod.Text)
        End While

        If (SS <> "") Then
            Lines = (Lines + 1)
            ReDim Preserve TextOut(Lines)
            TextOut(Lines) = SS
        End If

        '--- remove trailing blank lines
        For i = Lines To 1 Step -1

            ' Only trailing blank lines are dropped; blank lines inside the text are kept, and if
            ' every line is blank only element 0 remains.
            If (Trim(TextOut(i)) <> "") Then
                Exit For
            End If

            Lines = (Lines - 1)
            ReDim Preserve TextOut(Lines)
        Next i
    End Sub

    Public Sub BodiesToPrintLines2(ByRef LineWidth As Single, ByRef TextIn As String, ByRef TextOut() As String, _
                                   ByVal ev As System.Drawing.Printing.PrintPageEventArgs, ByVal printFont As Font)

        Dim i As Integer
        Dim Lines As Integer
        Dim SW As Single
        Dim TmpIn As String

        Dim mlen As Integer

        '--- process a single record that has been split into a body array
        '--- return a list of paragraphs.  Each paragraph fits within the
        '--- linewidth, and is separated at the last space or comma.

        Lines = 0
        ReDim TextOut(0)
        ' Wrapped lines start at index 1; blank input still yields one " " line at index 1 so the
        ' caller prints a blank line.
        TextOut(0) = " "
        TmpIn = RTrim(TextIn)
        If (Trim(TmpIn) = "") Then
            ReDim TextOut(1)
            TextOut(1) = " "
            Exit Sub
        End If


        mlen = Len(TmpIn)
        i = 1

        While (i <= mlen)
            ' Compared directly with LineWidth, so LineWidth must be in the same units
            ' MeasureString returns for this Graphics.
            SW = ev.Graphics.MeasureString(Left(TmpIn, i), printFont).Width

            If (SW > LineWidth) Then
                Dim LastFit As Integer = i - 1

                ' Backs up to the last space or comma at or before the overflowing character; that
                ' character stays at the end of the current line.
                While (i > 0 AndAlso (Mid(TmpIn, i, 1) <> " " And Mid(TmpIn, i, 1) <> ","))
                    i = i - 1
                End While
                ' With no space or comma, the line is cut at the last character that fit;
                ' Max(...,1) keeps at least one character so the loop always advances.
                If i = 0 Then i = Math.Max(LastFit, 1)

                Lines = (Lines + 1)
                ReDim Preserve TextOut(Lines)
                TextOut(Lines) = Left(TmpIn, i)
                If Len(TmpIn) = i Then
                    TmpIn = ""
                    Exit While
                Else
                    TmpIn = Mid(TmpIn, (i + 1))
                    i = 1
                    mlen = Len(TmpIn)
                End If

            Else
                i = i + 1
            End If
        End While

        If (TmpIn <> "") Then

            Lines = (Lines + 1)

            ReDim Preserve TextOut(Lines)

            TextOut(Lines) = TmpIn

        End If

    End Sub



End Module
