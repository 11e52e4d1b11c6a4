' Lists the installed printers in a combo box, then checks the chosen printer and hands the print
' job to a report module picked by WhichToPrint. The caller sets WhichToPrint and calls
' LoadThePrinters before showing the form. The Print button, or an outside call to the public
' SendToPrinter, checks the printer name first. It then stores the name in SelectedPrinter and
' dispatches to the report module. The preview checkbox value goes to every module as its only
' argument.
Imports System.Drawing.Printing

Public Class frmSelectPrinter

    ''' <summary>
    ''' Holds the report to print. New WhatToPrint gives the enumeration's default value, so
    ''' SendToPrinter uses that value unless a caller assigns this field.
    ''' </summary>
    Public WhichToPrint As WhatToPrint = New WhatToPrint


    ''' <summary>
    ''' Clears the combo box and refills it on each call, so reloading the same form instance never
    ''' adds duplicate entries. A new PrintDocument starts with the system default printer's
    ''' settings. That is why its PrinterSettings is used to find the default.
    ''' </summary>
    Public Sub LoadThePrinters()
        Dim pd As PrintDocument = New PrintDocument()

        ' Clear the list.
        cmboInstalledPrinters.Items.Clear()

        ' Fill the list box with the installed printers.
        For Each PrinterName As String _
        In PrinterSettings.InstalledPrinters
            cmboInstalledPrinters.Items.Add(PrinterName)
        Next PrinterName

        ' Select the default printer.
        If pd.PrinterSettings.IsDefaultPrinter Then
            ' Assigning Text selects the list item whose text matches the default printer's name.
            cmboInstalledPrinters.Text = pd.PrinterSettings.PrinterName
        Else
            ' Select the first item.
            If cmboInstalledPrinters.Items.Count > 0 Then _
                cmboInstalledPrinters.SelectedIndex = 0
        End If

        ' Clean up.
        pd = Nothing
    End Sub

    ''' <summary>
    ''' Ends the modal dialog; a dialog shown with ShowDialog is hidden, not disposed, so the form
    ''' and its choices stay alive for the next use.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Passes the work to the public SendToPrinter, so outside code can trigger the same check and
    ''' dispatch without a button click.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        SendToPrinter()
    End Sub
    ''' <summary>
    ''' Checks the printer before anything else. If the check fails, it returns early, leaving
    ''' SelectedPrinter and DialogResult unchanged and the dialog still open.
    ''' </summary>
    Public Sub SendToPrinter()
        Dim bPrintPreview As Boolean
        Dim pd As PrintDocument
        pd = New PrintDocument()
        ' The name comes from the combo box's Text, not its selected item. Text that matches no
        ' installed printer makes IsValid False.
        pd.PrinterSettings.PrinterName = Me.cmboInstalledPrinters.Text
        If pd.PrinterSettings.IsValid = False Then
            MessageBox.Show("Not a Valid Printer")
            pd = Nothing
            Exit Sub
        End If
        pd = Nothing

        ' Set before the dispatch below, so the report module runs with the printer just chosen.
        SelectedPrinter = cmboInstalledPrinters.Text
        bPrintPreview = Me.chkPreviewThePrint.Checked


        ' Each case calls one module's SendToPrinter with the preview flag. A value that matches
        ' no case prints nothing.
        Select Case WhichToPrint
            Case Is = WhatToPrint.SiteIdentification
                modPrintSiteIdentification.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.ZallerelRunoffChart

            Case Is = WhatToPrint.ValleyCrossSectionTable
                modPrintTheValleyXSectionTable.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.ValleyCrossSectionPlot
                modPrintTheValleyCrossSectionPlot.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.ValleyRatingCurveTable
                modPrtValleyRatingCurveTable.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.ValleyRatingCurvePlot
                modPrintValleyRatingCurvePlot.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.ValleyStageCalcsTable
                modPrintValleyStageCalcs.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.FloodwayTable
                modPrintFloodwayTable.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.BridgeCrossSectionTable
                modPrintBridgeCrossSectionData.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.Piers
                modPrtPiers.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.BridgeRiverValley
                modPrtBRV.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.RoadGradeProfileLeft
                modPrintRoadGradeProfileLeft.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.RoadGradeProfileRight
                modPrintRoadGradeProfileRight.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.BackWaterDataNoOT
                modPrintBackWaterResultsNoOT.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.BackWaterDataOT
                modPrintBackWaterResultsOT.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.ScourResultsNoOT
                modPrintScourResultsNoOT.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.ScourResultsOT
                modPrintScourResultsOT.SendToPrinter(bPrintPreview)

            Case Is = WhatToPrint.ValleyStageCalc
                modPlotValleyStageCalc.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.ValleyFloodway
                modPlotTheFloodway.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.BridgeCrossSectionPlot
                modPlotBridgeCrossSection.SendToPrinter(bPrintPreview)
            ' This case and the one above use the same module, so a plot with or without piers
            ' goes through one print path.
            Case Is = WhatToPrint.BridgeCrossSectionWithPiersPlot
                modPlotBridgeCrossSection.SendToPrinter(bPrintPreview)

            Case Is = WhatToPrint.RoadGradeProfilePlot
                modPlotOverbankRoadGradeProfile.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.RoadGradeProfilePlotOTLeft
                ' Here SendToPrinter is called on a member of the module, not on the module
                ' itself, and the same holds for the right-side profile below.
                modPlotOverBankProfiles.PlotLeftOverBankProfile.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.RoadGradeProfilePlotOTRight
                modPlotOverBankProfiles.PlotRightOverBankProfile.SendToPrinter(bPrintPreview)

            Case Is = WhatToPrint.BackwaterBridgePlot
                modBridgeBackwaterPlot.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.BackwaterValleyPlot
                modValleyBackwaterPlot.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.BackwaterBridgeValleyPlot
                modBridgeValleyBackwaterPlot.SendToPrinter(bPrintPreview)

            ' Listing the value without "Is =" matches the same way as the "Case Is =" form used
            ' elsewhere.
            Case WhatToPrint.BackwaterOTBridgePlot
                modBridgeBackwaterOTPlot.SendToPrinter(bPrintPreview)
            Case WhatToPrint.BackwaterOTValleyPlot
                modValleyBackwaterOTPlot.SendToPrinter(bPrintPreview)
            Case WhatToPrint.BackwaterOTBridgeValleyPlot
                modBridgeValleyBackwaterOTPlot.SendToPrinter(bPrintPreview)

            Case Is = WhatToPrint.ScourPlot
                ' Both scour plots print through members of modScourPlotVariables, one for the
                ' plain data and one for the OT data.
                modScourPlotVariables.ScourPlotData.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.ScourPlotOT
                modScourPlotVariables.ScourPlotDataOT.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.BridgeValleyRelationshipPlot
                modBridgeValleyRelationshipPlot.SendToPrinter(bPrintPreview)
            Case Is = WhatToPrint.DesignQTable
                modPrintDesignQTable.SendToPrinter(bPrintPreview)
        End Select
        ' With preview the dialog stays visible; without it, the dialog closes even when
        ' WhichToPrint matched no case.
        If bPrintPreview = False Then
            ' Setting DialogResult on a modal form closes it and returns OK to the ShowDialog
            ' call.
            Me.DialogResult = DialogResult.OK
        End If

    End Sub
End Class
