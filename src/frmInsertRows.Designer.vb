<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInsertRows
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
        Me.btnCancal = New System.Windows.Forms.Button
        Me.btnInsert = New System.Windows.Forms.Button
        Me.txtNumberOfRows = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'btnCancal
        '
        Me.btnCancal.Location = New System.Drawing.Point(323, 89)
        Me.btnCancal.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnCancal.Name = "btnCancal"
        Me.btnCancal.Size = New System.Drawing.Size(82, 29)
        Me.btnCancal.TabIndex = 7
        Me.btnCancal.Text = "Cancel"
        Me.btnCancal.UseVisualStyleBackColor = True
        '
        'btnInsert
        '
        Me.btnInsert.Location = New System.Drawing.Point(323, 15)
        Me.btnInsert.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(82, 27)
        Me.btnInsert.TabIndex = 6
        Me.btnInsert.Text = "Insert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'txtNumberOfRows
        '
        Me.txtNumberOfRows.Location = New System.Drawing.Point(189, 18)
        Me.txtNumberOfRows.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.txtNumberOfRows.Name = "txtNumberOfRows"
        Me.txtNumberOfRows.Size = New System.Drawing.Size(91, 22)
        Me.txtNumberOfRows.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(171, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Number of Rows to Insert:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frmInsertRows
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(485, 150)
        Me.Controls.Add(Me.btnCancal)
        Me.Controls.Add(Me.btnInsert)
        Me.Controls.Add(Me.txtNumberOfRows)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmInsertRows"
        Me.Text = "Insert Rows"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancal As System.Windows.Forms.Button
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents txtNumberOfRows As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
