''' <summary>
''' Floodway form: it collects the design Q values and the encroachment inputs, computes the
''' floodway for each Q (one result column per flow) and plots or prints a selected result.
''' </summary>
Public Class frmFloodway

    ''' <summary>
    ''' Shows the form modelessly; because the FormClosing handler hides it instead of closing it,
    ''' the same inputs and result columns are still there each time it is shown.
    ''' </summary>
    Public Sub ShowTheForm()
        Me.Show()
    End Sub

    Private Sub frmFloodway_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Don't want the form unloaded from the memory - this just makes it invisible to the user
        If e.CloseReason <> CloseReason.UserClosing Then Exit Sub
        ' Only a close by the user is cancelled; closes for other reasons, such as the application
        ' exiting, go ahead so shutdown is not blocked.
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Builds a cFloodway from the current inputs for the given flows; returns Nothing after
    ''' showing the message of the first failed check.
    ''' </summary>
    Private Function GetFloodwayFromInputs(ByVal vq() As Double, ByVal vqStr() As String) As cFloodway
        Dim bError As Boolean = False
        Dim sErrMsg As String = ""
        Dim i As Integer
        Dim mcFloodway As New cFloodway

        ' The flow arrays are 1-based and element 0 is skipped, so {0, 4500} adds one flow; vqStr
        ' must be at least as long as vq.
        For i = 1 To UBound(vq)
            mcFloodway.AddDesignQ(vqStr(i), vq(i))
        Next

        'validate, especially the Mann eqn Data
        Dim mcValleyXSection As New cXSectionData
        ' The valley section is read fresh from TWDataTable and the valley form's slope and
        ' overbank station boxes, so edits made on that form since the last compute take effect
        ' here.
        mcValleyXSection.GetDataFromGrid(TWDataTable, frmValleyCrossSection1.txtChannelSlope.Text.Trim, frmValleyCrossSection1.txtLeftOverBankStation.Text.Trim, frmValleyCrossSection1.txtRightOverBankStation.Text.Trim)
        mcValleyXSection.CheckData(bError, sErrMsg)
        If bError Then
            'show the form
            frmMain.ShowTheValleyCrossSection()
            ' The valley form is brought forward before the message so the user sees the data that
            ' failed, and returning Nothing tells both callers to stop before any result is
            ' touched.
            MessageBox.Show(sErrMsg)
            Return Nothing
        End If
        ' ProcessRawData runs only on data that passed CheckData, and before the section is
        ' attached to the floodway.
        mcValleyXSection.ProcessRawData()
        mcFloodway.ValleyXSection = mcValleyXSection

        ' Inputs go in as trimmed text; DataCheck below decides whether they are usable and
        ' supplies the message if not.
        mcFloodway.TargetRise = txtAllowableRise.Text.Trim
        ' Auto is the default, and manual is chosen only when the input-stations radio button is
        ' checked; the user stations are passed in either mode.
        mcFloodway.CompOption = FloodwayCompOptionEnum.fwAutoComp
        If radbtnInputEncroachmentStations.Checked Then mcFloodway.CompOption = FloodwayCompOptionEnum.fwManualComp
        mcFloodway.UserLeftEncroachmentStation = txtLeftEncroachmentStation.Text.Trim
        mcFloodway.UserRightEncroachmentStation = txtRightEncroachmentStation.Text.Trim
        mcFloodway.DataCheck(bError, sErrMsg)
        If bError Then
            MessageBox.Show(sErrMsg)
            Return Nothing
        End If

        ' Computation runs only after both checks pass, so a non-Nothing return has always had
        ' ComputeFloodWays run on it.
        mcFloodway.ComputeFloodWays()
        Return mcFloodway
    End Function

    Private Sub btnComputeFloodway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnComputeFloodway.Click
        Dim vq() As Double
        Dim vqStr() As String
        Dim bError As Boolean = False
        Dim sErrMsg As String = ""
        Dim i As Integer
        Dim mcFloodway As cFloodway

        'the plot may show results from earlier inputs
        frmPlotTheFloodway1.Hide()

        ' Both arrays exist before the call; GetQRPValues fills them from
        ' FloodwayDesignQsDataTable, and GetFloodwayFromInputs reads them from index 1.
        ReDim vqStr(1)
        ReDim vq(1)
        frmBackWater1.GetQRPValues(vq, vqStr, bError, sErrMsg, FloodwayDesignQsDataTable)
        If bError Then
            ' A bad design Q table stops here, before ClearResultsColumns, so the previous results
            ' stay on screen.
            MsgBox(sErrMsg)
            Exit Sub
        End If

        mcFloodway = GetFloodwayFromInputs(vq, vqStr)
        ' Nothing means a check failed and its message was already shown; the old results and
        ' labels are left as they were.
        If mcFloodway Is Nothing Then Exit Sub

        'now put the results for each Q into the results columns, one row per parameter
        modFloodway.ClearResultsColumns()
        ' Column i holds flow i, and the row order is fixed: 0 return period, 1 Q, 2 valley stage,
        ' 11 water-surface rise, 20 and 22 the left and right encroachment stations.
        ' btnPlotTheFloodway_Click reads rows 0 and 1 by position, so the order must not change.
        ' Flows are formatted to 0 decimals, percentages to 1, and stages, depths and stations to
        ' 2, so a rise of 1 shows as "1.00".
        For i = 1 To mcFloodway.NumFWs
            modFloodway.AddResultCalcfromFileOpen(0, i, mcFloodway.FW_RP(i))
            modFloodway.AddResultCalcfromFileOpen(1, i, FormatNumber(mcFloodway.FW_Q(i), 0))
            modFloodway.AddResultCalcfromFileOpen(2, i, FormatNumber(mcFloodway.FW_ValleyStage(i), 2))
            modFloodway.AddResultCalcfromFileOpen(3, i, FormatNumber(mcFloodway.FW_ValleyDepth(i), 2))
            modFloodway.AddResultCalcfromFileOpen(4, i, FormatNumber(mcFloodway.FW_QL(i), 0))
            modFloodway.AddResultCalcfromFileOpen(5, i, FormatNumber(mcFloodway.FW_QCH(i), 0))
            modFloodway.AddResultCalcfromFileOpen(6, i, FormatNumber(mcFloodway.FW_QR(i), 0))
            modFloodway.AddResultCalcfromFileOpen(7, i, FormatNumber(mcFloodway.FW_Qcheck(i), 0))
            modFloodway.AddResultCalcfromFileOpen(8, i, FormatNumber(mcFloodway.FW_QOB(i), 0))
            modFloodway.AddResultCalcfromFileOpen(9, i, FormatNumber(mcFloodway.FW_QLPer(i), 1))
            modFloodway.AddResultCalcfromFileOpen(10, i, FormatNumber(mcFloodway.FW_QRPer(i), 1))
            modFloodway.AddResultCalcfromFileOpen(11, i, FormatNumber(mcFloodway.FW_WSRise(i), 2))
            modFloodway.AddResultCalcfromFileOpen(12, i, FormatNumber(mcFloodway.FW_ValleyStageP1(i), 2))
            modFloodway.AddResultCalcfromFileOpen(13, i, FormatNumber(mcFloodway.FW_QCHNew(i), 0))
            modFloodway.AddResultCalcfromFileOpen(14, i, FormatNumber(mcFloodway.FW_QOBNew(i), 0))
            modFloodway.AddResultCalcfromFileOpen(15, i, FormatNumber(mcFloodway.FW_QLNew(i), 0))
            modFloodway.AddResultCalcfromFileOpen(16, i, FormatNumber(mcFloodway.FW_QRNew(i), 0))
            modFloodway.AddResultCalcfromFileOpen(17, i, FormatNumber(mcFloodway.FW_QLNewOBPer(i), 1))
            modFloodway.AddResultCalcfromFileOpen(18, i, FormatNumber(mcFloodway.FW_QRNewOBPer(i), 1))
            modFloodway.AddResultCalcfromFileOpen(19, i, FormatNumber(mcFloodway.FW_QNewChk(i), 0))
            modFloodway.AddResultCalcfromFileOpen(20, i, FormatNumber(mcFloodway.FW_LeftEncroachmentStation(i), 2))
            modFloodway.AddResultCalcfromFileOpen(21, i, FormatNumber(mcFloodway.FW_QLNewCalc(i), 0))
            modFloodway.AddResultCalcfromFileOpen(22, i, FormatNumber(mcFloodway.FW_RightEncroachmentStation(i), 2))
            modFloodway.AddResultCalcfromFileOpen(23, i, FormatNumber(mcFloodway.FW_QRNewCalc(i), 0))
            modFloodway.AddResultCalcfromFileOpen(24, i, FormatNumber(mcFloodway.FW_LeftFloodwayWidth(i), 2))
            modFloodway.AddResultCalcfromFileOpen(25, i, FormatNumber(mcFloodway.FW_RightFloodwayWidth(i), 2))
        Next

        'the parameters behind the results shown
        lblAllowableRise.Text = mcFloodway.TargetRise
        ' The labels record the settings behind the results just computed, so later edits to the
        ' inputs do not change them; the manual stations are shown only in manual mode and blanked
        ' otherwise.
        lblCompMode.Text = "Auto"
        lblEncroachmentManStationLeft.Text = ""
        lblEncroachmentManStationRight.Text = ""
        If mcFloodway.CompOption = FloodwayCompOptionEnum.fwManualComp Then
            lblCompMode.Text = "Manual"
            lblEncroachmentManStationLeft.Text = mcFloodway.UserLeftEncroachmentStation
            lblEncroachmentManStationRight.Text = mcFloodway.UserRightEncroachmentStation
        End If
    End Sub

    Private Sub btnPlotTheFloodway_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlotTheFloodway.Click
        Dim SelectedColumnIndex As Integer = -1
        Dim cell As Integer
        Dim mcFloodway As cFloodway

        frmPlotTheFloodway1.Hide()
        'See if the Main Results grid is filled
        If FloodwayCalcsDataTable.Columns.Count < 2 Then Exit Sub
        ' Results start at column 1, so any selected cell past column 0 picks its column; a
        ' selection only in column 0 leaves -1 and asks the user to click again. For example, a
        ' cell in column 2 picks the second flow.
        For cell = 0 To dgFloodwayCalcs.SelectedCells.Count - 1
            If dgFloodwayCalcs.SelectedCells(cell).ColumnIndex > 0 Then
                SelectedColumnIndex = dgFloodwayCalcs.SelectedCells(cell).ColumnIndex
                Exit For
            End If
        Next
        If SelectedColumnIndex < 0 Then
            MessageBox.Show("Click a cell in the column for the results you want to plot.")
            Exit Sub
        End If
        ' Rows 0 and 1 hold the return period and the Q written by the compute button; Q is text
        ' from FormatNumber, so a grouped value such as 4,500 still passes IsNumeric and converts
        ' with CDbl.
        Dim SelectedReturnPeriod As String = FloodwayCalcsDataTable.Rows(0).Item(SelectedColumnIndex).ToString
        Dim SelectedQ As String = FloodwayCalcsDataTable.Rows(1).Item(SelectedColumnIndex).ToString
        If Not IsNumeric(SelectedQ) Then
            MessageBox.Show("Q value in the column selected cannot be evaluated as a number.")
            Exit Sub
        End If

        'rebuild the floodway for the one flow from the current inputs
        mcFloodway = GetFloodwayFromInputs(New Double() {0, CDbl(SelectedQ)}, New String() {"", SelectedReturnPeriod})
        If mcFloodway Is Nothing Then Exit Sub

        ' The plot module reads these shared fields, so all of them are set before the plot form
        ' is shown and its timer enabled; index 1 is the single flow computed above.
        modPlotTheFloodway.mFloodway = mcFloodway
        modPlotTheFloodway.PicBox = frmPlotTheFloodway1.Panel1
        modPlotTheFloodway.RP = SelectedReturnPeriod
        modPlotTheFloodway.Q = SelectedQ
        modPlotTheFloodway.Stage = CStr(mcFloodway.FW_ValleyStageP1(1))
        modPlotTheFloodway.Depth = CStr(mcFloodway.FW_ValleyDepth(1))
        modPlotTheFloodway.PlotWSLine = True
        modPlotTheFloodway.ToPrinter = False
        frmPlotTheFloodway1.Show()
        frmPlotTheFloodway1.Timer1.Enabled = True
    End Sub

    Private Sub btnPrintTheTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintTheTable.Click
        ' The modal printer dialog is told what to print before it opens.
        frmSelectPrinter1.WhichToPrint = WhatToPrint.FloodwayTable
        frmSelectPrinter1.ShowDialog()
    End Sub

    Private Sub btnCopyDesignQs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyDesignQs.Click
        Dim sErrMsg As String = ""
        ' NoValidDesignQs returning True stops the copy, and the message it filled in is shown.
        If (NoValidDesignQs(sErrMsg)) Then
            MessageBox.Show(sErrMsg)
            Return
        End If

        ' A new dialog is made on each click and disposed after ShowDialog returns, because a form
        ' closed after ShowDialog is hidden rather than disposed.
        Dim frmCopy As New frmCopyDesignQsTo
        frmCopy.Left = 100
        frmCopy.Top = 100
        frmCopy.WhichToCopyTo = CopyDesignQsTo.Floodway
        frmCopy.ShowDialog()
        frmCopy.Dispose()
    End Sub

End Class
