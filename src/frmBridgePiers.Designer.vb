<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBridgePiers
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dgvPiers = New System.Windows.Forms.DataGridView()
        Me.gbPierInformation = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtPierLength = New System.Windows.Forms.TextBox()
        Me.cmboPierType = New System.Windows.Forms.ComboBox()
        Me.txtPierWidth = New System.Windows.Forms.TextBox()
        Me.lblPierNum = New System.Windows.Forms.Label()
        Me.txtTOPElev = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtStation = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnUpdatePier = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblMode = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmboAngleOfAttack = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnDeleteSelectedPiers = New System.Windows.Forms.Button()
        Me.btnEditSelectedPier = New System.Windows.Forms.Button()
        Me.btnAddNewPier = New System.Windows.Forms.Button()
        Me.cmdPrintTheData = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PanelAngleOfAttack = New System.Windows.Forms.Panel()
        Me.cmdPlot = New System.Windows.Forms.Button()
        Me.cmdPrintThePlot = New System.Windows.Forms.Button()
        CType(Me.dgvPiers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbPierInformation.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvPiers
        '
        Me.dgvPiers.AllowUserToAddRows = False
        Me.dgvPiers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvPiers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPiers.Location = New System.Drawing.Point(13, 40)
        Me.dgvPiers.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvPiers.Name = "dgvPiers"
        Me.dgvPiers.ReadOnly = True
        Me.dgvPiers.RowHeadersWidth = 24
        Me.dgvPiers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvPiers.Size = New System.Drawing.Size(568, 176)
        Me.dgvPiers.TabIndex = 0
        '
        'gbPierInformation
        '
        Me.gbPierInformation.AutoSize = True
        Me.gbPierInformation.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbPierInformation.Controls.Add(Me.TableLayoutPanel1)
        Me.gbPierInformation.Location = New System.Drawing.Point(36, 264)
        Me.gbPierInformation.Margin = New System.Windows.Forms.Padding(1, 1, 1, 0)
        Me.gbPierInformation.Name = "gbPierInformation"
        Me.gbPierInformation.Padding = New System.Windows.Forms.Padding(1, 1, 1, 0)
        Me.gbPierInformation.Size = New System.Drawing.Size(429, 267)
        Me.gbPierInformation.TabIndex = 1
        Me.gbPierInformation.TabStop = False
        Me.gbPierInformation.Text = "Pier Information"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.txtPierLength, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cmboPierType, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtPierWidth, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPierNum, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTOPElev, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtStation, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.btnUpdatePier, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblMode, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 17)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(1, 1, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(425, 235)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'txtPierLength
        '
        Me.txtPierLength.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtPierLength.Enabled = False
        Me.txtPierLength.Location = New System.Drawing.Point(133, 152)
        Me.txtPierLength.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPierLength.Name = "txtPierLength"
        Me.txtPierLength.Size = New System.Drawing.Size(131, 22)
        Me.txtPierLength.TabIndex = 5
        '
        'cmboPierType
        '
        Me.cmboPierType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TableLayoutPanel1.SetColumnSpan(Me.cmboPierType, 2)
        Me.cmboPierType.Enabled = False
        Me.cmboPierType.FormattingEnabled = True
        Me.cmboPierType.Location = New System.Drawing.Point(133, 98)
        Me.cmboPierType.Margin = New System.Windows.Forms.Padding(2)
        Me.cmboPierType.Name = "cmboPierType"
        Me.cmboPierType.Size = New System.Drawing.Size(290, 24)
        Me.cmboPierType.TabIndex = 3
        '
        'txtPierWidth
        '
        Me.txtPierWidth.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtPierWidth.Enabled = False
        Me.txtPierWidth.Location = New System.Drawing.Point(133, 126)
        Me.txtPierWidth.Margin = New System.Windows.Forms.Padding(2)
        Me.txtPierWidth.Name = "txtPierWidth"
        Me.txtPierWidth.Size = New System.Drawing.Size(133, 22)
        Me.txtPierWidth.TabIndex = 4
        '
        'lblPierNum
        '
        Me.lblPierNum.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblPierNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPierNum.Location = New System.Drawing.Point(135, 21)
        Me.lblPierNum.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPierNum.Name = "lblPierNum"
        Me.lblPierNum.Size = New System.Drawing.Size(78, 23)
        Me.lblPierNum.TabIndex = 1
        Me.lblPierNum.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTOPElev
        '
        Me.txtTOPElev.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtTOPElev.Enabled = False
        Me.txtTOPElev.Location = New System.Drawing.Point(133, 72)
        Me.txtTOPElev.Margin = New System.Windows.Forms.Padding(2)
        Me.txtTOPElev.Name = "txtTOPElev"
        Me.txtTOPElev.Size = New System.Drawing.Size(132, 22)
        Me.txtTOPElev.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(82, 24)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 17)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Pier #"
        '
        'txtStation
        '
        Me.txtStation.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtStation.Enabled = False
        Me.txtStation.Location = New System.Drawing.Point(133, 46)
        Me.txtStation.Margin = New System.Windows.Forms.Padding(2)
        Me.txtStation.Name = "txtStation"
        Me.txtStation.Size = New System.Drawing.Size(132, 22)
        Me.txtStation.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(55, 48)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Station (ft)"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(39, 74)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Elevation (ft)"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(60, 101)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Pier Type"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 128)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 17)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Pier Width (Wp, ft)"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(2, 154)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(127, 17)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Pier Length (Lp, ft)"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label7, 3)
        Me.Label7.Location = New System.Drawing.Point(2, 178)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(350, 17)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "Pier Length can be entered as 0, if Angle of Attack = 0"
        '
        'btnUpdatePier
        '
        Me.btnUpdatePier.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnUpdatePier.Enabled = False
        Me.btnUpdatePier.Location = New System.Drawing.Point(15, 199)
        Me.btnUpdatePier.Margin = New System.Windows.Forms.Padding(2)
        Me.btnUpdatePier.Name = "btnUpdatePier"
        Me.btnUpdatePier.Size = New System.Drawing.Size(101, 34)
        Me.btnUpdatePier.TabIndex = 6
        Me.btnUpdatePier.Text = "Update"
        Me.btnUpdatePier.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Enabled = False
        Me.btnCancel.Location = New System.Drawing.Point(149, 199)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(101, 34)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(270, 74)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(94, 17)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "at Top of Pier"
        '
        'lblMode
        '
        Me.lblMode.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblMode.AutoSize = True
        Me.lblMode.ForeColor = System.Drawing.Color.Red
        Me.lblMode.Location = New System.Drawing.Point(132, 1)
        Me.lblMode.Margin = New System.Windows.Forms.Padding(1, 1, 1, 3)
        Me.lblMode.Name = "lblMode"
        Me.lblMode.Size = New System.Drawing.Size(93, 17)
        Me.lblMode.TabIndex = 13
        Me.lblMode.Text = "Display Mode"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.cmboAngleOfAttack, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label10, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label9, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(589, 5)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(242, 26)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'cmboAngleOfAttack
        '
        Me.cmboAngleOfAttack.AllowDrop = True
        Me.cmboAngleOfAttack.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmboAngleOfAttack.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboAngleOfAttack.FormattingEnabled = True
        Me.cmboAngleOfAttack.Location = New System.Drawing.Point(106, 1)
        Me.cmboAngleOfAttack.Margin = New System.Windows.Forms.Padding(1)
        Me.cmboAngleOfAttack.Name = "cmboAngleOfAttack"
        Me.cmboAngleOfAttack.Size = New System.Drawing.Size(63, 24)
        Me.cmboAngleOfAttack.TabIndex = 1
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(171, 4)
        Me.Label10.Margin = New System.Windows.Forms.Padding(1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 17)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "(degrees)"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(1, 4)
        Me.Label9.Margin = New System.Windows.Forms.Padding(1)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(103, 17)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Angle of Attack"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnDeleteSelectedPiers
        '
        Me.btnDeleteSelectedPiers.Location = New System.Drawing.Point(375, 224)
        Me.btnDeleteSelectedPiers.Margin = New System.Windows.Forms.Padding(4)
        Me.btnDeleteSelectedPiers.Name = "btnDeleteSelectedPiers"
        Me.btnDeleteSelectedPiers.Size = New System.Drawing.Size(169, 32)
        Me.btnDeleteSelectedPiers.TabIndex = 3
        Me.btnDeleteSelectedPiers.Text = "Delete a Pier(s)"
        Me.btnDeleteSelectedPiers.UseVisualStyleBackColor = True
        '
        'btnEditSelectedPier
        '
        Me.btnEditSelectedPier.Location = New System.Drawing.Point(202, 224)
        Me.btnEditSelectedPier.Margin = New System.Windows.Forms.Padding(4)
        Me.btnEditSelectedPier.Name = "btnEditSelectedPier"
        Me.btnEditSelectedPier.Size = New System.Drawing.Size(165, 32)
        Me.btnEditSelectedPier.TabIndex = 4
        Me.btnEditSelectedPier.Text = "Edit Selected Pier"
        Me.btnEditSelectedPier.UseVisualStyleBackColor = True
        '
        'btnAddNewPier
        '
        Me.btnAddNewPier.Location = New System.Drawing.Point(16, 224)
        Me.btnAddNewPier.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAddNewPier.Name = "btnAddNewPier"
        Me.btnAddNewPier.Size = New System.Drawing.Size(164, 32)
        Me.btnAddNewPier.TabIndex = 5
        Me.btnAddNewPier.Text = "Add A New Pier"
        Me.btnAddNewPier.UseVisualStyleBackColor = True
        '
        'cmdPrintTheData
        '
        Me.cmdPrintTheData.Location = New System.Drawing.Point(16, 5)
        Me.cmdPrintTheData.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdPrintTheData.Name = "cmdPrintTheData"
        Me.cmdPrintTheData.Size = New System.Drawing.Size(147, 28)
        Me.cmdPrintTheData.TabIndex = 6
        Me.cmdPrintTheData.Text = "Print the Data"
        Me.cmdPrintTheData.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(589, 302)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(401, 230)
        Me.Panel1.TabIndex = 7
        '
        'PanelAngleOfAttack
        '
        Me.PanelAngleOfAttack.BackColor = System.Drawing.Color.White
        Me.PanelAngleOfAttack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelAngleOfAttack.Location = New System.Drawing.Point(589, 40)
        Me.PanelAngleOfAttack.Margin = New System.Windows.Forms.Padding(4)
        Me.PanelAngleOfAttack.Name = "PanelAngleOfAttack"
        Me.PanelAngleOfAttack.Size = New System.Drawing.Size(264, 216)
        Me.PanelAngleOfAttack.TabIndex = 8
        '
        'cmdPlot
        '
        Me.cmdPlot.AutoSize = True
        Me.cmdPlot.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdPlot.Location = New System.Drawing.Point(589, 261)
        Me.cmdPlot.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdPlot.Name = "cmdPlot"
        Me.cmdPlot.Padding = New System.Windows.Forms.Padding(2)
        Me.cmdPlot.Size = New System.Drawing.Size(162, 31)
        Me.cmdPlot.TabIndex = 9
        Me.cmdPlot.Text = "Plot the Cross-Section"
        Me.cmdPlot.UseVisualStyleBackColor = True
        '
        'cmdPrintThePlot
        '
        Me.cmdPrintThePlot.AutoSize = True
        Me.cmdPrintThePlot.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdPrintThePlot.Location = New System.Drawing.Point(763, 261)
        Me.cmdPrintThePlot.Margin = New System.Windows.Forms.Padding(1)
        Me.cmdPrintThePlot.Name = "cmdPrintThePlot"
        Me.cmdPrintThePlot.Padding = New System.Windows.Forms.Padding(2)
        Me.cmdPrintThePlot.Size = New System.Drawing.Size(103, 31)
        Me.cmdPrintThePlot.TabIndex = 10
        Me.cmdPrintThePlot.Text = "Print the Plot"
        Me.cmdPrintThePlot.UseVisualStyleBackColor = True
        '
        'frmBridgePiers
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1003, 545)
        Me.Controls.Add(Me.cmdPrintThePlot)
        Me.Controls.Add(Me.cmdPlot)
        Me.Controls.Add(Me.PanelAngleOfAttack)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdPrintTheData)
        Me.Controls.Add(Me.btnAddNewPier)
        Me.Controls.Add(Me.btnEditSelectedPier)
        Me.Controls.Add(Me.btnDeleteSelectedPiers)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.gbPierInformation)
        Me.Controls.Add(Me.dgvPiers)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBridgePiers"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bridge Piers"
        CType(Me.dgvPiers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbPierInformation.ResumeLayout(False)
        Me.gbPierInformation.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvPiers As System.Windows.Forms.DataGridView
    Friend WithEvents gbPierInformation As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmboPierType As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnUpdatePier As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmboAngleOfAttack As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnDeleteSelectedPiers As System.Windows.Forms.Button
    Friend WithEvents btnEditSelectedPier As System.Windows.Forms.Button
    Friend WithEvents btnAddNewPier As System.Windows.Forms.Button
    Friend WithEvents lblMode As System.Windows.Forms.Label
    Friend WithEvents txtPierLength As System.Windows.Forms.TextBox
    Friend WithEvents txtPierWidth As System.Windows.Forms.TextBox
    Friend WithEvents lblPierNum As System.Windows.Forms.Label
    Friend WithEvents txtTOPElev As System.Windows.Forms.TextBox
    Friend WithEvents txtStation As System.Windows.Forms.TextBox
    Friend WithEvents cmdPrintTheData As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PanelAngleOfAttack As System.Windows.Forms.Panel
    Friend WithEvents cmdPlot As System.Windows.Forms.Button
    Friend WithEvents cmdPrintThePlot As System.Windows.Forms.Button
End Class
