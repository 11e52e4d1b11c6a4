<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBackWater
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
        Me.dgBackwaterDesignQs = New System.Windows.Forms.DataGridView()
        Me.dgBackWaterCols = New System.Windows.Forms.DataGridView()
        Me.btnComputeBackwaters = New System.Windows.Forms.Button()
        Me.btnPrintTheData = New System.Windows.Forms.Button()
        Me.btnPlotBackwaterBridge = New System.Windows.Forms.Button()
        Me.btnValleyBackwaterPlot = New System.Windows.Forms.Button()
        Me.btnBridgeValleyBackwaterPlot = New System.Windows.Forms.Button()
        Me.btnCopyDesignQs = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.dgBackwaterDesignQs, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgBackWaterCols, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgBackwaterDesignQs
        '
        Me.dgBackwaterDesignQs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgBackwaterDesignQs.Location = New System.Drawing.Point(6, 41)
        Me.dgBackwaterDesignQs.Margin = New System.Windows.Forms.Padding(4)
        Me.dgBackwaterDesignQs.MaximumSize = New System.Drawing.Size(338, 301)
        Me.dgBackwaterDesignQs.Name = "dgBackwaterDesignQs"
        Me.dgBackwaterDesignQs.RowHeadersWidth = 24
        Me.dgBackwaterDesignQs.Size = New System.Drawing.Size(285, 279)
        Me.dgBackwaterDesignQs.TabIndex = 27
        '
        'dgBackWaterCols
        '
        Me.dgBackWaterCols.AllowUserToAddRows = False
        Me.dgBackWaterCols.AllowUserToDeleteRows = False
        Me.dgBackWaterCols.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgBackWaterCols.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgBackWaterCols.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgBackWaterCols.Location = New System.Drawing.Point(299, 55)
        Me.dgBackWaterCols.Margin = New System.Windows.Forms.Padding(2)
        Me.dgBackWaterCols.Name = "dgBackWaterCols"
        Me.dgBackWaterCols.ReadOnly = True
        Me.dgBackWaterCols.RowHeadersWidth = 24
        Me.dgBackWaterCols.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgBackWaterCols.Size = New System.Drawing.Size(585, 449)
        Me.dgBackWaterCols.TabIndex = 28
        '
        'btnComputeBackwaters
        '
        Me.btnComputeBackwaters.AutoSize = True
        Me.btnComputeBackwaters.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnComputeBackwaters.Location = New System.Drawing.Point(299, 9)
        Me.btnComputeBackwaters.Margin = New System.Windows.Forms.Padding(4)
        Me.btnComputeBackwaters.Name = "btnComputeBackwaters"
        Me.btnComputeBackwaters.Padding = New System.Windows.Forms.Padding(4)
        Me.btnComputeBackwaters.Size = New System.Drawing.Size(151, 35)
        Me.btnComputeBackwaters.TabIndex = 29
        Me.btnComputeBackwaters.Text = "Compute Backwater"
        Me.btnComputeBackwaters.UseVisualStyleBackColor = True
        '
        'btnPrintTheData
        '
        Me.btnPrintTheData.AutoSize = True
        Me.btnPrintTheData.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPrintTheData.Location = New System.Drawing.Point(468, 9)
        Me.btnPrintTheData.Name = "btnPrintTheData"
        Me.btnPrintTheData.Padding = New System.Windows.Forms.Padding(4)
        Me.btnPrintTheData.Size = New System.Drawing.Size(113, 35)
        Me.btnPrintTheData.TabIndex = 30
        Me.btnPrintTheData.Text = "Print the Data"
        Me.btnPrintTheData.UseVisualStyleBackColor = True
        '
        'btnPlotBackwaterBridge
        '
        Me.btnPlotBackwaterBridge.Location = New System.Drawing.Point(36, 331)
        Me.btnPlotBackwaterBridge.Name = "btnPlotBackwaterBridge"
        Me.btnPlotBackwaterBridge.Size = New System.Drawing.Size(207, 35)
        Me.btnPlotBackwaterBridge.TabIndex = 31
        Me.btnPlotBackwaterBridge.Text = "Bridge Backwater Plot"
        Me.btnPlotBackwaterBridge.UseVisualStyleBackColor = True
        '
        'btnValleyBackwaterPlot
        '
        Me.btnValleyBackwaterPlot.Location = New System.Drawing.Point(36, 372)
        Me.btnValleyBackwaterPlot.Name = "btnValleyBackwaterPlot"
        Me.btnValleyBackwaterPlot.Size = New System.Drawing.Size(207, 35)
        Me.btnValleyBackwaterPlot.TabIndex = 32
        Me.btnValleyBackwaterPlot.Text = "Valley Backwater Plot"
        Me.btnValleyBackwaterPlot.UseVisualStyleBackColor = True
        '
        'btnBridgeValleyBackwaterPlot
        '
        Me.btnBridgeValleyBackwaterPlot.AutoSize = True
        Me.btnBridgeValleyBackwaterPlot.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnBridgeValleyBackwaterPlot.Location = New System.Drawing.Point(36, 413)
        Me.btnBridgeValleyBackwaterPlot.Name = "btnBridgeValleyBackwaterPlot"
        Me.btnBridgeValleyBackwaterPlot.Padding = New System.Windows.Forms.Padding(4)
        Me.btnBridgeValleyBackwaterPlot.Size = New System.Drawing.Size(207, 35)
        Me.btnBridgeValleyBackwaterPlot.TabIndex = 33
        Me.btnBridgeValleyBackwaterPlot.Text = "Bridge-Valley Backwater Plot"
        Me.btnBridgeValleyBackwaterPlot.UseVisualStyleBackColor = True
        '
        'btnCopyDesignQs
        '
        Me.btnCopyDesignQs.AutoSize = True
        Me.btnCopyDesignQs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCopyDesignQs.Location = New System.Drawing.Point(184, 3)
        Me.btnCopyDesignQs.Name = "btnCopyDesignQs"
        Me.btnCopyDesignQs.Padding = New System.Windows.Forms.Padding(2)
        Me.btnCopyDesignQs.Size = New System.Drawing.Size(54, 31)
        Me.btnCopyDesignQs.TabIndex = 36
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
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Enter the Design Q's or"
        '
        'frmBackWater
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(895, 515)
        Me.Controls.Add(Me.btnCopyDesignQs)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnBridgeValleyBackwaterPlot)
        Me.Controls.Add(Me.btnValleyBackwaterPlot)
        Me.Controls.Add(Me.btnPlotBackwaterBridge)
        Me.Controls.Add(Me.btnPrintTheData)
        Me.Controls.Add(Me.btnComputeBackwaters)
        Me.Controls.Add(Me.dgBackWaterCols)
        Me.Controls.Add(Me.dgBackwaterDesignQs)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBackWater"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bridge Backwater - No Overtopping"
        CType(Me.dgBackwaterDesignQs, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgBackWaterCols, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgBackwaterDesignQs As System.Windows.Forms.DataGridView
    Friend WithEvents dgBackWaterCols As System.Windows.Forms.DataGridView
    Friend WithEvents btnComputeBackwaters As System.Windows.Forms.Button
    Friend WithEvents btnPrintTheData As System.Windows.Forms.Button
    Friend WithEvents btnPlotBackwaterBridge As System.Windows.Forms.Button
    Friend WithEvents btnValleyBackwaterPlot As System.Windows.Forms.Button
    Friend WithEvents btnBridgeValleyBackwaterPlot As System.Windows.Forms.Button
    Friend WithEvents btnCopyDesignQs As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
