Module modTools
    ''' <summary>
    ''' Handles bringing non-modal forms to the front and back
    ''' </summary>
    Public Sub ShowAForm(ByVal TheForm As Form)


        ' Shows the form if hidden, restores it if minimized, then raises it above the other
        ' windows.
        If TheForm.Visible = False Then
            TheForm.Show()
        End If
        If TheForm.WindowState = FormWindowState.Minimized Then
            TheForm.WindowState = FormWindowState.Normal
        End If
        TheForm.BringToFront()

    End Sub

    Public Sub GetSiteIDInfo(ByRef tmptext() As String)
        ' Seven entries: 0 is the bare title, 1 to 6 are indented labelled lines; the date has no
        ' time part and the county is upper case.
        ReDim tmptext(6)
        tmptext(0) = frmSiteIdentification1.txtProjectTitle.Text.Trim
        tmptext(1) = "   Date: " + CStr(frmSiteIdentification1.DateTimePicker1.Value.Date)
        tmptext(2) = "   County: " + frmSiteIdentification1.cmboCounty.Text.Trim.ToUpper
        tmptext(3) = "   Design No.: " + frmSiteIdentification1.txtDesignNumber.Text.Trim
        tmptext(4) = "   Project: " + frmSiteIdentification1.txtProjectNumber.Text.Trim
        tmptext(5) = "   By: " + frmSiteIdentification1.txtDesignedBy.Text.Trim
        tmptext(6) = "   Over: " + frmSiteIdentification1.txtOver.Text.Trim

    End Sub

    Public Sub SetPlottingRange(ByVal MinDatVal As Double, ByVal MaxDatVal As Double, ByRef MinPlotVal As Double, _
                                ByRef MaxPlotVal As Double, ByRef mlNumMajorLines As Integer, ByRef lNumLabelDigits As Integer)
        'This sub determines how to spread the data axis.
        'Data in, MinDatVal, MaxDatVal - minimum and maximim values to be plotted
        'Data out, MinPlotVal, MaxPlotVal - minimum and maximum adjusted values to be plotted
        'Data out, mlNumMajorLines = number of intervals
        'return lNumLabelDigits = number of digits if decimal (e.g. 3 digits is 0.001)

        Dim Interval As Double '' step interval, 1, 2 or 5 * i
        Dim DateRange As Double '' data range, maximum difference to be plotted
        Dim testrangereal As Double '' testing limits for Majorlines
        Dim testrangereal2 As Double '' testing limits for Majorlines

        mlNumMajorLines = 0
        ' The scaling below assumes MaxDatVal is greater than MinDatVal.
        DateRange = MaxDatVal - MinDatVal
        ' A constant series takes its span from the size of MaxDatVal.
        If DateRange = 0 Then
            DateRange = Math.Abs(MaxDatVal)
        End If

        Interval = 0
        Dim lScale As Double = 10
        '' find a factor 10 ^ i in which 4 <= (DateRange / 10 ^ i) <= 50

        While (4 * lScale > DateRange)
            ' Shrinks lScale from 10 by factors of 10 until 4 * lScale <= range; for ranges of 40
            ' or more it stays 10 and the next loop grows it.
            lScale = (lScale / 10)
        End While

        '' loop in case data range is too large, i.e. lScale increases
        While True
            '' try interval of 1 unit times factor
            testrangereal = 4 * lScale
            testrangereal2 = 10 * lScale
            ' Steps of 1, 2 and 5 times lScale cover ranges of 4-10, 8-20 and 20-50 lScale; the
            ' first match wins, so a step of 1 is preferred where they overlap.
            If ((DateRange >= testrangereal) AndAlso (DateRange <= testrangereal2)) Then
                Interval = lScale
                Exit While
            End If

            '' try interval of 2 units times factor
            testrangereal = 8 * lScale
            testrangereal2 = 20 * lScale
            If ((DateRange >= testrangereal) AndAlso (DateRange <= testrangereal2)) Then
                Interval = (2 * lScale)
                Exit While
            End If

            '' try interval of 5 units times factor
            testrangereal = 20 * lScale
            testrangereal2 = 50 * lScale
            If ((DateRange >= testrangereal) AndAlso (DateRange <= testrangereal2)) Then
                Interval = (5 * lScale)
                Exit While
            End If

            lScale = lScale * 10
        End While
        ' MaxPlotVal moves only in whole intervals, ending at the smallest multiple of Interval
        ' that is at least MaxDatVal.
        MaxPlotVal = Interval

        '' fit valid interval to max_plot_val
        While (MaxPlotVal > MaxDatVal)
            MaxPlotVal = MaxPlotVal - Interval
        End While

        '' conform to lines
        While (MaxPlotVal < MaxDatVal)
            MaxPlotVal = MaxPlotVal + Interval
        End While

        ' Starts one interval below MaxPlotVal, so there is always at least one interval;
        ' mlNumMajorLines counts the intervals. Example: data 3 to 47 gives range 44, Interval 10,
        ' plot 0 to 50 and 5 intervals.
        MinPlotVal = MaxPlotVal - Interval
        mlNumMajorLines = 1

        '' fit valid interval to min_plot_val
        While (MinPlotVal > MinDatVal)
            '' conform to lines
            MinPlotVal = MinPlotVal - Interval
            mlNumMajorLines = mlNumMajorLines + 1
        End While
        lNumLabelDigits = 0

        '' determine precision of numbers on xand y axis labels
        If (Interval < 1) Then
            ' Label decimals follow the interval: 0.2 gives 1 digit and 0.05 gives 2.
            lScale = 0.1
            lNumLabelDigits = 1
            While (lScale > Interval)
                lScale = (lScale / 10)
                lNumLabelDigits = lNumLabelDigits + 1
            End While
        End If

    End Sub

    Public Function ReplaceQuotes(ByVal txtin As String) As String
        Dim txtout As String
        ' Nothing, empty or all-space input returns "" rather than the spaces.
        If (String.IsNullOrEmpty(txtin)) Then
            txtout = ""
            Return txtout
        End If
        If (Trim(txtin) = "") Then
            txtout = ""
            Return txtout
        End If

        Dim st, SE As String
        Dim i As Integer
        ' Each double quote becomes two single quotes; the replacement contains no double quote,
        ' so the loop ends.
        i = InStr(1, txtin, Chr(34), CompareMethod.Text)
        While i > 0
            st = Left(txtin, i - 1)
            SE = Right(txtin, Len(txtin) - i)
            txtin = st + "''" + SE
            i = InStr(1, txtin, Chr(34), CompareMethod.Text)
        End While
        txtout = txtin
        Return txtout
    End Function


End Module
