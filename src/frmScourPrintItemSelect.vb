''' <summary>
''' Copies the three section checkboxes into the print flags of either the no-overtopping or the
''' overtopping print module, chosen by CalledFromNoOT, which the caller must set beforehand. It
''' then opens frmSelectPrinter1 with the matching WhichToPrint value.
''' </summary>
Public Class frmScourPrintItemSelect
    Public CalledFromNoOT As Boolean

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnPrint_Click(sender As System.Object, e As System.EventArgs) Handles btnPrint.Click
        If CalledFromNoOT Then
            'No overtopping here
            modPrintScourResultsNoOT.PrintSummary = chkScourEstimates.Checked
            modPrintScourResultsNoOT.PrintDetails = chkDetails.Checked
            modPrintScourResultsNoOT.PrintCoefficients = chkCoefficients.Checked
            ' The flags are assigned before the printer dialog opens so that printing reads the
            ' current checkbox choices.
            frmSelectPrinter1.WhichToPrint = WhatToPrint.ScourResultsNoOT
            frmSelectPrinter1.ShowDialog()
        Else
            modPrintScourResultsOT.PrintSummary = chkScourEstimates.Checked
            modPrintScourResultsOT.PrintDetails = chkDetails.Checked
            modPrintScourResultsOT.PrintCoefficients = chkCoefficients.Checked
            frmSelectPrinter1.WhichToPrint = WhatToPrint.ScourResultsOT
            frmSelectPrinter1.ShowDialog()
        End If
    End Sub
End Class
