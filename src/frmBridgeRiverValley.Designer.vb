<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBridgeRiverValley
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtBridgeRiverAngle = New System.Windows.Forms.TextBox()
        Me.lblBridgeSkew1 = New System.Windows.Forms.Label()
        Me.lblBridgeSkew = New System.Windows.Forms.Label()
        Me.TableLayoutPanelStationing = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtChannelStation0 = New System.Windows.Forms.TextBox()
        Me.txtChannelStation1 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtElevAdjustment = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtValleyToBridgeDistance = New System.Windows.Forms.TextBox()
        Me.lblCopyChannelSlope = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDatum0 = New System.Windows.Forms.TextBox()
        Me.txtDatum1 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnPrintTheData = New System.Windows.Forms.Button()
        Me.PanelBridgeRiverPlot = New System.Windows.Forms.Panel()
        Me.btnPlotTheCrossSection = New System.Windows.Forms.Button()
        Me.btnPlotSkew = New System.Windows.Forms.Button()
        Me.lblPurpose = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanelStationing.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtBridgeRiverAngle)
        Me.GroupBox1.Controls.Add(Me.lblBridgeSkew1)
        Me.GroupBox1.Controls.Add(Me.lblBridgeSkew)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 54)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(452, 133)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "BRIDGE SKEW"
        '
        'txtBridgeRiverAngle
        '
        Me.txtBridgeRiverAngle.Location = New System.Drawing.Point(8, 20)
        Me.txtBridgeRiverAngle.Margin = New System.Windows.Forms.Padding(4)
        Me.txtBridgeRiverAngle.Name = "txtBridgeRiverAngle"
        Me.txtBridgeRiverAngle.Size = New System.Drawing.Size(80, 22)
        Me.txtBridgeRiverAngle.TabIndex = 1
        '
        'lblBridgeSkew1
        '
        Me.lblBridgeSkew1.Location = New System.Drawing.Point(8, 49)
        Me.lblBridgeSkew1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBridgeSkew1.Name = "lblBridgeSkew1"
        Me.lblBridgeSkew1.Size = New System.Drawing.Size(417, 82)
        Me.lblBridgeSkew1.TabIndex = 0
        Me.lblBridgeSkew1.Text = "Enter the angle for the bridge skew relative to the river. If the roadway CL"
        '
        'lblBridgeSkew
        '
        Me.lblBridgeSkew.AutoSize = True
        Me.lblBridgeSkew.Location = New System.Drawing.Point(96, 23)
        Me.lblBridgeSkew.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblBridgeSkew.Name = "lblBridgeSkew"
        Me.lblBridgeSkew.Size = New System.Drawing.Size(51, 17)
        Me.lblBridgeSkew.TabIndex = 1
        Me.lblBridgeSkew.Text = "Label1"
        '
        'TableLayoutPanelStationing
        '
        Me.TableLayoutPanelStationing.AutoSize = True
        Me.TableLayoutPanelStationing.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanelStationing.ColumnCount = 2
        Me.TableLayoutPanelStationing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelStationing.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanelStationing.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanelStationing.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanelStationing.Controls.Add(Me.txtChannelStation0, 1, 0)
        Me.TableLayoutPanelStationing.Controls.Add(Me.txtChannelStation1, 1, 1)
        Me.TableLayoutPanelStationing.Location = New System.Drawing.Point(5, 20)
        Me.TableLayoutPanelStationing.Margin = New System.Windows.Forms.Padding(1, 1, 5, 0)
        Me.TableLayoutPanelStationing.Name = "TableLayoutPanelStationing"
        Me.TableLayoutPanelStationing.RowCount = 2
        Me.TableLayoutPanelStationing.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelStationing.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanelStationing.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanelStationing.Size = New System.Drawing.Size(345, 48)
        Me.TableLayoutPanelStationing.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(62, 3)
        Me.Label2.Margin = New System.Windows.Forms.Padding(1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "The Bridge STATION (ft.)"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(1, 27)
        Me.Label3.Margin = New System.Windows.Forms.Padding(1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(229, 17)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "is equal to the Valley STATION (ft.)"
        '
        'txtChannelStation0
        '
        Me.txtChannelStation0.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtChannelStation0.Location = New System.Drawing.Point(232, 1)
        Me.txtChannelStation0.Margin = New System.Windows.Forms.Padding(1)
        Me.txtChannelStation0.Name = "txtChannelStation0"
        Me.txtChannelStation0.Size = New System.Drawing.Size(112, 22)
        Me.txtChannelStation0.TabIndex = 2
        '
        'txtChannelStation1
        '
        Me.txtChannelStation1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtChannelStation1.Location = New System.Drawing.Point(232, 25)
        Me.txtChannelStation1.Margin = New System.Windows.Forms.Padding(1)
        Me.txtChannelStation1.Name = "txtChannelStation1"
        Me.txtChannelStation1.Size = New System.Drawing.Size(112, 22)
        Me.txtChannelStation1.TabIndex = 3
        '
        'GroupBox2
        '
        Me.GroupBox2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanelStationing)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 191)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(1, 1, 3, 0)
        Me.GroupBox2.Size = New System.Drawing.Size(365, 80)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "STATIONING"
        '
        'GroupBox3
        '
        Me.GroupBox3.AutoSize = True
        Me.GroupBox3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox3.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox3.Location = New System.Drawing.Point(496, 4)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.GroupBox3.Size = New System.Drawing.Size(514, 120)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "ELEVATION DIFFERENCE"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtElevAdjustment, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtValleyToBridgeDistance, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCopyChannelSlope, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(11, 15)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(498, 90)
        Me.TableLayoutPanel1.TabIndex = 4
        Me.TableLayoutPanel1.TabStop = True
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label7.Location = New System.Drawing.Point(0, 22)
        Me.Label7.Margin = New System.Windows.Forms.Padding(0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(323, 46)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Distance from Valley Section to the Bridge " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(- for Valley Upstream, + for V" & _
    "alley Downstream)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(188, 70)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Elevation Difference"
        '
        'txtElevAdjustment
        '
        Me.txtElevAdjustment.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtElevAdjustment.Enabled = False
        Me.txtElevAdjustment.Location = New System.Drawing.Point(323, 68)
        Me.txtElevAdjustment.Margin = New System.Windows.Forms.Padding(0)
        Me.txtElevAdjustment.Name = "txtElevAdjustment"
        Me.txtElevAdjustment.Size = New System.Drawing.Size(111, 22)
        Me.txtElevAdjustment.TabIndex = 1
        Me.txtElevAdjustment.TabStop = False
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(181, 2)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(142, 17)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Valley Channel Slope"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(438, 2)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(60, 17)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "feet/foot"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(438, 36)
        Me.Label6.Margin = New System.Windows.Forms.Padding(0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(32, 17)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "feet"
        '
        'txtValleyToBridgeDistance
        '
        Me.txtValleyToBridgeDistance.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtValleyToBridgeDistance.Location = New System.Drawing.Point(323, 34)
        Me.txtValleyToBridgeDistance.Margin = New System.Windows.Forms.Padding(0)
        Me.txtValleyToBridgeDistance.Name = "txtValleyToBridgeDistance"
        Me.txtValleyToBridgeDistance.Size = New System.Drawing.Size(111, 22)
        Me.txtValleyToBridgeDistance.TabIndex = 6
        '
        'lblCopyChannelSlope
        '
        Me.lblCopyChannelSlope.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCopyChannelSlope.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblCopyChannelSlope.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCopyChannelSlope.Location = New System.Drawing.Point(323, 0)
        Me.lblCopyChannelSlope.Margin = New System.Windows.Forms.Padding(0)
        Me.lblCopyChannelSlope.Name = "lblCopyChannelSlope"
        Me.lblCopyChannelSlope.Size = New System.Drawing.Size(115, 22)
        Me.lblCopyChannelSlope.TabIndex = 6
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.Label8, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label9, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDatum0, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDatum1, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label10, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(5, 20)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(431, 86)
        Me.TableLayoutPanel2.TabIndex = 4
        Me.TableLayoutPanel2.TabStop = True
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(69, 42)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 0, 1)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(185, 17)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "A Bridge ELEVATION (ft.) of"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 66)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(250, 17)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "is equal to a Valley ELEVATION (ft.) of"
        '
        'txtDatum0
        '
        Me.txtDatum0.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDatum0.Location = New System.Drawing.Point(254, 40)
        Me.txtDatum0.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.txtDatum0.Name = "txtDatum0"
        Me.txtDatum0.Size = New System.Drawing.Size(131, 22)
        Me.txtDatum0.TabIndex = 4
        '
        'txtDatum1
        '
        Me.txtDatum1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDatum1.Location = New System.Drawing.Point(254, 63)
        Me.txtDatum1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.txtDatum1.Name = "txtDatum1"
        Me.txtDatum1.Size = New System.Drawing.Size(131, 22)
        Me.txtDatum1.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TableLayoutPanel2.SetColumnSpan(Me.Label10, 2)
        Me.Label10.Location = New System.Drawing.Point(0, 0)
        Me.Label10.Margin = New System.Windows.Forms.Padding(0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(431, 40)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "If the datums for elevation at the bridge and valley are different, the following" &
    " is required."
        '
        'GroupBox4
        '
        Me.GroupBox4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.GroupBox4.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox4.Location = New System.Drawing.Point(9, 275)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(1)
        Me.GroupBox4.Size = New System.Drawing.Size(452, 117)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "DATUMS"
        '
        'btnPrintTheData
        '
        Me.btnPrintTheData.AutoSize = True
        Me.btnPrintTheData.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPrintTheData.Location = New System.Drawing.Point(12, 10)
        Me.btnPrintTheData.Margin = New System.Windows.Forms.Padding(1)
        Me.btnPrintTheData.Name = "btnPrintTheData"
        Me.btnPrintTheData.Padding = New System.Windows.Forms.Padding(1)
        Me.btnPrintTheData.Size = New System.Drawing.Size(107, 29)
        Me.btnPrintTheData.TabIndex = 9
        Me.btnPrintTheData.Text = "Print the Data"
        Me.btnPrintTheData.UseVisualStyleBackColor = True
        '
        'PanelBridgeRiverPlot
        '
        Me.PanelBridgeRiverPlot.BackColor = System.Drawing.Color.White
        Me.PanelBridgeRiverPlot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelBridgeRiverPlot.Location = New System.Drawing.Point(496, 165)
        Me.PanelBridgeRiverPlot.Name = "PanelBridgeRiverPlot"
        Me.PanelBridgeRiverPlot.Size = New System.Drawing.Size(451, 268)
        Me.PanelBridgeRiverPlot.TabIndex = 7
        '
        'btnPlotTheCrossSection
        '
        Me.btnPlotTheCrossSection.Location = New System.Drawing.Point(14, 395)
        Me.btnPlotTheCrossSection.Name = "btnPlotTheCrossSection"
        Me.btnPlotTheCrossSection.Size = New System.Drawing.Size(188, 38)
        Me.btnPlotTheCrossSection.TabIndex = 8
        Me.btnPlotTheCrossSection.Text = "Plot the Cross-Sections"
        Me.btnPlotTheCrossSection.UseVisualStyleBackColor = True
        '
        'btnPlotSkew
        '
        Me.btnPlotSkew.AutoSize = True
        Me.btnPlotSkew.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPlotSkew.Location = New System.Drawing.Point(496, 128)
        Me.btnPlotSkew.Name = "btnPlotSkew"
        Me.btnPlotSkew.Padding = New System.Windows.Forms.Padding(2)
        Me.btnPlotSkew.Size = New System.Drawing.Size(107, 31)
        Me.btnPlotSkew.TabIndex = 7
        Me.btnPlotSkew.Text = "Plot the Skew"
        Me.btnPlotSkew.UseVisualStyleBackColor = True
        '
        'lblPurpose
        '
        Me.lblPurpose.Location = New System.Drawing.Point(130, 9)
        Me.lblPurpose.Name = "lblPurpose"
        Me.lblPurpose.Size = New System.Drawing.Size(357, 40)
        Me.lblPurpose.TabIndex = 10
        Me.lblPurpose.Text = "Label11"
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(438, 70)
        Me.Label11.Margin = New System.Windows.Forms.Padding(0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 17)
        Me.Label11.TabIndex = 7
        Me.Label11.Text = "feet"
        '
        'frmBridgeRiverValley
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1029, 457)
        Me.Controls.Add(Me.lblPurpose)
        Me.Controls.Add(Me.btnPlotSkew)
        Me.Controls.Add(Me.btnPlotTheCrossSection)
        Me.Controls.Add(Me.PanelBridgeRiverPlot)
        Me.Controls.Add(Me.btnPrintTheData)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBridgeRiverValley"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bridge-River-Valley Relationship"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TableLayoutPanelStationing.ResumeLayout(False)
        Me.TableLayoutPanelStationing.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblBridgeSkew1 As System.Windows.Forms.Label
    Friend WithEvents lblBridgeSkew As System.Windows.Forms.Label
    Friend WithEvents txtBridgeRiverAngle As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanelStationing As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtChannelStation0 As System.Windows.Forms.TextBox
    Friend WithEvents txtChannelStation1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtElevAdjustment As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtValleyToBridgeDistance As System.Windows.Forms.TextBox
    Friend WithEvents lblCopyChannelSlope As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtDatum0 As System.Windows.Forms.TextBox
    Friend WithEvents txtDatum1 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents btnPrintTheData As System.Windows.Forms.Button
    Friend WithEvents PanelBridgeRiverPlot As System.Windows.Forms.Panel
    Friend WithEvents btnPlotTheCrossSection As System.Windows.Forms.Button
    Friend WithEvents btnPlotSkew As System.Windows.Forms.Button
    Friend WithEvents lblPurpose As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
End Class
