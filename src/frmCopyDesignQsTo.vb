Public Class frmCopyDesignQsTo

    ''' <summary>
    ''' Set this before Continue is clicked. A value that matches no case copies nothing, and the
    ''' dialog still closes.
    ''' </summary>
    Public WhichToCopyTo As CopyDesignQsTo = 0

    Public Sub CopyTheDesignQsToSelectedForm()
        ' -----------------------
        ' CHANGE HISTORY
        ' 11/27/06 -- Created
        ' 11/30/06 -- Added sub for backwaterOT
        '
        ' ------------------------
        Select Case WhichToCopyTo
            Case Is = CopyDesignQsTo.Floodway
                CopyToFloodway()
            Case Is = CopyDesignQsTo.Backwater
                CopyToBackwater()
            Case Is = CopyDesignQsTo.BackwaterOT
                CopyToBackwaterOT()
            Case Is = CopyDesignQsTo.Scour
                CopyToScour()
            Case Is = CopyDesignQsTo.ScourOT
                CopyToScourOT()
            Case Is = CopyDesignQsTo.ValleyStageCalcs
                CopyToValleyStageCals()

        End Select
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        CopyTheDesignQsToSelectedForm()
        ' Close runs only after the copy finishes, so the chosen calculation's table is filled
        ' before this dialog goes away.
        Me.Close()
    End Sub
    Public Sub CopyToFloodway()
        ' --------------------
        ' CHANGE HISTORY
        ' 09/13/06 -- Created
        '
        Dim QString As String = ""
        Dim RPString As String = ""

        ' An empty source exits before the Clear below, so the target keeps its earlier rows. A
        ' source whose rows all fail IsNumeric instead clears the target and leaves it empty.
        If DesignQTableDT.Rows.Count < 1 Then Exit Sub

        ' clear out the floodway data qs table before copying the values
        FloodwayDesignQsDataTable.Rows.Clear()

        ' next, copy the values from the DesignQTable
        For Each dr As DataRow In DesignQTableDT.Rows
            ' Extract the value for Q
            QString = dr.Item("Q").ToString.Trim
            ' The source column is "ReturnPeriod" but every target column is "Return Period". Keep
            ' both names in step with their tables.
            RPString = dr.Item("ReturnPeriod").ToString.Trim

            ' add a row
            If IsNumeric(QString) Then
                ' Only rows whose trimmed Q passes IsNumeric are copied, in source order. The
                ' return period is copied as text without a check, so it may be blank.
                Dim NewDR As DataRow
                NewDR = FloodwayDesignQsDataTable.NewRow
                NewDR.Item("Q") = QString
                NewDR.Item("Return Period") = RPString
                FloodwayDesignQsDataTable.Rows.Add(NewDR)
            End If

        Next

    End Sub
    Public Sub CopyToBackwater()
        ' --------------------
        ' CHANGE HISTORY
        ' 09/13/06 -- Created
        '
        Dim QString As String = ""
        Dim RPString As String = ""

        ' Same rules as CopyToFloodway, with the backwater table as the target.
        If DesignQTableDT.Rows.Count < 1 Then Exit Sub

        ' clear out the backwater design qs table before copying the values
        modBackWater.BackwaterDesignQsDT.Rows.Clear()

        ' next, copy the values from the DesignQTable
        For Each dr As DataRow In DesignQTableDT.Rows
            ' Extract the value for Q
            QString = dr.Item("Q").ToString.Trim
            RPString = dr.Item("ReturnPeriod").ToString.Trim

            ' add a row
            If IsNumeric(QString) Then
                Dim NewDR As DataRow
                NewDR = modBackWater.BackwaterDesignQsDT.NewRow
                NewDR.Item("Q") = QString
                NewDR.Item("Return Period") = RPString
                modBackWater.BackwaterDesignQsDT.Rows.Add(NewDR)
            End If

        Next

    End Sub
    ''' <summary>
    ''' The five CopyTo subs differ only in their target table. Any change to the filtering or the
    ''' column names must be made in all of them.
    ''' </summary>
    Public Sub CopyToBackwaterOT()
        ' This sub is added because the BackwaterOT form has its own Design Q variables
        ' --------------------
        ' CHANGE HISTORY
        ' 09/13/06 -- Created
        '
        Dim QString As String = ""
        Dim RPString As String = ""

        If DesignQTableDT.Rows.Count < 1 Then Exit Sub

        ' clear out the backwaterOT design qs table before copying the values
        modBackwaterOT.BackwaterDesignQsDT.Rows.Clear()

        ' next, copy the values from the DesignQTable
        For Each dr As DataRow In DesignQTableDT.Rows
            ' Extract the value for Q
            QString = dr.Item("Q").ToString.Trim
            RPString = dr.Item("ReturnPeriod").ToString.Trim

            ' add a row
            If IsNumeric(QString) Then
                Dim NewDR As DataRow
                NewDR = modBackwaterOT.BackwaterDesignQsDT.NewRow
                NewDR.Item("Q") = QString
                NewDR.Item("Return Period") = RPString
                modBackwaterOT.BackwaterDesignQsDT.Rows.Add(NewDR)
            End If

        Next

    End Sub

    Public Sub CopyToScour()

        Dim QString As String = ""
        Dim RPString As String = ""

        If DesignQTableDT.Rows.Count < 1 Then Exit Sub

        ' clear out the scour design qs table before copying the values
        modScour.ScourDesignQsDT.Rows.Clear()

        ' next, copy the values from the DesignQTable
        For Each dr As DataRow In DesignQTableDT.Rows
            ' Extract the value for Q
            QString = dr.Item("Q").ToString.Trim
            RPString = dr.Item("ReturnPeriod").ToString.Trim

            ' add a row
            If IsNumeric(QString) Then
                Dim NewDR As DataRow
                NewDR = modScour.ScourDesignQsDT.NewRow
                NewDR.Item("Q") = QString
                NewDR.Item("Return Period") = RPString
                modScour.ScourDesignQsDT.Rows.Add(NewDR)
            End If

        Next

    End Sub
    Public Sub CopyToScourOT()
        ' This sub is needed to support the ScourOT form which has its own 
        ' Design Q variables
        Dim QString As String = ""
        Dim RPString As String = ""

        If DesignQTableDT.Rows.Count < 1 Then Exit Sub

        ' clear out the scourOT design qs table before copying the values
        modScourOT.ScourDesignQsDT.Rows.Clear()

        ' next, copy the values from the DesignQTable
        For Each dr As DataRow In DesignQTableDT.Rows
            ' Extract the value for Q
            QString = dr.Item("Q").ToString.Trim
            RPString = dr.Item("ReturnPeriod").ToString.Trim

            ' add a row
            If IsNumeric(QString) Then
                Dim NewDR As DataRow
                NewDR = modScourOT.ScourDesignQsDT.NewRow
                NewDR.Item("Q") = QString
                NewDR.Item("Return Period") = RPString
                modScourOT.ScourDesignQsDT.Rows.Add(NewDR)
            End If

        Next

    End Sub
    Public Sub CopyToValleyStageCals()

        Dim QString As String = ""
        Dim RPString As String = ""

        ' An empty source leaves the valley stage table untouched, because this exit comes before
        ' the Clear.
        If DesignQTableDT.Rows.Count < 1 Then Exit Sub

        ' clear out the valley stage calcs data table before copying the values
        ValleyStageCalcsDataTable.Rows.Clear()

        ' next, copy the values from the DesignQTable
        For Each dr As DataRow In DesignQTableDT.Rows
            ' Extract the value for Q
            QString = dr.Item("Q").ToString.Trim
            RPString = dr.Item("ReturnPeriod").ToString.Trim

            ' add a row
            If IsNumeric(QString) Then
                Dim NewDR As DataRow
                NewDR = ValleyStageCalcsDataTable.NewRow
                NewDR.Item("Q") = QString
                NewDR.Item("Return Period") = RPString
                ValleyStageCalcsDataTable.Rows.Add(NewDR)
            End If

        Next

    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
