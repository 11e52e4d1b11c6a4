Public Class frmMain

    Public ClosingFromFileExit As Boolean

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'if e.cancel = true (as in the default) then the program asks to cancel
        'this can also happen within the end() 
        'so lets set e.cancel to false to start with
        If e.Cancel = True Then
            e.Cancel = False
        End If

        'We don't want to ask to close the program if we are closing from the File Exit
        'menu item click
        If Me.ClosingFromFileExit = True Then
            Exit Sub
        End If

        'If we are trying to close the program outside of the File Exit menu item click,
        'confirm that we really want to close the program
        Dim dr As System.Windows.Forms.DialogResult
        Dim msg As String = ""

        msg = "Are you sure you want to Exit the Zallerel Bridge Backwater program?"
        msg = msg & vbCrLf & vbCrLf & "DATA NOT SAVED TO A FILE WILL BE LOST."

        'ask to confirm the program exit
        dr = MessageBox.Show(msg, "Confirm Program Exit", _
                            MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

        If dr = DialogResult.No Then
            'stop the closing
            e.Cancel = True
            Exit Sub
        Else
            'proceed with closing

        End If

    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim r As Rectangle

        r = Screen.PrimaryScreen.WorkingArea

        Me.Size = New Size(r.Width - 20, r.Height - 20)
        Me.Location = New Drawing.Point(10, 10)

        'perform various initialization functions
        StartupInitialization()

        Me.Panel1.SendToBack()

    End Sub


    Private Sub SiteIdentificationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SiteIdentificationToolStripMenuItem.Click
        'Show the Site Identification Form

        If frmSiteIdentification1.Visible = False Then
            frmSiteIdentification1.ShowTheForm()
        End If

        If frmSiteIdentification1.WindowState = FormWindowState.Minimized Then
            frmSiteIdentification1.WindowState = FormWindowState.Normal
        End If
        frmSiteIdentification1.BringToFront()

    End Sub

    Public Sub ShowTheFileOpenDialog()
        Dim opf As New OpenFileDialog
        Dim FileHeader As String = ""

        Do 'keep asking for files until the user says cancel, 
            'or until we get a file that is the correct type

            opf.Filter = "Zallerel Bridge Backwater (*.ibh)|*.ibh|All Files (*.*)|*.*"
            opf.FilterIndex = 1
            opf.Multiselect = False

            If opf.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' meaning they did not hit 'cancel' on the browser
                ' so check for valid name

                'Get the header of the file, then check to see if this file is the 
                'Zallerel Bridge Backwater Hydraulics file
                'The header will be the first line of the file
                'Open the file
                FileOpen(1, opf.FileName, OpenMode.Input)
                'Read the header of the file
                FileHeader = ""
                If Not EOF(1) Then Input(1, FileHeader)
                'Check for the header 'IDOTIOWABRIDGEHYDRAULICSSOFTWAREIDOT'
                If InStr(1, FileHeader, "IDOTIOWABRIDGEHYDRAULICSSOFTWAREIDOT", CompareMethod.Text) > 0 Then
                    'We have the correct program file
                    'Get the units type for this file
                    FileHeader = ""
                    If Not EOF(1) Then Input(1, FileHeader)
                    If InStr(1, FileHeader, "ENGLISHUNITS", CompareMethod.Text) > 0 Then
                        'File is using the same unit conversions as this program version
                        Me.Cursor = Cursors.WaitCursor
                        'load the file and selected (typed tab page data) into the program
                        OpenAZallerelBridgeHydraulicsDataFile(opf.FileName)
                        'update the files FileTitle name
                        FileTitle = opf.SafeFileName
                        'change the programs title to show the file name just loaded
                        UpdateFileNameOpenOnForm(FileTitle)
                        Me.Cursor = Cursors.Default
                        Exit Do
                    Else
                        'uggh!!, because we run 2 versions of this program
                        'File is not using the same unit conversions as this program version
                        MessageBox.Show("The file selected is a Zallerel Bridge Backwater software data file," &
                                            " but not for the English Units version of the program.")
                        'close the file
                        FileClose(1)
                    End If


                Else
                    'We do not have the correct program file
                    MessageBox.Show("The file selected does not appear to be an Zallerel Bridge Backwater software data file.")
                    'close the file
                    FileClose(1)

                End If

            Else
                'user hit 'cancel' on browser, 
                Exit Do 'so drop out of this sub

            End If

        Loop

    End Sub

    Public Sub UpdateFileNameOpenOnForm(ByRef TheFileName As String)

        Dim txt As String
        txt = "Zallerel Bridge Backwater v3.0"

        If TheFileName.Trim <> "" Then
            txt = txt & " - " & TheFileName.Trim
        End If

        Me.Text = txt

    End Sub

    Private Sub FileOpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileOpenToolStripMenuItem.Click
        '  Open a file
        ShowTheFileOpenDialog()

    End Sub

    Private Sub ValleyCrossSectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ValleyCrossSectionToolStripMenuItem.Click

        ShowTheValleyCrossSection()

    End Sub

    Public Sub ShowTheValleyCrossSection()

        If frmValleyCrossSection1.Visible = False Then
            frmValleyCrossSection1.ShowTheForm()
        End If

        If frmValleyCrossSection1.WindowState = FormWindowState.Minimized Then
            frmValleyCrossSection1.WindowState = FormWindowState.Normal

        End If
        frmValleyCrossSection1.BringToFront()

    End Sub

    Private Sub ValleyRatingCurveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ValleyRatingCurveToolStripMenuItem.Click
        If frmValleyRatingCurve1.Visible = False Then
            frmValleyRatingCurve1.ShowTheForm()
        End If

        If frmValleyRatingCurve1.WindowState = FormWindowState.Minimized Then
            frmValleyRatingCurve1.WindowState = FormWindowState.Normal

        End If
        frmValleyRatingCurve1.BringToFront()

    End Sub

    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click
        Dim dr As System.Windows.Forms.DialogResult
        Dim msg As String = ""

        msg = "New will clear all existing data from the program."
        msg = msg & " Data that has not been saved to a file will be lost."
        msg = msg & vbCrLf & vbCrLf & "Would you like to continue with New?"

        'ask to confirm the new 'file
        dr = MessageBox.Show(msg, "Confirm New", _
                            MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

        If dr = DialogResult.No Then Exit Sub

        ResetProjectOnFileOpenOrFileNew()

    End Sub

    Private Sub ValleyQStageCalcsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ValleyQStageCalcsToolStripMenuItem.Click
        If frmValleyStageCalcs1.Visible = False Then
            frmValleyStageCalcs1.ShowTheForm()
        End If

        If frmValleyStageCalcs1.WindowState = FormWindowState.Minimized Then
            frmValleyStageCalcs1.WindowState = FormWindowState.Normal

        End If
        frmValleyStageCalcs1.BringToFront()
    End Sub

    Private Sub ValleyFloodwayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ValleyFloodwayToolStripMenuItem.Click
        If frmFloodway1.Visible = False Then
            frmFloodway1.ShowTheForm()
        End If

        If frmFloodway1.WindowState = FormWindowState.Minimized Then
            frmFloodway1.WindowState = FormWindowState.Normal

        End If
        frmFloodway1.BringToFront()
    End Sub

    Private Sub BRVValleyCrossSectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BRVValleyCrossSectionToolStripMenuItem.Click
        If frmValleyCrossSection1.Visible = False Then
            frmValleyCrossSection1.ShowTheForm()
        End If

        If frmValleyCrossSection1.WindowState = FormWindowState.Minimized Then
            frmValleyCrossSection1.WindowState = FormWindowState.Normal

        End If
        frmValleyCrossSection1.BringToFront()

    End Sub

    Private Sub BridgeCrossSectionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BridgeCrossSectionToolStripMenuItem.Click
        ShowTheBridgeCrossSectionForm()
    End Sub

    Public Sub ShowTheBridgeCrossSectionForm()
        If frmBridgeCrossSection1.Visible = False Then
            frmBridgeCrossSection1.ShowTheForm()
        End If

        If frmBridgeCrossSection1.WindowState = FormWindowState.Minimized Then
            frmBridgeCrossSection1.WindowState = FormWindowState.Normal

        End If
        frmBridgeCrossSection1.BringToFront()

    End Sub

    Private Sub BridgePiersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BridgePiersToolStripMenuItem.Click
        ShowTheBridgePiersForm()
        frmBridgePiers1.DoDrawPier()
    End Sub

    Public Sub ShowTheBridgePiersForm()
        If frmBridgePiers1.Visible = False Then
            frmBridgePiers1.ShowTheForm()
        End If

        If frmBridgePiers1.WindowState = FormWindowState.Minimized Then
            frmBridgePiers1.WindowState = FormWindowState.Normal

        End If
        frmBridgePiers1.BringToFront()

    End Sub

    Private Sub BridgeRiverValleyRelationshipToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BridgeRiverValleyRelationshipToolStripMenuItem.Click
        ShowTheBridgeRiverValleyRelationshipForm()
    End Sub

    Public Sub ShowTheBridgeRiverValleyRelationshipForm()
        If frmBridgeRiverValley1.Visible = False Then
            frmBridgeRiverValley1.ShowTheForm()
        End If

        If frmBridgeRiverValley1.WindowState = FormWindowState.Minimized Then
            frmBridgeRiverValley1.WindowState = FormWindowState.Normal

        End If
        frmBridgeRiverValley1.BringToFront()

    End Sub

    Private Sub RoadGradeProfilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RoadGradeProfilesToolStripMenuItem.Click

        If frmOverFlowProfile1.Visible = False Then
            frmOverFlowProfile1.ShowTheForm()
        End If

        If frmOverFlowProfile1.WindowState = FormWindowState.Minimized Then
            frmOverFlowProfile1.WindowState = FormWindowState.Normal

        End If
        frmOverFlowProfile1.BringToFront()

        'the timer that reenables the mouse click event in the datagrid
        'located in frmOverFlowProfile1 is not being turned on, so set it to on here
        frmOverFlowProfile1.Timer1.Enabled = True

    End Sub

    Private Sub ComputeBackwaterWithoutRoadwayOvertoppingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComputeBackwaterWithoutRoadwayOvertoppingToolStripMenuItem.Click
        If frmBackWater1.Visible = False Then
            frmBackWater1.ShowTheForm()
        End If

        If frmBackWater1.WindowState = FormWindowState.Minimized Then
            frmBackWater1.WindowState = FormWindowState.Normal

        End If
        frmBackWater1.BringToFront()
    End Sub

    Private Sub ComputeBackwaterWithRoadwayOvertoppingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComputeBackwaterWithRoadwayOvertoppingToolStripMenuItem.Click
        If frmBackwaterOT1.Visible = False Then
            frmBackwaterOT1.ShowTheForm()
        End If

        If frmBackwaterOT1.WindowState = FormWindowState.Minimized Then
            frmBackwaterOT1.WindowState = FormWindowState.Normal

        End If
        frmBackwaterOT1.BringToFront()
    End Sub

    Private Sub BedMaterialToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BedMaterialToolStripMenuItem.Click
        ShowTheSoilD50Form()
    End Sub

    Public Sub ShowTheSoilD50Form()
        If frmSoilD50_1.Visible = False Then
            frmSoilD50_1.ShowTheForm()
        End If

        If frmSoilD50_1.WindowState = FormWindowState.Minimized Then
            frmSoilD50_1.WindowState = FormWindowState.Normal

        End If
        frmSoilD50_1.BringToFront()
    End Sub

    Private Sub BridgeScourWithoutRoadwayOvertoppingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BridgeScourWithoutRoadwayOvertoppingToolStripMenuItem.Click
        If frmScour1.Visible = False Then
            frmScour1.ShowTheForm()
        End If

        If frmScour1.WindowState = FormWindowState.Minimized Then
            frmScour1.WindowState = FormWindowState.Normal

        End If
        frmScour1.BringToFront()
    End Sub

    Private Sub BridgeScourWithRoadwayOvertoppingToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BridgeScourWithRoadwayOvertoppingToolStripMenuItem.Click
        If frmScourOT1.Visible = False Then
            frmScourOT1.ShowTheForm()
        End If

        If frmScourOT1.WindowState = FormWindowState.Minimized Then
            frmScourOT1.WindowState = FormWindowState.Normal

        End If
        frmScourOT1.BringToFront()
    End Sub

    Private Sub ScourApplicabilityToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ScourApplicabilityToolStripMenuItem.Click
        If frmScourWarning1.Visible = False Then
            frmScourWarning1.ShowTheForm()
        End If

        If frmScourWarning1.WindowState = FormWindowState.Minimized Then
            frmScourWarning1.WindowState = FormWindowState.Normal

        End If
        frmScourWarning1.BringToFront()
    End Sub


    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        On Error GoTo L0
        FileSaveAs()
        Exit Sub
L0:
        MsgBox(Err.Description & ", " & Err.Number)
        Exit Sub
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        If HaveOpenFile = True Then
            FileSave()
        Else
            FileSaveAs()
        End If
    End Sub

    Private Sub DesignQTableToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DesignQTableToolStripMenuItem.Click
        ShowAForm(frmDesignQTable1)
    End Sub

    Private Sub ShowHelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error GoTo L0
        Help.ShowHelp(Me, "ZallerelBridgeBackwaterSoftwareUsersManualV3_0.pdf")
        Exit Sub
L0:
        MsgBox(Err.Number & ", " & Err.Description)
        Exit Sub
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Dim dr As System.Windows.Forms.DialogResult
        Dim msg As String = ""

        Me.ClosingFromFileExit = False

        msg = "Are you sure you want to Exit the Zallerel Bridge Backwater program?"
        msg = msg & vbCrLf & vbCrLf & "DATA NOT SAVED TO A FILE WILL BE LOST."

        'ask to confirm the program exit
        dr = MessageBox.Show(msg, "Confirm Program Exit", _
                            MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

        If dr = DialogResult.No Then Exit Sub
        Me.ClosingFromFileExit = True

        Me.Close()

    End Sub

    Private Sub AboutToolStripMenuItem1_Click(sender As Object, e As EventArgs)

        frmAbout.LoadTextBox()
        ShowAForm(frmAbout)

    End Sub

    Private Sub AboutToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles AboutToolStripMenuItem2.Click
        frmAbout.LoadTextBox()
        ShowAForm(frmAbout)

    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        On Error GoTo L0
        Help.ShowHelp(Me, "ZallerelBridgeBackwaterSoftwareUsersManualV3_0.pdf")
        Exit Sub
L0:
        MsgBox(Err.Number & ", " & Err.Description)
        Exit Sub
    End Sub

    Private Sub BackwaterLimitations_Click(sender As Object, e As EventArgs) Handles BackwaterLimitations.Click
        frmBackwaterLimitations.LoadTextBox()
        ShowAForm(frmBackwaterLimitations)

    End Sub

End Class
