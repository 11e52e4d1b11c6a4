<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBridgeValleyRelationshipPlot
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
        Me.btnPlotTheFloodway = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(171, 14)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(117, 31)
        Me.btnClose.TabIndex = 14
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnPrintThePlot
        '
        Me.btnPrintThePlot.Location = New System.Drawing.Point(12, 14)
        Me.btnPrintThePlot.Name = "btnPrintThePlot"
        Me.btnPrintThePlot.Size = New System.Drawing.Size(136, 30)
        Me.btnPrintThePlot.TabIndex = 13
        Me.btnPrintThePlot.Text = "Print the Plot"
        Me.btnPrintThePlot.UseVisualStyleBackColor = True
        '
        'btnPlotTheFloodway
        '
        Me.btnPlotTheFloodway.Location = New System.Drawing.Point(433, 12)
        Me.btnPlotTheFloodway.Name = "btnPlotTheFloodway"
        Me.btnPlotTheFloodway.Size = New System.Drawing.Size(261, 31)
        Me.btnPlotTheFloodway.TabIndex = 12
        Me.btnPlotTheFloodway.Text = "Plot the Bridge-Valley Relationship"
        Me.btnPlotTheFloodway.UseVisualStyleBackColor = True
        Me.btnPlotTheFloodway.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(12, 57)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1008, 427)
        Me.Panel1.TabIndex = 11
        '
        'Timer1
        '
        '
        'frmBridgeValleyRelationshipPlot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1032, 496)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnPrintThePlot)
        Me.Controls.Add(Me.btnPlotTheFloodway)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmBridgeValleyRelationshipPlot"
        Me.Text = "Bridge - Valley Relationship Plot"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnPrintThePlot As System.Windows.Forms.Button
    Friend WithEvents btnPlotTheFloodway As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
