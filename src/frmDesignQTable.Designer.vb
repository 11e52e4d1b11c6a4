<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDesignQTable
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
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.txtDesignQTableMethod = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgDesignQTable = New System.Windows.Forms.DataGridView()
        CType(Me.dgDesignQTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(363, 12)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(93, 31)
        Me.btnPrint.TabIndex = 1
        Me.btnPrint.Text = "Print"
        Me.btnPrint.UseVisualStyleBackColor = True
        '
        'txtDesignQTableMethod
        '
        Me.txtDesignQTableMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtDesignQTableMethod.Location = New System.Drawing.Point(363, 74)
        Me.txtDesignQTableMethod.Multiline = True
        Me.txtDesignQTableMethod.Name = "txtDesignQTableMethod"
        Me.txtDesignQTableMethod.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDesignQTableMethod.Size = New System.Drawing.Size(448, 299)
        Me.txtDesignQTableMethod.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(360, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 17)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Method:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgDesignQTable
        '
        Me.dgDesignQTable.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dgDesignQTable.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDesignQTable.Location = New System.Drawing.Point(12, 12)
        Me.dgDesignQTable.Name = "dgDesignQTable"
        Me.dgDesignQTable.RowHeadersWidth = 24
        Me.dgDesignQTable.RowTemplate.Height = 24
        Me.dgDesignQTable.Size = New System.Drawing.Size(328, 361)
        Me.dgDesignQTable.TabIndex = 0
        '
        'frmDesignQTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(838, 393)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.txtDesignQTableMethod)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.dgDesignQTable)
        Me.Name = "frmDesignQTable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Design Q Table"
        CType(Me.dgDesignQTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnPrint As System.Windows.Forms.Button
    Friend WithEvents txtDesignQTableMethod As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents dgDesignQTable As System.Windows.Forms.DataGridView
End Class
