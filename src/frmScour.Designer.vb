<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScour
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgDesignQs = New System.Windows.Forms.DataGridView()
        Me.gbContractionScourMethod = New System.Windows.Forms.GroupBox()
        Me.rbContractionMethod1 = New System.Windows.Forms.RadioButton()
        Me.rbContractionMethod0 = New System.Windows.Forms.RadioButton()
        Me.gbFroehlichAbutScour = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFrohlichActiveFlowPercent = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dgScourSummaryResults = New System.Windows.Forms.DataGridView()
        Me.dgGeneralInfo = New System.Windows.Forms.DataGridView()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.dgScourDetails = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.dgPierCoefficients = New System.Windows.Forms.DataGridView()
        Me.btnComputeScourNoOT = New System.Windows.Forms.Button()
        Me.btnPrintTheResults = New System.Windows.Forms.Button()
        Me.btnScourPlot = New System.Windows.Forms.Button()
        Me.btnCopyDesignQs = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.dgDesignQs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbContractionScourMethod.SuspendLayout()
        Me.gbFroehlichAbutScour.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgScourSummaryResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgGeneralInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.dgScourDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.dgPierCoefficients, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgDesignQs
        '
        Me.dgDesignQs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDesignQs.Location = New System.Drawing.Point(13, 39)
        Me.dgDesignQs.Margin = New System.Windows.Forms.Padding(4)
        Me.dgDesignQs.Name = "dgDesignQs"
        Me.dgDesignQs.RowHeadersWidth = 24
        Me.dgDesignQs.Size = New System.Drawing.Size(279, 285)
        Me.dgDesignQs.TabIndex = 0
        '
        'gbContractionScourMethod
        '
        Me.gbContractionScourMethod.Controls.Add(Me.rbContractionMethod1)
        Me.gbContractionScourMethod.Controls.Add(Me.rbContractionMethod0)
        Me.gbContractionScourMethod.Location = New System.Drawing.Point(310, 4)
        Me.gbContractionScourMethod.Margin = New System.Windows.Forms.Padding(4)
        Me.gbContractionScourMethod.Name = "gbContractionScourMethod"
        Me.gbContractionScourMethod.Padding = New System.Windows.Forms.Padding(4)
        Me.gbContractionScourMethod.Size = New System.Drawing.Size(272, 64)
        Me.gbContractionScourMethod.TabIndex = 1
        Me.gbContractionScourMethod.TabStop = False
        Me.gbContractionScourMethod.Text = "Contraction Scour Method"
        '
        'rbContractionMethod1
        '
        Me.rbContractionMethod1.AutoSize = True
        Me.rbContractionMethod1.Location = New System.Drawing.Point(137, 27)
        Me.rbContractionMethod1.Margin = New System.Windows.Forms.Padding(4)
        Me.rbContractionMethod1.Name = "rbContractionMethod1"
        Me.rbContractionMethod1.Size = New System.Drawing.Size(105, 21)
        Me.rbContractionMethod1.TabIndex = 1
        Me.rbContractionMethod1.TabStop = True
        Me.rbContractionMethod1.Text = "Clear-Water"
        Me.rbContractionMethod1.UseVisualStyleBackColor = True
        '
        'rbContractionMethod0
        '
        Me.rbContractionMethod0.AutoSize = True
        Me.rbContractionMethod0.Checked = True
        Me.rbContractionMethod0.Location = New System.Drawing.Point(18, 27)
        Me.rbContractionMethod0.Margin = New System.Windows.Forms.Padding(4)
        Me.rbContractionMethod0.Name = "rbContractionMethod0"
        Me.rbContractionMethod0.Size = New System.Drawing.Size(85, 21)
        Me.rbContractionMethod0.TabIndex = 0
        Me.rbContractionMethod0.TabStop = True
        Me.rbContractionMethod0.Text = "Live-Bed"
        Me.rbContractionMethod0.UseVisualStyleBackColor = True
        '
        'gbFroehlichAbutScour
        '
        Me.gbFroehlichAbutScour.Controls.Add(Me.Label2)
        Me.gbFroehlichAbutScour.Controls.Add(Me.txtFrohlichActiveFlowPercent)
        Me.gbFroehlichAbutScour.Controls.Add(Me.Label1)
        Me.gbFroehlichAbutScour.Location = New System.Drawing.Point(590, 4)
        Me.gbFroehlichAbutScour.Margin = New System.Windows.Forms.Padding(4)
        Me.gbFroehlichAbutScour.Name = "gbFroehlichAbutScour"
        Me.gbFroehlichAbutScour.Padding = New System.Windows.Forms.Padding(4)
        Me.gbFroehlichAbutScour.Size = New System.Drawing.Size(313, 84)
        Me.gbFroehlichAbutScour.TabIndex = 2
        Me.gbFroehlichAbutScour.TabStop = False
        Me.gbFroehlichAbutScour.Text = "Froehlich Abutment Scour"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 54)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(245, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Range: 50 to 100. Recommended: 75"
        '
        'txtFrohlichActiveFlowPercent
        '
        Me.txtFrohlichActiveFlowPercent.Location = New System.Drawing.Point(247, 22)
        Me.txtFrohlichActiveFlowPercent.Margin = New System.Windows.Forms.Padding(4)
        Me.txtFrohlichActiveFlowPercent.Name = "txtFrohlichActiveFlowPercent"
        Me.txtFrohlichActiveFlowPercent.Size = New System.Drawing.Size(45, 22)
        Me.txtFrohlichActiveFlowPercent.TabIndex = 1
        Me.txtFrohlichActiveFlowPercent.Text = "75"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 27)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(221, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Active Flow % for Effective Length"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(310, 135)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(695, 315)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.dgScourSummaryResults)
        Me.TabPage1.Controls.Add(Me.dgGeneralInfo)
        Me.TabPage1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(687, 286)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "    Scour Estimates    "
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 73)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(182, 17)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Estimated Scour Depths (ft)"
        '
        'dgScourSummaryResults
        '
        Me.dgScourSummaryResults.AllowUserToAddRows = False
        Me.dgScourSummaryResults.AllowUserToDeleteRows = False
        Me.dgScourSummaryResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgScourSummaryResults.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgScourSummaryResults.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgScourSummaryResults.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgScourSummaryResults.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgScourSummaryResults.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgScourSummaryResults.Location = New System.Drawing.Point(8, 94)
        Me.dgScourSummaryResults.Margin = New System.Windows.Forms.Padding(4)
        Me.dgScourSummaryResults.Name = "dgScourSummaryResults"
        Me.dgScourSummaryResults.RowHeadersWidth = 24
        Me.dgScourSummaryResults.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgScourSummaryResults.Size = New System.Drawing.Size(669, 184)
        Me.dgScourSummaryResults.TabIndex = 1
        '
        'dgGeneralInfo
        '
        Me.dgGeneralInfo.AllowUserToAddRows = False
        Me.dgGeneralInfo.AllowUserToDeleteRows = False
        Me.dgGeneralInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgGeneralInfo.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgGeneralInfo.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.dgGeneralInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgGeneralInfo.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgGeneralInfo.Location = New System.Drawing.Point(10, 8)
        Me.dgGeneralInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.dgGeneralInfo.Name = "dgGeneralInfo"
        Me.dgGeneralInfo.RowHeadersWidth = 24
        Me.dgGeneralInfo.Size = New System.Drawing.Size(667, 61)
        Me.dgGeneralInfo.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.dgScourDetails)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(622, 286)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "    Details    "
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(165, 17)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Scour Calculation Details"
        '
        'dgScourDetails
        '
        Me.dgScourDetails.AllowUserToAddRows = False
        Me.dgScourDetails.AllowUserToDeleteRows = False
        Me.dgScourDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgScourDetails.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgScourDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgScourDetails.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgScourDetails.Location = New System.Drawing.Point(8, 25)
        Me.dgScourDetails.Margin = New System.Windows.Forms.Padding(4)
        Me.dgScourDetails.Name = "dgScourDetails"
        Me.dgScourDetails.RowHeadersWidth = 24
        Me.dgScourDetails.Size = New System.Drawing.Size(606, 431)
        Me.dgScourDetails.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.dgPierCoefficients)
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(622, 286)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "    Coefficients    "
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(393, 17)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "The coefficients in this table are not a function of flowrate (Q)"
        '
        'dgPierCoefficients
        '
        Me.dgPierCoefficients.AllowUserToAddRows = False
        Me.dgPierCoefficients.AllowUserToDeleteRows = False
        Me.dgPierCoefficients.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgPierCoefficients.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgPierCoefficients.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgPierCoefficients.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgPierCoefficients.Location = New System.Drawing.Point(7, 30)
        Me.dgPierCoefficients.Margin = New System.Windows.Forms.Padding(4)
        Me.dgPierCoefficients.Name = "dgPierCoefficients"
        Me.dgPierCoefficients.RowHeadersWidth = 24
        Me.dgPierCoefficients.Size = New System.Drawing.Size(468, 432)
        Me.dgPierCoefficients.TabIndex = 0
        '
        'btnComputeScourNoOT
        '
        Me.btnComputeScourNoOT.AutoSize = True
        Me.btnComputeScourNoOT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnComputeScourNoOT.Location = New System.Drawing.Point(310, 76)
        Me.btnComputeScourNoOT.Margin = New System.Windows.Forms.Padding(4)
        Me.btnComputeScourNoOT.Name = "btnComputeScourNoOT"
        Me.btnComputeScourNoOT.Padding = New System.Windows.Forms.Padding(4)
        Me.btnComputeScourNoOT.Size = New System.Drawing.Size(237, 35)
        Me.btnComputeScourNoOT.TabIndex = 4
        Me.btnComputeScourNoOT.Text = "Compute Scour (No Overtopping)"
        Me.btnComputeScourNoOT.UseVisualStyleBackColor = True
        '
        'btnPrintTheResults
        '
        Me.btnPrintTheResults.AutoSize = True
        Me.btnPrintTheResults.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPrintTheResults.Location = New System.Drawing.Point(590, 93)
        Me.btnPrintTheResults.Name = "btnPrintTheResults"
        Me.btnPrintTheResults.Padding = New System.Windows.Forms.Padding(4)
        Me.btnPrintTheResults.Size = New System.Drawing.Size(130, 35)
        Me.btnPrintTheResults.TabIndex = 5
        Me.btnPrintTheResults.Text = "Print the Results"
        Me.btnPrintTheResults.UseVisualStyleBackColor = True
        '
        'btnScourPlot
        '
        Me.btnScourPlot.AutoSize = True
        Me.btnScourPlot.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnScourPlot.Location = New System.Drawing.Point(102, 358)
        Me.btnScourPlot.Name = "btnScourPlot"
        Me.btnScourPlot.Padding = New System.Windows.Forms.Padding(4)
        Me.btnScourPlot.Size = New System.Drawing.Size(91, 35)
        Me.btnScourPlot.TabIndex = 6
        Me.btnScourPlot.Text = "Scour Plot"
        Me.btnScourPlot.UseVisualStyleBackColor = True
        '
        'btnCopyDesignQs
        '
        Me.btnCopyDesignQs.AutoSize = True
        Me.btnCopyDesignQs.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCopyDesignQs.Location = New System.Drawing.Point(188, 4)
        Me.btnCopyDesignQs.Name = "btnCopyDesignQs"
        Me.btnCopyDesignQs.Padding = New System.Windows.Forms.Padding(2)
        Me.btnCopyDesignQs.Size = New System.Drawing.Size(54, 31)
        Me.btnCopyDesignQs.TabIndex = 38
        Me.btnCopyDesignQs.Text = "Copy"
        Me.btnCopyDesignQs.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 10)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(156, 17)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Enter the Design Q's or"
        '
        'frmScour
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1016, 460)
        Me.Controls.Add(Me.btnCopyDesignQs)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnScourPlot)
        Me.Controls.Add(Me.btnPrintTheResults)
        Me.Controls.Add(Me.btnComputeScourNoOT)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.gbFroehlichAbutScour)
        Me.Controls.Add(Me.gbContractionScourMethod)
        Me.Controls.Add(Me.dgDesignQs)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmScour"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bridge Scour (Without Roadway Overtopping)"
        CType(Me.dgDesignQs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbContractionScourMethod.ResumeLayout(False)
        Me.gbContractionScourMethod.PerformLayout()
        Me.gbFroehlichAbutScour.ResumeLayout(False)
        Me.gbFroehlichAbutScour.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.dgScourSummaryResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgGeneralInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.dgScourDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.dgPierCoefficients, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgDesignQs As System.Windows.Forms.DataGridView
    Friend WithEvents gbContractionScourMethod As System.Windows.Forms.GroupBox
    Friend WithEvents rbContractionMethod1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbContractionMethod0 As System.Windows.Forms.RadioButton
    Friend WithEvents gbFroehlichAbutScour As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFrohlichActiveFlowPercent As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents dgGeneralInfo As System.Windows.Forms.DataGridView
    Friend WithEvents dgScourSummaryResults As System.Windows.Forms.DataGridView
    Friend WithEvents dgScourDetails As System.Windows.Forms.DataGridView
    Friend WithEvents dgPierCoefficients As System.Windows.Forms.DataGridView
    Friend WithEvents btnComputeScourNoOT As System.Windows.Forms.Button
    Friend WithEvents btnPrintTheResults As System.Windows.Forms.Button
    Friend WithEvents btnScourPlot As System.Windows.Forms.Button
    Friend WithEvents btnCopyDesignQs As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
