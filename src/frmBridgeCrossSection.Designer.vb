<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBridgeCrossSection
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
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dgBridgeCrossSection = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanelBridgeDeck = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtBridgeDeckLeftAbutmentStation = New System.Windows.Forms.TextBox()
        Me.txtBridgeDeckLeftAbutmentElevation = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtBridgeDeckRightAbutmentStation = New System.Windows.Forms.TextBox()
        Me.txtBridgeDeckRightAbutmentElevation = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtLowStructureElevation = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmboBridgeAbutmentType = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtScourPlotLeftAbutElev = New System.Windows.Forms.TextBox()
        Me.txtScourPlotRightAbutElev = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnPrintTheData = New System.Windows.Forms.Button()
        Me.btnPlotTheCrossSection = New System.Windows.Forms.Button()
        Me.btnPrintThePlot = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        CType(Me.dgBridgeCrossSection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanelBridgeDeck.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 44)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(268, 17)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Bridge Cross-Section (looking up-stream)"
        '
        'dgBridgeCrossSection
        '
        Me.dgBridgeCrossSection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgBridgeCrossSection.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgBridgeCrossSection.Location = New System.Drawing.Point(16, 71)
        Me.dgBridgeCrossSection.Margin = New System.Windows.Forms.Padding(4)
        Me.dgBridgeCrossSection.Name = "dgBridgeCrossSection"
        Me.dgBridgeCrossSection.RowHeadersWidth = 24
        Me.dgBridgeCrossSection.Size = New System.Drawing.Size(297, 338)
        Me.dgBridgeCrossSection.TabIndex = 32
        '
        'GroupBox1
        '
        Me.GroupBox1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanelBridgeDeck)
        Me.GroupBox1.Location = New System.Drawing.Point(321, 6)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.Size = New System.Drawing.Size(373, 96)
        Me.GroupBox1.TabIndex = 34
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Bottom of Bridge Deck Location (looking up-stream)"
        '
        'TableLayoutPanelBridgeDeck
        '
        Me.TableLayoutPanelBridgeDeck.AutoSize = True
        Me.TableLayoutPanelBridgeDeck.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelBridgeDeck.ColumnCount = 3
        Me.TableLayoutPanelBridgeDeck.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelBridgeDeck.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelBridgeDeck.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelBridgeDeck.Controls.Add(Me.Label1, 1, 0)
        Me.TableLayoutPanelBridgeDeck.Controls.Add(Me.Label2, 2, 0)
        Me.TableLayoutPanelBridgeDeck.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanelBridgeDeck.Controls.Add(Me.txtBridgeDeckLeftAbutmentStation, 1, 1)
        Me.TableLayoutPanelBridgeDeck.Controls.Add(Me.txtBridgeDeckLeftAbutmentElevation, 2, 1)
        Me.TableLayoutPanelBridgeDeck.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanelBridgeDeck.Controls.Add(Me.txtBridgeDeckRightAbutmentStation, 1, 2)
        Me.TableLayoutPanelBridgeDeck.Controls.Add(Me.txtBridgeDeckRightAbutmentElevation, 2, 2)
        Me.TableLayoutPanelBridgeDeck.Location = New System.Drawing.Point(4, 19)
        Me.TableLayoutPanelBridgeDeck.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.TableLayoutPanelBridgeDeck.Name = "TableLayoutPanelBridgeDeck"
        Me.TableLayoutPanelBridgeDeck.RowCount = 3
        Me.TableLayoutPanelBridgeDeck.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelBridgeDeck.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelBridgeDeck.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelBridgeDeck.Size = New System.Drawing.Size(359, 69)
        Me.TableLayoutPanelBridgeDeck.TabIndex = 36
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(132, 0)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Station (ft.)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(244, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(92, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Elevation (ft.)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 21)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "At Left Abutment"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBridgeDeckLeftAbutmentStation
        '
        Me.txtBridgeDeckLeftAbutmentStation.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBridgeDeckLeftAbutmentStation.Location = New System.Drawing.Point(132, 19)
        Me.txtBridgeDeckLeftAbutmentStation.Margin = New System.Windows.Forms.Padding(2)
        Me.txtBridgeDeckLeftAbutmentStation.Name = "txtBridgeDeckLeftAbutmentStation"
        Me.txtBridgeDeckLeftAbutmentStation.Size = New System.Drawing.Size(108, 22)
        Me.txtBridgeDeckLeftAbutmentStation.TabIndex = 4
        '
        'txtBridgeDeckLeftAbutmentElevation
        '
        Me.txtBridgeDeckLeftAbutmentElevation.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBridgeDeckLeftAbutmentElevation.Location = New System.Drawing.Point(244, 19)
        Me.txtBridgeDeckLeftAbutmentElevation.Margin = New System.Windows.Forms.Padding(2)
        Me.txtBridgeDeckLeftAbutmentElevation.Name = "txtBridgeDeckLeftAbutmentElevation"
        Me.txtBridgeDeckLeftAbutmentElevation.Size = New System.Drawing.Size(113, 22)
        Me.txtBridgeDeckLeftAbutmentElevation.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 47)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(122, 17)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "At Right Abutment"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBridgeDeckRightAbutmentStation
        '
        Me.txtBridgeDeckRightAbutmentStation.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBridgeDeckRightAbutmentStation.Location = New System.Drawing.Point(132, 45)
        Me.txtBridgeDeckRightAbutmentStation.Margin = New System.Windows.Forms.Padding(2)
        Me.txtBridgeDeckRightAbutmentStation.Name = "txtBridgeDeckRightAbutmentStation"
        Me.txtBridgeDeckRightAbutmentStation.Size = New System.Drawing.Size(108, 22)
        Me.txtBridgeDeckRightAbutmentStation.TabIndex = 6
        '
        'txtBridgeDeckRightAbutmentElevation
        '
        Me.txtBridgeDeckRightAbutmentElevation.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBridgeDeckRightAbutmentElevation.Location = New System.Drawing.Point(244, 45)
        Me.txtBridgeDeckRightAbutmentElevation.Margin = New System.Windows.Forms.Padding(2)
        Me.txtBridgeDeckRightAbutmentElevation.Name = "txtBridgeDeckRightAbutmentElevation"
        Me.txtBridgeDeckRightAbutmentElevation.Size = New System.Drawing.Size(113, 22)
        Me.txtBridgeDeckRightAbutmentElevation.TabIndex = 7
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox2.Location = New System.Drawing.Point(321, 102)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.Size = New System.Drawing.Size(373, 56)
        Me.GroupBox2.TabIndex = 35
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Low Structure"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.txtLowStructureElevation, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 19)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(307, 26)
        Me.TableLayoutPanel1.TabIndex = 36
        '
        'txtLowStructureElevation
        '
        Me.txtLowStructureElevation.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLowStructureElevation.Location = New System.Drawing.Point(189, 2)
        Me.txtLowStructureElevation.Margin = New System.Windows.Forms.Padding(2)
        Me.txtLowStructureElevation.Name = "txtLowStructureElevation"
        Me.txtLowStructureElevation.Size = New System.Drawing.Size(116, 22)
        Me.txtLowStructureElevation.TabIndex = 1
        Me.txtLowStructureElevation.WordWrap = False
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(2, 4)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(183, 17)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Low Structure Elevation (ft.)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmboBridgeAbutmentType)
        Me.GroupBox3.Location = New System.Drawing.Point(703, 6)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox3.Size = New System.Drawing.Size(297, 59)
        Me.GroupBox3.TabIndex = 36
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Bridge Abutment Type"
        '
        'cmboBridgeAbutmentType
        '
        Me.cmboBridgeAbutmentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmboBridgeAbutmentType.FormattingEnabled = True
        Me.cmboBridgeAbutmentType.Location = New System.Drawing.Point(8, 23)
        Me.cmboBridgeAbutmentType.Margin = New System.Windows.Forms.Padding(4)
        Me.cmboBridgeAbutmentType.Name = "cmboBridgeAbutmentType"
        Me.cmboBridgeAbutmentType.Size = New System.Drawing.Size(260, 24)
        Me.cmboBridgeAbutmentType.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox4.Location = New System.Drawing.Point(703, 73)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox4.Size = New System.Drawing.Size(297, 85)
        Me.GroupBox4.TabIndex = 37
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "For Abutment Scour Plotting"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtScourPlotLeftAbutElev, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtScourPlotRightAbutElev, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label8, 0, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(8, 23)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(288, 50)
        Me.TableLayoutPanel2.TabIndex = 38
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(11, 4)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(157, 17)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Left Abutment Elev. (ft.)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(2, 29)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(166, 17)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Right Abutment Elev. (ft.)"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtScourPlotLeftAbutElev
        '
        Me.txtScourPlotLeftAbutElev.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtScourPlotLeftAbutElev.Location = New System.Drawing.Point(174, 2)
        Me.txtScourPlotLeftAbutElev.Margin = New System.Windows.Forms.Padding(2, 2, 2, 1)
        Me.txtScourPlotLeftAbutElev.Name = "txtScourPlotLeftAbutElev"
        Me.txtScourPlotLeftAbutElev.Size = New System.Drawing.Size(112, 22)
        Me.txtScourPlotLeftAbutElev.TabIndex = 2
        Me.txtScourPlotLeftAbutElev.WordWrap = False
        '
        'txtScourPlotRightAbutElev
        '
        Me.txtScourPlotRightAbutElev.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtScourPlotRightAbutElev.Location = New System.Drawing.Point(174, 26)
        Me.txtScourPlotRightAbutElev.Margin = New System.Windows.Forms.Padding(2, 1, 2, 2)
        Me.txtScourPlotRightAbutElev.Name = "txtScourPlotRightAbutElev"
        Me.txtScourPlotRightAbutElev.Size = New System.Drawing.Size(112, 22)
        Me.txtScourPlotRightAbutElev.TabIndex = 3
        Me.txtScourPlotRightAbutElev.WordWrap = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(321, 201)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(687, 208)
        Me.Panel1.TabIndex = 38
        '
        'btnPrintTheData
        '
        Me.btnPrintTheData.Location = New System.Drawing.Point(16, 6)
        Me.btnPrintTheData.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrintTheData.Name = "btnPrintTheData"
        Me.btnPrintTheData.Size = New System.Drawing.Size(140, 31)
        Me.btnPrintTheData.TabIndex = 39
        Me.btnPrintTheData.Text = "Print the Data"
        Me.btnPrintTheData.UseVisualStyleBackColor = True
        '
        'btnPlotTheCrossSection
        '
        Me.btnPlotTheCrossSection.Location = New System.Drawing.Point(325, 162)
        Me.btnPlotTheCrossSection.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPlotTheCrossSection.Name = "btnPlotTheCrossSection"
        Me.btnPlotTheCrossSection.Size = New System.Drawing.Size(189, 31)
        Me.btnPlotTheCrossSection.TabIndex = 40
        Me.btnPlotTheCrossSection.Text = "Plot the Cross-Section"
        Me.btnPlotTheCrossSection.UseVisualStyleBackColor = True
        '
        'btnPrintThePlot
        '
        Me.btnPrintThePlot.Location = New System.Drawing.Point(522, 162)
        Me.btnPrintThePlot.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrintThePlot.Name = "btnPrintThePlot"
        Me.btnPrintThePlot.Size = New System.Drawing.Size(123, 31)
        Me.btnPrintThePlot.TabIndex = 41
        Me.btnPrintThePlot.Text = "Print the Plot"
        Me.btnPrintThePlot.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(164, 6)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(136, 32)
        Me.Button3.TabIndex = 42
        Me.Button3.Text = "Sort by Station"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'frmBridgeCrossSection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1025, 424)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.btnPrintThePlot)
        Me.Controls.Add(Me.btnPlotTheCrossSection)
        Me.Controls.Add(Me.btnPrintTheData)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.dgBridgeCrossSection)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBridgeCrossSection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bridge Cross-Section"
        CType(Me.dgBridgeCrossSection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanelBridgeDeck.ResumeLayout(False)
        Me.TableLayoutPanelBridgeDeck.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dgBridgeCrossSection As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanelBridgeDeck As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtBridgeDeckLeftAbutmentStation As System.Windows.Forms.TextBox
    Friend WithEvents txtBridgeDeckLeftAbutmentElevation As System.Windows.Forms.TextBox
    Friend WithEvents txtBridgeDeckRightAbutmentStation As System.Windows.Forms.TextBox
    Friend WithEvents txtBridgeDeckRightAbutmentElevation As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtLowStructureElevation As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmboBridgeAbutmentType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtScourPlotLeftAbutElev As System.Windows.Forms.TextBox
    Friend WithEvents txtScourPlotRightAbutElev As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnPrintTheData As System.Windows.Forms.Button
    Friend WithEvents btnPlotTheCrossSection As System.Windows.Forms.Button
    Friend WithEvents btnPrintThePlot As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
