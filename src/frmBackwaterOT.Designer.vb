<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBackwaterOT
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
        Me.dgBackWaterOT = New System.Windows.Forms.DataGridView()
        Me.dgDesignQs = New System.Windows.Forms.DataGridView()
        Me.btnComputeBackwater = New System.Windows.Forms.Button()
        Me.btnPrintTheData = New System.Windows.Forms.Button()
        Me.btnPlotBackwaterBridge = New System.Windows.Forms.Button()
        Me.btnValleyBackwaterPlot = New System.Windows.Forms.Button()
        Me.btnBridgeValleyBackwaterPlot = New System.Windows.Forms.Button()
        Me.btnLOBRoadGradeProfilePlot = New System.Windows.Forms.Button()
        Me.btnROBRoadGradeProfilePlot = New System.Windows.Forms.Button()
        Me.btnCopyDesignQs = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.dgBackWaterOT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgDesignQs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgBackWaterOT
        '
        Me.dgBackWaterOT.AllowUserToAddRows = False
        Me.dgBackWaterOT.AllowUserToDeleteRows = False
        Me.dgBackWaterOT.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgBackWaterOT.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgBackWaterOT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgBackWaterOT.Location = New System.Drawing.Point(299, 55)
        Me.dgBackWaterOT.Margin = New System.Windows.Forms.Padding(4)
        Me.dgBackWaterOT.Name = "dgBackWaterOT"
        Me.dgBackWaterOT.ReadOnly = True
        Me.dgBackWaterOT.RowHeadersWidth = 24
        Me.dgBackWaterOT.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgBackWaterOT.Size = New System.Drawing.Size(585, 493)
        Me.dgBackWaterOT.TabIndex = 30
        '
        'dgDesignQs
        '
        Me.dgDesignQs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDesignQs.Location = New System.Drawing.Point(6, 41)
        Me.dgDesignQs.Margin = New System.Windows.Forms.Padding(4)
        Me.dgDesignQs.Name = "dgDesignQs"
        Me.dgDesignQs.RowHeadersWidth = 24
        Me.dgDesignQs.Size = New System.Drawing.Size(285, 279)
        Me.dgDesignQs.TabIndex = 29
        '
        'btnComputeBackwater
        '
        Me.btnComputeBackwater.AutoSize = True
        Me.btnComputeBackwater.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnComputeBackwater.Location = New System.Drawing.Point(299, 9)
        Me.btnComputeBackwater.Margin = New System.Windows.Forms.Padding(4)
        Me.btnComputeBackwater.Name = "btnComputeBackwater"
        Me.btnComputeBackwater.Padding = New System.Windows.Forms.Padding(4)
        Me.btnComputeBackwater.Size = New System.Drawing.Size(275, 35)
        Me.btnComputeBackwater.TabIndex = 31
        Me.btnComputeBackwater.Text = "Compute Backwater (With Overtopping)"
        Me.btnComputeBackwater.UseVisualStyleBackColor = True
        '
        'btnPrintTheData
        '
        Me.btnPrintTheData.AutoSize = True
        Me.btnPrintTheData.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPrintTheData.Location = New System.Drawing.Point(581, 9)
        Me.btnPrintTheData.Name = "btnPrintTheData"
        Me.btnPrintTheData.Padding = New System.Windows.Forms.Padding(4)
        Me.btnPrintTheData.Size = New System.Drawing.Size(113, 35)
        Me.btnPrintTheData.TabIndex = 32
        Me.btnPrintTheData.Text = "Print the Data"
        Me.btnPrintTheData.UseVisualStyleBackColor = True
        '
        'btnPlotBackwaterBridge
        '
        Me.btnPlotBackwaterBridge.Location = New System.Drawing.Point(25, 332)
        Me.btnPlotBackwaterBridge.Name = "btnPlotBackwaterBridge"
        Me.btnPlotBackwaterBridge.Size = New System.Drawing.Size(234, 35)
        Me.btnPlotBackwaterBridge.TabIndex = 33
        Me.btnPlotBackwaterBridge.Text = "Bridge Backwater Plot"
        Me.btnPlotBackwaterBridge.UseVisualStyleBackColor = True
        '
        'btnValleyBackwaterPlot
        '
        Me.btnValleyBackwaterPlot.Location = New System.Drawing.Point(25, 374)
        Me.btnValleyBackwaterPlot.Name = "btnValleyBackwaterPlot"
        Me.btnValleyBackwaterPlot.Size = New System.Drawing.Size(234, 35)
        Me.btnValleyBackwaterPlot.TabIndex = 34
        Me.btnValleyBackwaterPlot.Text = "Valley Backwater Plot"
        Me.btnValleyBackwaterPlot.UseVisualStyleBackColor = True
        '
        'btnBridgeValleyBackwaterPlot
        '
        Me.btnBridgeValleyBackwaterPlot.Location = New System.Drawing.Point(25, 417)
        Me.btnBridgeValleyBackwaterPlot.Name = "btnBridgeValleyBackwaterPlot"
        Me.btnBridgeValleyBackwaterPlot.Size = New System.Drawing.Size(234, 35)
        Me.btnBridgeValleyBackwaterPlot.TabIndex = 35
        Me.btnBridgeValleyBackwaterPlot.Text = "Bridge-Valley Backwater Plot"
        Me.btnBridgeValleyBackwaterPlot.UseVisualStyleBackColor = True
        '
        'btnLOBRoadGradeProfilePlot
        '
        Me.btnLOBRoadGradeProfilePlot.Location = New System.Drawing.Point(25, 461)
        Me.btnLOBRoadGradeProfilePlot.Name = "btnLOBRoadGradeProfilePlot"
        Me.btnLOBRoadGradeProfilePlot.Size = New System.Drawing.Size(234, 35)
        Me.btnLOBRoadGradeProfilePlot.TabIndex = 36
        Me.btnLOBRoadGradeProfilePlot.Text = "LOB - Road Grade Overflow Plot"
        Me.btnLOBRoadGradeProfilePlot.UseVisualStyleBackColor = True
        '
        'btnROBRoadGradeProfilePlot
        '
        Me.btnROBRoadGradeProfilePlot.AutoSize = True
        Me.btnROBRoadGradeProfilePlot.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnROBRoadGradeProfilePlot.Location = New System.Drawing.Point(25, 507)
        Me.btnROBRoadGradeProfilePlot.Name = "btnROBRoadGradeProfilePlot"
        Me.btnROBRoadGradeProfilePlot.Padding = New System.Windows.Forms.Padding(4)
        Me.btnROBRoadGradeProfilePlot.Size = New System.Drawing.Size(234, 35)
        Me.btnROBRoadGradeProfilePlot.TabIndex = 37
        Me.btnROBRoadGradeProfilePlot.Text = "ROB - Road Grade Overflow Plot"
        Me.btnROBRoadGradeProfilePlot.UseVisualStyleBackColor = True
        '
        'btnCopyDesignQs
        '
        Me.btnCopyDesignQs.AutoSize = True
        Me.btnCopyDesignQs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCopyDesignQs.Location = New System.Drawing.Point(184, 3)
        Me.btnCopyDesignQs.Name = "btnCopyDesignQs"
        Me.btnCopyDesignQs.Padding = New System.Windows.Forms.Padding(2)
        Me.btnCopyDesignQs.Size = New System.Drawing.Size(54, 31)
        Me.btnCopyDesignQs.TabIndex = 39
        Me.btnCopyDesignQs.Text = "Copy"
        Me.btnCopyDesignQs.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 17)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "Enter the Design Q's or"
        '
        'frmBackwaterOT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(893, 561)
        Me.Controls.Add(Me.btnCopyDesignQs)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnROBRoadGradeProfilePlot)
        Me.Controls.Add(Me.btnLOBRoadGradeProfilePlot)
        Me.Controls.Add(Me.btnBridgeValleyBackwaterPlot)
        Me.Controls.Add(Me.btnValleyBackwaterPlot)
        Me.Controls.Add(Me.btnPlotBackwaterBridge)
        Me.Controls.Add(Me.btnPrintTheData)
        Me.Controls.Add(Me.btnComputeBackwater)
        Me.Controls.Add(Me.dgBackWaterOT)
        Me.Controls.Add(Me.dgDesignQs)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBackwaterOT"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bridge Backwater - With Roadway Overtopping"
        CType(Me.dgBackWaterOT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgDesignQs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgBackWaterOT As System.Windows.Forms.DataGridView
    Friend WithEvents dgDesignQs As System.Windows.Forms.DataGridView
    Friend WithEvents btnComputeBackwater As System.Windows.Forms.Button
    Friend WithEvents btnPrintTheData As System.Windows.Forms.Button
    Friend WithEvents btnPlotBackwaterBridge As System.Windows.Forms.Button
    Friend WithEvents btnValleyBackwaterPlot As System.Windows.Forms.Button
    Friend WithEvents btnBridgeValleyBackwaterPlot As System.Windows.Forms.Button
    Friend WithEvents btnLOBRoadGradeProfilePlot As System.Windows.Forms.Button
    Friend WithEvents btnROBRoadGradeProfilePlot As System.Windows.Forms.Button
    Friend WithEvents btnCopyDesignQs As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
