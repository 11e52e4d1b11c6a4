<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmScourPlot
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
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnPrintThePlot = New System.Windows.Forms.Button()
        Me.btnPlotTheScour = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(167, 9)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 30)
        Me.btnClose.TabIndex = 18
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnPrintThePlot
        '
        Me.btnPrintThePlot.Location = New System.Drawing.Point(12, 9)
        Me.btnPrintThePlot.Name = "btnPrintThePlot"
        Me.btnPrintThePlot.Size = New System.Drawing.Size(123, 30)
        Me.btnPrintThePlot.TabIndex = 17
        Me.btnPrintThePlot.Text = "Print the Plot"
        Me.btnPrintThePlot.UseVisualStyleBackColor = True
        '
        'btnPlotTheScour
        '
        Me.btnPlotTheScour.Location = New System.Drawing.Point(504, 12)
        Me.btnPlotTheScour.Name = "btnPlotTheScour"
        Me.btnPlotTheScour.Size = New System.Drawing.Size(156, 31)
        Me.btnPlotTheScour.TabIndex = 16
        Me.btnPlotTheScour.Text = "Plot the Scour"
        Me.btnPlotTheScour.UseVisualStyleBackColor = True
        Me.btnPlotTheScour.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1023, 423)
        Me.Panel1.TabIndex = 15
        '
        'Timer1
        '
        '
        'frmScourPlot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1047, 484)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPrintThePlot)
        Me.Controls.Add(Me.btnPlotTheScour)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmScourPlot"
        Me.Text = "Scour - Bridge"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnPrintThePlot As System.Windows.Forms.Button
    Friend WithEvents btnPlotTheScour As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
