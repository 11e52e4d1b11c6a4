<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmValleyStageCalcs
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
        Me.dgStageCalcs = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.radbtnGivenDepth = New System.Windows.Forms.RadioButton()
        Me.radbtnGivenStage = New System.Windows.Forms.RadioButton()
        Me.radbtnGivenQ = New System.Windows.Forms.RadioButton()
        Me.psnCalcOption = New System.Windows.Forms.Panel()
        Me.btnPrintTheTable = New System.Windows.Forms.Button()
        Me.btnCompute = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnPlotSelectedStage = New System.Windows.Forms.Button()
        Me.btnPrintThePlot = New System.Windows.Forms.Button()
        Me.btnCopyQ = New System.Windows.Forms.Button()
        CType(Me.dgStageCalcs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.psnCalcOption.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 12)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(202, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Enter Q's, Stages or Depths or"
        '
        'dgStageCalcs
        '
        Me.dgStageCalcs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgStageCalcs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgStageCalcs.Location = New System.Drawing.Point(13, 42)
        Me.dgStageCalcs.Margin = New System.Windows.Forms.Padding(4)
        Me.dgStageCalcs.Name = "dgStageCalcs"
        Me.dgStageCalcs.RowHeadersWidth = 24
        Me.dgStageCalcs.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgStageCalcs.Size = New System.Drawing.Size(404, 380)
        Me.dgStageCalcs.TabIndex = 25
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.radbtnGivenDepth)
        Me.GroupBox1.Controls.Add(Me.radbtnGivenStage)
        Me.GroupBox1.Controls.Add(Me.radbtnGivenQ)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 4)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(283, 118)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Calculation Option"
        '
        'radbtnGivenDepth
        '
        Me.radbtnGivenDepth.AutoSize = True
        Me.radbtnGivenDepth.Location = New System.Drawing.Point(20, 80)
        Me.radbtnGivenDepth.Margin = New System.Windows.Forms.Padding(4)
        Me.radbtnGivenDepth.Name = "radbtnGivenDepth"
        Me.radbtnGivenDepth.Size = New System.Drawing.Size(227, 21)
        Me.radbtnGivenDepth.TabIndex = 2
        Me.radbtnGivenDepth.Text = "Given Depth, Find Q and Stage"
        Me.radbtnGivenDepth.UseVisualStyleBackColor = True
        '
        'radbtnGivenStage
        '
        Me.radbtnGivenStage.AutoSize = True
        Me.radbtnGivenStage.Location = New System.Drawing.Point(20, 52)
        Me.radbtnGivenStage.Margin = New System.Windows.Forms.Padding(4)
        Me.radbtnGivenStage.Name = "radbtnGivenStage"
        Me.radbtnGivenStage.Size = New System.Drawing.Size(227, 21)
        Me.radbtnGivenStage.TabIndex = 1
        Me.radbtnGivenStage.Text = "Given Stage, Find Q and Depth"
        Me.radbtnGivenStage.UseVisualStyleBackColor = True
        '
        'radbtnGivenQ
        '
        Me.radbtnGivenQ.AutoSize = True
        Me.radbtnGivenQ.Checked = True
        Me.radbtnGivenQ.Location = New System.Drawing.Point(20, 23)
        Me.radbtnGivenQ.Margin = New System.Windows.Forms.Padding(4)
        Me.radbtnGivenQ.Name = "radbtnGivenQ"
        Me.radbtnGivenQ.Size = New System.Drawing.Size(227, 21)
        Me.radbtnGivenQ.TabIndex = 0
        Me.radbtnGivenQ.TabStop = True
        Me.radbtnGivenQ.Text = "Given Q, Find Stage and Depth"
        Me.radbtnGivenQ.UseVisualStyleBackColor = True
        '
        'psnCalcOption
        '
        Me.psnCalcOption.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.psnCalcOption.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.psnCalcOption.Controls.Add(Me.GroupBox1)
        Me.psnCalcOption.Controls.Add(Me.btnPrintTheTable)
        Me.psnCalcOption.Controls.Add(Me.btnCompute)
        Me.psnCalcOption.Location = New System.Drawing.Point(16, 430)
        Me.psnCalcOption.Margin = New System.Windows.Forms.Padding(4)
        Me.psnCalcOption.Name = "psnCalcOption"
        Me.psnCalcOption.Size = New System.Drawing.Size(342, 177)
        Me.psnCalcOption.TabIndex = 27
        '
        'btnPrintTheTable
        '
        Me.btnPrintTheTable.Location = New System.Drawing.Point(168, 132)
        Me.btnPrintTheTable.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrintTheTable.Name = "btnPrintTheTable"
        Me.btnPrintTheTable.Size = New System.Drawing.Size(160, 32)
        Me.btnPrintTheTable.TabIndex = 28
        Me.btnPrintTheTable.Text = "Print the Table"
        Me.btnPrintTheTable.UseVisualStyleBackColor = True
        '
        'btnCompute
        '
        Me.btnCompute.Location = New System.Drawing.Point(4, 129)
        Me.btnCompute.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCompute.Name = "btnCompute"
        Me.btnCompute.Size = New System.Drawing.Size(143, 37)
        Me.btnCompute.TabIndex = 28
        Me.btnCompute.Text = "Compute"
        Me.btnCompute.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(425, 59)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(458, 564)
        Me.Panel1.TabIndex = 29
        '
        'btnPlotSelectedStage
        '
        Me.btnPlotSelectedStage.Location = New System.Drawing.Point(488, 12)
        Me.btnPlotSelectedStage.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPlotSelectedStage.Name = "btnPlotSelectedStage"
        Me.btnPlotSelectedStage.Size = New System.Drawing.Size(165, 38)
        Me.btnPlotSelectedStage.TabIndex = 30
        Me.btnPlotSelectedStage.Text = "Plot Selected Stage"
        Me.btnPlotSelectedStage.UseVisualStyleBackColor = True
        '
        'btnPrintThePlot
        '
        Me.btnPrintThePlot.Location = New System.Drawing.Point(685, 12)
        Me.btnPrintThePlot.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrintThePlot.Name = "btnPrintThePlot"
        Me.btnPrintThePlot.Size = New System.Drawing.Size(152, 38)
        Me.btnPrintThePlot.TabIndex = 31
        Me.btnPrintThePlot.Text = "Print the Plot"
        Me.btnPrintThePlot.UseVisualStyleBackColor = True
        '
        'btnCopyQ
        '
        Me.btnCopyQ.Location = New System.Drawing.Point(222, 5)
        Me.btnCopyQ.Name = "btnCopyQ"
        Me.btnCopyQ.Size = New System.Drawing.Size(84, 30)
        Me.btnCopyQ.TabIndex = 32
        Me.btnCopyQ.Text = "Copy Q's"
        Me.btnCopyQ.UseVisualStyleBackColor = True
        '
        'frmValleyStageCalcs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(900, 639)
        Me.Controls.Add(Me.btnCopyQ)
        Me.Controls.Add(Me.btnPrintThePlot)
        Me.Controls.Add(Me.btnPlotSelectedStage)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.psnCalcOption)
        Me.Controls.Add(Me.dgStageCalcs)
        Me.Controls.Add(Me.Label1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmValleyStageCalcs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Q-Stage Calculations for the Valley Cross-Section"
        CType(Me.dgStageCalcs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.psnCalcOption.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgStageCalcs As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents radbtnGivenDepth As System.Windows.Forms.RadioButton
    Friend WithEvents radbtnGivenStage As System.Windows.Forms.RadioButton
    Friend WithEvents radbtnGivenQ As System.Windows.Forms.RadioButton
    Friend WithEvents psnCalcOption As System.Windows.Forms.Panel
    Friend WithEvents btnPrintTheTable As System.Windows.Forms.Button
    Friend WithEvents btnCompute As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnPlotSelectedStage As System.Windows.Forms.Button
    Friend WithEvents btnPrintThePlot As System.Windows.Forms.Button
    Friend WithEvents btnCopyQ As System.Windows.Forms.Button
End Class
