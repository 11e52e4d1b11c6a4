<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBridgeBackwaterPlot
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
        Me.components = New System.ComponentModel.Container
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnPrintThePlot = New System.Windows.Forms.Button
        Me.btnPlotTheFloodway = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 48)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1029, 463)
        Me.Panel1.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(167, 10)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(94, 31)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnPrintThePlot
        '
        Me.btnPrintThePlot.Location = New System.Drawing.Point(12, 10)
        Me.btnPrintThePlot.Name = "btnPrintThePlot"
        Me.btnPrintThePlot.Size = New System.Drawing.Size(123, 30)
        Me.btnPrintThePlot.TabIndex = 5
        Me.btnPrintThePlot.Text = "Print the Plot"
        Me.btnPrintThePlot.UseVisualStyleBackColor = True
        '
        'btnPlotTheFloodway
        '
        Me.btnPlotTheFloodway.Location = New System.Drawing.Point(531, 9)
        Me.btnPlotTheFloodway.Name = "btnPlotTheFloodway"
        Me.btnPlotTheFloodway.Size = New System.Drawing.Size(194, 31)
        Me.btnPlotTheFloodway.TabIndex = 4
        Me.btnPlotTheFloodway.Text = "Plot the Bridge Backwater"
        Me.btnPlotTheFloodway.UseVisualStyleBackColor = True
        Me.btnPlotTheFloodway.Visible = False
        '
        'frmBridgeBackwaterPlot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1063, 523)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPrintThePlot)
        Me.Controls.Add(Me.btnPlotTheFloodway)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmBridgeBackwaterPlot"
        Me.Text = "Bridge Backwater Plot"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnPrintThePlot As System.Windows.Forms.Button
    Friend WithEvents btnPlotTheFloodway As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
