<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOverFlowProfile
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
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnPrintTheProfile = New System.Windows.Forms.Button()
        Me.btnPlotTheProfile = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnPrintRoadGradeProfileLeft = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtFlowSkew = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dgRoadGradeProfile = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnPrintTheProfileR = New System.Windows.Forms.Button()
        Me.btnPlotTheProfileRight = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnPrintRoadGradeProfileRight = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtFlowSkewR = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dgRoadGradeProfileR = New System.Windows.Forms.DataGridView()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgRoadGradeProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgRoadGradeProfileR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(8, 5)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(907, 486)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.btnPrintTheProfile)
        Me.TabPage1.Controls.Add(Me.btnPlotTheProfile)
        Me.TabPage1.Controls.Add(Me.Panel1)
        Me.TabPage1.Controls.Add(Me.btnPrintRoadGradeProfileLeft)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.txtFlowSkew)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.dgRoadGradeProfile)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 29)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(899, 453)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "  Left Overbank Road Grade Profile  "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Blue
        Me.Label9.Location = New System.Drawing.Point(554, 127)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(224, 29)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "LEFT OVERBANK"
        '
        'btnPrintTheProfile
        '
        Me.btnPrintTheProfile.AutoSize = True
        Me.btnPrintTheProfile.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPrintTheProfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintTheProfile.Location = New System.Drawing.Point(417, 125)
        Me.btnPrintTheProfile.Name = "btnPrintTheProfile"
        Me.btnPrintTheProfile.Padding = New System.Windows.Forms.Padding(2)
        Me.btnPrintTheProfile.Size = New System.Drawing.Size(119, 31)
        Me.btnPrintTheProfile.TabIndex = 9
        Me.btnPrintTheProfile.Text = "Print the Profile"
        Me.btnPrintTheProfile.UseVisualStyleBackColor = True
        '
        'btnPlotTheProfile
        '
        Me.btnPlotTheProfile.AutoSize = True
        Me.btnPlotTheProfile.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPlotTheProfile.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPlotTheProfile.Location = New System.Drawing.Point(286, 125)
        Me.btnPlotTheProfile.Name = "btnPlotTheProfile"
        Me.btnPlotTheProfile.Padding = New System.Windows.Forms.Padding(2)
        Me.btnPlotTheProfile.Size = New System.Drawing.Size(114, 31)
        Me.btnPlotTheProfile.TabIndex = 8
        Me.btnPlotTheProfile.Text = "Plot the Profile"
        Me.btnPlotTheProfile.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(286, 163)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(606, 282)
        Me.Panel1.TabIndex = 7
        '
        'btnPrintRoadGradeProfileLeft
        '
        Me.btnPrintRoadGradeProfileLeft.AutoSize = True
        Me.btnPrintRoadGradeProfileLeft.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPrintRoadGradeProfileLeft.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintRoadGradeProfileLeft.Location = New System.Drawing.Point(157, 41)
        Me.btnPrintRoadGradeProfileLeft.Name = "btnPrintRoadGradeProfileLeft"
        Me.btnPrintRoadGradeProfileLeft.Padding = New System.Windows.Forms.Padding(2)
        Me.btnPrintRoadGradeProfileLeft.Size = New System.Drawing.Size(109, 31)
        Me.btnPrintRoadGradeProfileLeft.TabIndex = 6
        Me.btnPrintRoadGradeProfileLeft.Text = "Print the Data"
        Me.btnPrintRoadGradeProfileLeft.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(283, 41)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(587, 45)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Label5"
        '
        'txtFlowSkew
        '
        Me.txtFlowSkew.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtFlowSkew.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFlowSkew.Location = New System.Drawing.Point(451, 90)
        Me.txtFlowSkew.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFlowSkew.Name = "txtFlowSkew"
        Me.txtFlowSkew.Size = New System.Drawing.Size(85, 22)
        Me.txtFlowSkew.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(283, 93)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "FLOW SKEW (Degrees)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 51)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Road Grade Profile"
        '
        'dgRoadGradeProfile
        '
        Me.dgRoadGradeProfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgRoadGradeProfile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgRoadGradeProfile.Location = New System.Drawing.Point(12, 82)
        Me.dgRoadGradeProfile.Margin = New System.Windows.Forms.Padding(4)
        Me.dgRoadGradeProfile.Name = "dgRoadGradeProfile"
        Me.dgRoadGradeProfile.RowHeadersWidth = 24
        Me.dgRoadGradeProfile.Size = New System.Drawing.Size(212, 363)
        Me.dgRoadGradeProfile.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 14)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(718, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Road grade profile for the area to the LEFT of the VALLEY LEFT OVERBANK (LOB)"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.btnPrintTheProfileR)
        Me.TabPage2.Controls.Add(Me.btnPlotTheProfileRight)
        Me.TabPage2.Controls.Add(Me.Panel2)
        Me.TabPage2.Controls.Add(Me.btnPrintRoadGradeProfileRight)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.txtFlowSkewR)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.dgRoadGradeProfileR)
        Me.TabPage2.Location = New System.Drawing.Point(4, 29)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(899, 453)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "  Right Overbank Road Grade Profile  "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Blue
        Me.Label10.Location = New System.Drawing.Point(554, 127)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(239, 29)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "RIGHT OVERBANK"
        '
        'btnPrintTheProfileR
        '
        Me.btnPrintTheProfileR.AutoSize = True
        Me.btnPrintTheProfileR.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPrintTheProfileR.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintTheProfileR.Location = New System.Drawing.Point(417, 125)
        Me.btnPrintTheProfileR.Name = "btnPrintTheProfileR"
        Me.btnPrintTheProfileR.Padding = New System.Windows.Forms.Padding(2)
        Me.btnPrintTheProfileR.Size = New System.Drawing.Size(119, 31)
        Me.btnPrintTheProfileR.TabIndex = 13
        Me.btnPrintTheProfileR.Text = "Print the Profile"
        Me.btnPrintTheProfileR.UseVisualStyleBackColor = True
        '
        'btnPlotTheProfileRight
        '
        Me.btnPlotTheProfileRight.AutoSize = True
        Me.btnPlotTheProfileRight.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPlotTheProfileRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPlotTheProfileRight.Location = New System.Drawing.Point(286, 125)
        Me.btnPlotTheProfileRight.Name = "btnPlotTheProfileRight"
        Me.btnPlotTheProfileRight.Padding = New System.Windows.Forms.Padding(2)
        Me.btnPlotTheProfileRight.Size = New System.Drawing.Size(114, 31)
        Me.btnPlotTheProfileRight.TabIndex = 12
        Me.btnPlotTheProfileRight.Text = "Plot the Profile"
        Me.btnPlotTheProfileRight.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(286, 163)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(606, 282)
        Me.Panel2.TabIndex = 11
        '
        'btnPrintRoadGradeProfileRight
        '
        Me.btnPrintRoadGradeProfileRight.AutoSize = True
        Me.btnPrintRoadGradeProfileRight.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPrintRoadGradeProfileRight.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintRoadGradeProfileRight.Location = New System.Drawing.Point(157, 41)
        Me.btnPrintRoadGradeProfileRight.Name = "btnPrintRoadGradeProfileRight"
        Me.btnPrintRoadGradeProfileRight.Padding = New System.Windows.Forms.Padding(2)
        Me.btnPrintRoadGradeProfileRight.Size = New System.Drawing.Size(109, 31)
        Me.btnPrintRoadGradeProfileRight.TabIndex = 10
        Me.btnPrintRoadGradeProfileRight.Text = "Print the Data"
        Me.btnPrintRoadGradeProfileRight.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(283, 41)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(587, 45)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Label6"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 51)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(130, 17)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Road Grade Profile"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(8, 14)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(744, 20)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Road grade profile for the area to the RIGHT of the VALLEY RIGHT OVERBANK (ROB)"
        '
        'txtFlowSkewR
        '
        Me.txtFlowSkewR.BackColor = System.Drawing.SystemColors.HighlightText
        Me.txtFlowSkewR.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFlowSkewR.Location = New System.Drawing.Point(451, 90)
        Me.txtFlowSkewR.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFlowSkewR.Name = "txtFlowSkewR"
        Me.txtFlowSkewR.Size = New System.Drawing.Size(85, 22)
        Me.txtFlowSkewR.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(283, 93)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "FLOW SKEW (Degrees)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgRoadGradeProfileR
        '
        Me.dgRoadGradeProfileR.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgRoadGradeProfileR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgRoadGradeProfileR.Location = New System.Drawing.Point(12, 82)
        Me.dgRoadGradeProfileR.Margin = New System.Windows.Forms.Padding(4)
        Me.dgRoadGradeProfileR.Name = "dgRoadGradeProfileR"
        Me.dgRoadGradeProfileR.RowHeadersWidth = 24
        Me.dgRoadGradeProfileR.Size = New System.Drawing.Size(212, 363)
        Me.dgRoadGradeProfileR.TabIndex = 2
        '
        'frmOverFlowProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(920, 495)
        Me.Controls.Add(Me.TabControl1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmOverFlowProfile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Road Grade Profiles for Overflow"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.dgRoadGradeProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.dgRoadGradeProfileR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgRoadGradeProfile As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFlowSkew As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtFlowSkewR As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dgRoadGradeProfileR As System.Windows.Forms.DataGridView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnPrintRoadGradeProfileLeft As System.Windows.Forms.Button
    Friend WithEvents btnPrintRoadGradeProfileRight As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnPlotTheProfile As System.Windows.Forms.Button
    Friend WithEvents btnPlotTheProfileRight As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnPrintTheProfile As System.Windows.Forms.Button
    Friend WithEvents btnPrintTheProfileR As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
End Class
