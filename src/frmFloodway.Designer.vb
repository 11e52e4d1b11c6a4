<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFloodway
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCopyDesignQs = New System.Windows.Forms.Button()
        Me.dgFloodwayDesignQs = New System.Windows.Forms.DataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAllowableRise = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.radbtnFindEncroachmentStation = New System.Windows.Forms.RadioButton()
        Me.radbtnInputEncroachmentStations = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtLeftEncroachmentStation = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtRightEncroachmentStation = New System.Windows.Forms.TextBox()
        Me.btnComputeFloodway = New System.Windows.Forms.Button()
        Me.btnPrintTheTable = New System.Windows.Forms.Button()
        Me.btnPlotTheFloodway = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblCompMode = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblAllowableRise = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblEncroachmentManStationLeft = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblEncroachmentManStationRight = New System.Windows.Forms.Label()
        Me.dgFloodwayCalcs = New System.Windows.Forms.DataGridView()
        CType(Me.dgFloodwayDesignQs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgFloodwayCalcs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 9)
        Me.Label1.Text = "Enter the Design Q's or"
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 0
        '
        'btnCopyDesignQs
        '
        Me.btnCopyDesignQs.AutoSize = True
        Me.btnCopyDesignQs.Location = New System.Drawing.Point(184, 3)
        Me.btnCopyDesignQs.Size = New System.Drawing.Size(54, 31)
        Me.btnCopyDesignQs.Text = "Copy"
        Me.btnCopyDesignQs.UseVisualStyleBackColor = True
        Me.btnCopyDesignQs.Name = "btnCopyDesignQs"
        Me.btnCopyDesignQs.TabIndex = 1
        '
        'dgFloodwayDesignQs
        '
        Me.dgFloodwayDesignQs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgFloodwayDesignQs.Location = New System.Drawing.Point(6, 41)
        Me.dgFloodwayDesignQs.RowHeadersWidth = 24
        Me.dgFloodwayDesignQs.Size = New System.Drawing.Size(335, 220)
        Me.dgFloodwayDesignQs.Name = "dgFloodwayDesignQs"
        Me.dgFloodwayDesignQs.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 275)
        Me.Label2.Text = "Allowable Rise (ft)"
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 3
        '
        'txtAllowableRise
        '
        Me.txtAllowableRise.Location = New System.Drawing.Point(160, 272)
        Me.txtAllowableRise.Size = New System.Drawing.Size(80, 22)
        Me.txtAllowableRise.Name = "txtAllowableRise"
        Me.txtAllowableRise.TabIndex = 4
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radbtnFindEncroachmentStation)
        Me.GroupBox1.Controls.Add(Me.radbtnInputEncroachmentStations)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.txtLeftEncroachmentStation)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.txtRightEncroachmentStation)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 305)
        Me.GroupBox1.Size = New System.Drawing.Size(335, 150)
        Me.GroupBox1.Text = "Encroachment Stations"
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabIndex = 5
        '
        'radbtnFindEncroachmentStation
        '
        Me.radbtnFindEncroachmentStation.AutoSize = True
        Me.radbtnFindEncroachmentStation.Checked = True
        Me.radbtnFindEncroachmentStation.Location = New System.Drawing.Point(10, 22)
        Me.radbtnFindEncroachmentStation.Text = "Find the Stations (Auto)"
        Me.radbtnFindEncroachmentStation.UseVisualStyleBackColor = True
        Me.radbtnFindEncroachmentStation.Name = "radbtnFindEncroachmentStation"
        Me.radbtnFindEncroachmentStation.TabIndex = 6
        '
        'radbtnInputEncroachmentStations
        '
        Me.radbtnInputEncroachmentStations.AutoSize = True
        Me.radbtnInputEncroachmentStations.Location = New System.Drawing.Point(10, 48)
        Me.radbtnInputEncroachmentStations.Text = "Input the Stations (Manual)"
        Me.radbtnInputEncroachmentStations.UseVisualStyleBackColor = True
        Me.radbtnInputEncroachmentStations.Name = "radbtnInputEncroachmentStations"
        Me.radbtnInputEncroachmentStations.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 85)
        Me.Label3.Text = "Left Station (ft)"
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 8
        '
        'txtLeftEncroachmentStation
        '
        Me.txtLeftEncroachmentStation.Location = New System.Drawing.Point(160, 82)
        Me.txtLeftEncroachmentStation.Size = New System.Drawing.Size(80, 22)
        Me.txtLeftEncroachmentStation.Name = "txtLeftEncroachmentStation"
        Me.txtLeftEncroachmentStation.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 115)
        Me.Label4.Text = "Right Station (ft)"
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 10
        '
        'txtRightEncroachmentStation
        '
        Me.txtRightEncroachmentStation.Location = New System.Drawing.Point(160, 112)
        Me.txtRightEncroachmentStation.Size = New System.Drawing.Size(80, 22)
        Me.txtRightEncroachmentStation.Name = "txtRightEncroachmentStation"
        Me.txtRightEncroachmentStation.TabIndex = 11
        '
        'btnComputeFloodway
        '
        Me.btnComputeFloodway.AutoSize = True
        Me.btnComputeFloodway.Location = New System.Drawing.Point(349, 9)
        Me.btnComputeFloodway.Size = New System.Drawing.Size(151, 35)
        Me.btnComputeFloodway.Text = "Compute Floodway"
        Me.btnComputeFloodway.UseVisualStyleBackColor = True
        Me.btnComputeFloodway.Name = "btnComputeFloodway"
        Me.btnComputeFloodway.TabIndex = 12
        '
        'btnPrintTheTable
        '
        Me.btnPrintTheTable.AutoSize = True
        Me.btnPrintTheTable.Location = New System.Drawing.Point(518, 9)
        Me.btnPrintTheTable.Size = New System.Drawing.Size(113, 35)
        Me.btnPrintTheTable.Text = "Print the Table"
        Me.btnPrintTheTable.UseVisualStyleBackColor = True
        Me.btnPrintTheTable.Name = "btnPrintTheTable"
        Me.btnPrintTheTable.TabIndex = 13
        '
        'btnPlotTheFloodway
        '
        Me.btnPlotTheFloodway.AutoSize = True
        Me.btnPlotTheFloodway.Location = New System.Drawing.Point(649, 9)
        Me.btnPlotTheFloodway.Size = New System.Drawing.Size(151, 35)
        Me.btnPlotTheFloodway.Text = "Plot the Floodway"
        Me.btnPlotTheFloodway.UseVisualStyleBackColor = True
        Me.btnPlotTheFloodway.Name = "btnPlotTheFloodway"
        Me.btnPlotTheFloodway.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(349, 55)
        Me.Label5.Text = "Mode:"
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 15
        '
        'lblCompMode
        '
        Me.lblCompMode.AutoSize = True
        Me.lblCompMode.Location = New System.Drawing.Point(400, 55)
        Me.lblCompMode.Name = "lblCompMode"
        Me.lblCompMode.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(470, 55)
        Me.Label6.Text = "Allowable Rise (ft):"
        Me.Label6.Name = "Label6"
        Me.Label6.TabIndex = 17
        '
        'lblAllowableRise
        '
        Me.lblAllowableRise.AutoSize = True
        Me.lblAllowableRise.Location = New System.Drawing.Point(600, 55)
        Me.lblAllowableRise.Name = "lblAllowableRise"
        Me.lblAllowableRise.TabIndex = 18
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(349, 78)
        Me.Label7.Text = "Left Station (ft):"
        Me.Label7.Name = "Label7"
        Me.Label7.TabIndex = 19
        '
        'lblEncroachmentManStationLeft
        '
        Me.lblEncroachmentManStationLeft.AutoSize = True
        Me.lblEncroachmentManStationLeft.Location = New System.Drawing.Point(470, 78)
        Me.lblEncroachmentManStationLeft.Name = "lblEncroachmentManStationLeft"
        Me.lblEncroachmentManStationLeft.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(550, 78)
        Me.Label8.Text = "Right Station (ft):"
        Me.Label8.Name = "Label8"
        Me.Label8.TabIndex = 21
        '
        'lblEncroachmentManStationRight
        '
        Me.lblEncroachmentManStationRight.AutoSize = True
        Me.lblEncroachmentManStationRight.Location = New System.Drawing.Point(680, 78)
        Me.lblEncroachmentManStationRight.Name = "lblEncroachmentManStationRight"
        Me.lblEncroachmentManStationRight.TabIndex = 22
        '
        'dgFloodwayCalcs
        '
        Me.dgFloodwayCalcs.AllowUserToAddRows = False
        Me.dgFloodwayCalcs.AllowUserToDeleteRows = False
        Me.dgFloodwayCalcs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgFloodwayCalcs.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgFloodwayCalcs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgFloodwayCalcs.Location = New System.Drawing.Point(349, 100)
        Me.dgFloodwayCalcs.ReadOnly = True
        Me.dgFloodwayCalcs.RowHeadersWidth = 24
        Me.dgFloodwayCalcs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgFloodwayCalcs.Size = New System.Drawing.Size(585, 600)
        Me.dgFloodwayCalcs.Name = "dgFloodwayCalcs"
        Me.dgFloodwayCalcs.TabIndex = 23
        '
        'frmFloodway
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(945, 710)
        Me.Controls.Add(Me.dgFloodwayCalcs)
        Me.Controls.Add(Me.lblEncroachmentManStationRight)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblEncroachmentManStationLeft)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblAllowableRise)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblCompMode)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnPlotTheFloodway)
        Me.Controls.Add(Me.btnPrintTheTable)
        Me.Controls.Add(Me.btnComputeFloodway)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtAllowableRise)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dgFloodwayDesignQs)
        Me.Controls.Add(Me.btnCopyDesignQs)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmFloodway"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Valley Floodway"
        CType(Me.dgFloodwayDesignQs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgFloodwayCalcs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnCopyDesignQs As System.Windows.Forms.Button
    Friend WithEvents dgFloodwayDesignQs As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAllowableRise As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radbtnFindEncroachmentStation As System.Windows.Forms.RadioButton
    Friend WithEvents radbtnInputEncroachmentStations As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtLeftEncroachmentStation As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRightEncroachmentStation As System.Windows.Forms.TextBox
    Friend WithEvents btnComputeFloodway As System.Windows.Forms.Button
    Friend WithEvents btnPrintTheTable As System.Windows.Forms.Button
    Friend WithEvents btnPlotTheFloodway As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblCompMode As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblAllowableRise As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblEncroachmentManStationLeft As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblEncroachmentManStationRight As System.Windows.Forms.Label
    Friend WithEvents dgFloodwayCalcs As System.Windows.Forms.DataGridView
End Class
