<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmValleyRatingCurve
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
        Me.btnPrintThePlot = New System.Windows.Forms.Button()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.panelValleyRatingCurvePlot = New System.Windows.Forms.Panel()
        Me.btnComputePlotRatingCurve = New System.Windows.Forms.Button()
        Me.dgvTailwaterRatingCurve = New System.Windows.Forms.DataGridView()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtEndElev = New System.Windows.Forms.TextBox()
        Me.txtStartElev = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtIncrement = New System.Windows.Forms.TextBox()
        CType(Me.dgvTailwaterRatingCurve, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnPrintThePlot
        '
        Me.btnPrintThePlot.Location = New System.Drawing.Point(539, 10)
        Me.btnPrintThePlot.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrintThePlot.Name = "btnPrintThePlot"
        Me.btnPrintThePlot.Size = New System.Drawing.Size(125, 31)
        Me.btnPrintThePlot.TabIndex = 6
        Me.btnPrintThePlot.Text = "Print the Plot"
        Me.btnPrintThePlot.UseVisualStyleBackColor = True
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(300, 51)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(125, 31)
        Me.btnPrint.TabIndex = 5
        Me.btnPrint.Text = "Print the Table"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'panelValleyRatingCurvePlot
        '
        Me.panelValleyRatingCurvePlot.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.panelValleyRatingCurvePlot.BackColor = System.Drawing.Color.White
        Me.panelValleyRatingCurvePlot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelValleyRatingCurvePlot.Location = New System.Drawing.Point(539, 52)
        Me.panelValleyRatingCurvePlot.Margin = New System.Windows.Forms.Padding(4)
        Me.panelValleyRatingCurvePlot.Name = "panelValleyRatingCurvePlot"
        Me.panelValleyRatingCurvePlot.Size = New System.Drawing.Size(309, 334)
        Me.panelValleyRatingCurvePlot.TabIndex = 29
        '
        'btnComputePlotRatingCurve
        '
        Me.btnComputePlotRatingCurve.Location = New System.Drawing.Point(257, 7)
        Me.btnComputePlotRatingCurve.Margin = New System.Windows.Forms.Padding(4)
        Me.btnComputePlotRatingCurve.Name = "btnComputePlotRatingCurve"
        Me.btnComputePlotRatingCurve.Size = New System.Drawing.Size(211, 38)
        Me.btnComputePlotRatingCurve.TabIndex = 4
        Me.btnComputePlotRatingCurve.Text = "Compute/Plot Rating Curve"
        Me.btnComputePlotRatingCurve.UseVisualStyleBackColor = True
        '
        'dgvTailwaterRatingCurve
        '
        Me.dgvTailwaterRatingCurve.AllowUserToAddRows = False
        Me.dgvTailwaterRatingCurve.AllowUserToDeleteRows = False
        Me.dgvTailwaterRatingCurve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgvTailwaterRatingCurve.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvTailwaterRatingCurve.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvTailwaterRatingCurve.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvTailwaterRatingCurve.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvTailwaterRatingCurve.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvTailwaterRatingCurve.Location = New System.Drawing.Point(4, 90)
        Me.dgvTailwaterRatingCurve.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvTailwaterRatingCurve.Name = "dgvTailwaterRatingCurve"
        Me.dgvTailwaterRatingCurve.ReadOnly = True
        Me.dgvTailwaterRatingCurve.RowHeadersWidth = 24
        Me.dgvTailwaterRatingCurve.Size = New System.Drawing.Size(527, 296)
        Me.dgvTailwaterRatingCurve.TabIndex = 27
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.txtEndElev, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtStartElev, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtIncrement, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(4, 10)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(248, 72)
        Me.TableLayoutPanel1.TabIndex = 26
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 27)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 17)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Ending Stage (ft)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtEndElev
        '
        Me.txtEndElev.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtEndElev.Location = New System.Drawing.Point(132, 25)
        Me.txtEndElev.Margin = New System.Windows.Forms.Padding(4, 1, 4, 1)
        Me.txtEndElev.Name = "txtEndElev"
        Me.txtEndElev.Size = New System.Drawing.Size(112, 22)
        Me.txtEndElev.TabIndex = 2
        '
        'txtStartElev
        '
        Me.txtStartElev.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtStartElev.Location = New System.Drawing.Point(132, 1)
        Me.txtStartElev.Margin = New System.Windows.Forms.Padding(4, 1, 4, 1)
        Me.txtStartElev.Name = "txtStartElev"
        Me.txtStartElev.Size = New System.Drawing.Size(112, 22)
        Me.txtStartElev.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 51)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 17)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Step Size (ft)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 3)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 17)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Starting Stage (ft)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtIncrement
        '
        Me.txtIncrement.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtIncrement.Location = New System.Drawing.Point(132, 49)
        Me.txtIncrement.Margin = New System.Windows.Forms.Padding(4, 1, 4, 1)
        Me.txtIncrement.Name = "txtIncrement"
        Me.txtIncrement.Size = New System.Drawing.Size(112, 22)
        Me.txtIncrement.TabIndex = 3
        '
        'frmValleyRatingCurve
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(858, 401)
        Me.Controls.Add(Me.btnPrintThePlot)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.panelValleyRatingCurvePlot)
        Me.Controls.Add(Me.btnComputePlotRatingCurve)
        Me.Controls.Add(Me.dgvTailwaterRatingCurve)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmValleyRatingCurve"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Rating Curve for the Valley Cross-Section"
        CType(Me.dgvTailwaterRatingCurve, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnPrintThePlot As System.Windows.Forms.Button
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents panelValleyRatingCurvePlot As System.Windows.Forms.Panel
    Friend WithEvents btnComputePlotRatingCurve As System.Windows.Forms.Button
    Friend WithEvents dgvTailwaterRatingCurve As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtIncrement As System.Windows.Forms.TextBox
    Friend WithEvents txtEndElev As System.Windows.Forms.TextBox
    Friend WithEvents txtStartElev As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
