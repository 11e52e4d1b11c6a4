<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileOpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SiteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SiteIdentificationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesignQsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DesignQTableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ValleyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ValleyCrossSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ValleyRatingCurveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ValleyQStageCalcsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ValleyFloodwayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BridgeRiverValleyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BRVValleyCrossSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BridgeCrossSectionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BridgePiersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BridgeRiverValleyRelationshipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RoadGradeProfilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackwaterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComputeBackwaterWithoutRoadwayOvertoppingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ComputeBackwaterWithRoadwayOvertoppingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScourToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ScourApplicabilityToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BedMaterialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BridgeScourWithoutRoadwayOvertoppingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BridgeScourWithRoadwayOvertoppingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BackwaterLimitations = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SiteToolStripMenuItem, Me.DesignQsToolStripMenuItem, Me.ValleyToolStripMenuItem, Me.BridgeRiverValleyToolStripMenuItem, Me.BackwaterToolStripMenuItem, Me.ScourToolStripMenuItem, Me.AboutToolStripMenuItem, Me.AboutToolStripMenuItem2})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(711, 28)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.FileOpenToolStripMenuItem, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(44, 24)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(135, 26)
        Me.NewToolStripMenuItem.Text = "New"
        '
        'FileOpenToolStripMenuItem
        '
        Me.FileOpenToolStripMenuItem.Name = "FileOpenToolStripMenuItem"
        Me.FileOpenToolStripMenuItem.Size = New System.Drawing.Size(135, 26)
        Me.FileOpenToolStripMenuItem.Text = "Open"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(135, 26)
        Me.SaveToolStripMenuItem.Text = "Save"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(135, 26)
        Me.SaveAsToolStripMenuItem.Text = "Save As"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(135, 26)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'SiteToolStripMenuItem
        '
        Me.SiteToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SiteIdentificationToolStripMenuItem})
        Me.SiteToolStripMenuItem.Name = "SiteToolStripMenuItem"
        Me.SiteToolStripMenuItem.Size = New System.Drawing.Size(46, 24)
        Me.SiteToolStripMenuItem.Text = "Site"
        '
        'SiteIdentificationToolStripMenuItem
        '
        Me.SiteIdentificationToolStripMenuItem.Name = "SiteIdentificationToolStripMenuItem"
        Me.SiteIdentificationToolStripMenuItem.Size = New System.Drawing.Size(172, 26)
        Me.SiteIdentificationToolStripMenuItem.Text = "Identification"
        '
        'DesignQsToolStripMenuItem
        '
        Me.DesignQsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DesignQTableToolStripMenuItem})
        Me.DesignQsToolStripMenuItem.Name = "DesignQsToolStripMenuItem"
        Me.DesignQsToolStripMenuItem.Size = New System.Drawing.Size(93, 24)
        Me.DesignQsToolStripMenuItem.Text = "Design-Q's"
        '
        'DesignQTableToolStripMenuItem
        '
        Me.DesignQTableToolStripMenuItem.Name = "DesignQTableToolStripMenuItem"
        Me.DesignQTableToolStripMenuItem.Size = New System.Drawing.Size(184, 26)
        Me.DesignQTableToolStripMenuItem.Text = "Design Q Table"
        '
        'ValleyToolStripMenuItem
        '
        Me.ValleyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ValleyCrossSectionToolStripMenuItem, Me.ValleyRatingCurveToolStripMenuItem, Me.ValleyQStageCalcsToolStripMenuItem, Me.ValleyFloodwayToolStripMenuItem})
        Me.ValleyToolStripMenuItem.Name = "ValleyToolStripMenuItem"
        Me.ValleyToolStripMenuItem.Size = New System.Drawing.Size(60, 24)
        Me.ValleyToolStripMenuItem.Text = "Valley"
        '
        'ValleyCrossSectionToolStripMenuItem
        '
        Me.ValleyCrossSectionToolStripMenuItem.Name = "ValleyCrossSectionToolStripMenuItem"
        Me.ValleyCrossSectionToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.ValleyCrossSectionToolStripMenuItem.Text = "Valley Cross-Section"
        '
        'ValleyRatingCurveToolStripMenuItem
        '
        Me.ValleyRatingCurveToolStripMenuItem.Name = "ValleyRatingCurveToolStripMenuItem"
        Me.ValleyRatingCurveToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.ValleyRatingCurveToolStripMenuItem.Text = "Valley Rating Curve"
        '
        'ValleyQStageCalcsToolStripMenuItem
        '
        Me.ValleyQStageCalcsToolStripMenuItem.Name = "ValleyQStageCalcsToolStripMenuItem"
        Me.ValleyQStageCalcsToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.ValleyQStageCalcsToolStripMenuItem.Text = "Valley Q-Stage Calcs"
        '
        'ValleyFloodwayToolStripMenuItem
        '
        Me.ValleyFloodwayToolStripMenuItem.Name = "ValleyFloodwayToolStripMenuItem"
        Me.ValleyFloodwayToolStripMenuItem.Size = New System.Drawing.Size(220, 26)
        Me.ValleyFloodwayToolStripMenuItem.Text = "Valley Floodway"
        '
        'BridgeRiverValleyToolStripMenuItem
        '
        Me.BridgeRiverValleyToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BRVValleyCrossSectionToolStripMenuItem, Me.BridgeCrossSectionToolStripMenuItem, Me.BridgePiersToolStripMenuItem, Me.BridgeRiverValleyRelationshipToolStripMenuItem, Me.RoadGradeProfilesToolStripMenuItem})
        Me.BridgeRiverValleyToolStripMenuItem.Name = "BridgeRiverValleyToolStripMenuItem"
        Me.BridgeRiverValleyToolStripMenuItem.Size = New System.Drawing.Size(149, 24)
        Me.BridgeRiverValleyToolStripMenuItem.Text = "Bridge-River-Valley"
        '
        'BRVValleyCrossSectionToolStripMenuItem
        '
        Me.BRVValleyCrossSectionToolStripMenuItem.Name = "BRVValleyCrossSectionToolStripMenuItem"
        Me.BRVValleyCrossSectionToolStripMenuItem.Size = New System.Drawing.Size(339, 26)
        Me.BRVValleyCrossSectionToolStripMenuItem.Text = "Valley Cross-Section"
        '
        'BridgeCrossSectionToolStripMenuItem
        '
        Me.BridgeCrossSectionToolStripMenuItem.Name = "BridgeCrossSectionToolStripMenuItem"
        Me.BridgeCrossSectionToolStripMenuItem.Size = New System.Drawing.Size(339, 26)
        Me.BridgeCrossSectionToolStripMenuItem.Text = "Bridge Cross-Section"
        '
        'BridgePiersToolStripMenuItem
        '
        Me.BridgePiersToolStripMenuItem.Name = "BridgePiersToolStripMenuItem"
        Me.BridgePiersToolStripMenuItem.Size = New System.Drawing.Size(339, 26)
        Me.BridgePiersToolStripMenuItem.Text = "Bridge Piers"
        '
        'BridgeRiverValleyRelationshipToolStripMenuItem
        '
        Me.BridgeRiverValleyRelationshipToolStripMenuItem.Name = "BridgeRiverValleyRelationshipToolStripMenuItem"
        Me.BridgeRiverValleyRelationshipToolStripMenuItem.Size = New System.Drawing.Size(339, 26)
        Me.BridgeRiverValleyRelationshipToolStripMenuItem.Text = "Bridge River-Valley Relationship"
        '
        'RoadGradeProfilesToolStripMenuItem
        '
        Me.RoadGradeProfilesToolStripMenuItem.Name = "RoadGradeProfilesToolStripMenuItem"
        Me.RoadGradeProfilesToolStripMenuItem.Size = New System.Drawing.Size(339, 26)
        Me.RoadGradeProfilesToolStripMenuItem.Text = "Road Grade Profiles (For Overtopping)"
        '
        'BackwaterToolStripMenuItem
        '
        Me.BackwaterToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BackwaterLimitations, Me.ComputeBackwaterWithoutRoadwayOvertoppingToolStripMenuItem, Me.ComputeBackwaterWithRoadwayOvertoppingToolStripMenuItem})
        Me.BackwaterToolStripMenuItem.Name = "BackwaterToolStripMenuItem"
        Me.BackwaterToolStripMenuItem.Size = New System.Drawing.Size(89, 24)
        Me.BackwaterToolStripMenuItem.Text = "Backwater"
        '
        'ComputeBackwaterWithoutRoadwayOvertoppingToolStripMenuItem
        '
        Me.ComputeBackwaterWithoutRoadwayOvertoppingToolStripMenuItem.Name = "ComputeBackwaterWithoutRoadwayOvertoppingToolStripMenuItem"
        Me.ComputeBackwaterWithoutRoadwayOvertoppingToolStripMenuItem.Size = New System.Drawing.Size(420, 26)
        Me.ComputeBackwaterWithoutRoadwayOvertoppingToolStripMenuItem.Text = "Bridge Backwater (Without Roadway Overtopping)"
        '
        'ComputeBackwaterWithRoadwayOvertoppingToolStripMenuItem
        '
        Me.ComputeBackwaterWithRoadwayOvertoppingToolStripMenuItem.Name = "ComputeBackwaterWithRoadwayOvertoppingToolStripMenuItem"
        Me.ComputeBackwaterWithRoadwayOvertoppingToolStripMenuItem.Size = New System.Drawing.Size(420, 26)
        Me.ComputeBackwaterWithRoadwayOvertoppingToolStripMenuItem.Text = "Bridge Backwater (With Roadway Overtopping)"
        '
        'ScourToolStripMenuItem
        '
        Me.ScourToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ScourApplicabilityToolStripMenuItem, Me.BedMaterialToolStripMenuItem, Me.BridgeScourWithoutRoadwayOvertoppingToolStripMenuItem, Me.BridgeScourWithRoadwayOvertoppingToolStripMenuItem})
        Me.ScourToolStripMenuItem.Name = "ScourToolStripMenuItem"
        Me.ScourToolStripMenuItem.Size = New System.Drawing.Size(58, 24)
        Me.ScourToolStripMenuItem.Text = "Scour"
        '
        'ScourApplicabilityToolStripMenuItem
        '
        Me.ScourApplicabilityToolStripMenuItem.Name = "ScourApplicabilityToolStripMenuItem"
        Me.ScourApplicabilityToolStripMenuItem.Size = New System.Drawing.Size(389, 26)
        Me.ScourApplicabilityToolStripMenuItem.Text = "Scour - Abutment Assumptions"
        '
        'BedMaterialToolStripMenuItem
        '
        Me.BedMaterialToolStripMenuItem.Name = "BedMaterialToolStripMenuItem"
        Me.BedMaterialToolStripMenuItem.Size = New System.Drawing.Size(389, 26)
        Me.BedMaterialToolStripMenuItem.Text = "Bed Material"
        '
        'BridgeScourWithoutRoadwayOvertoppingToolStripMenuItem
        '
        Me.BridgeScourWithoutRoadwayOvertoppingToolStripMenuItem.Name = "BridgeScourWithoutRoadwayOvertoppingToolStripMenuItem"
        Me.BridgeScourWithoutRoadwayOvertoppingToolStripMenuItem.Size = New System.Drawing.Size(389, 26)
        Me.BridgeScourWithoutRoadwayOvertoppingToolStripMenuItem.Text = "Bridge Scour (Without Roadway Overtopping)"
        '
        'BridgeScourWithRoadwayOvertoppingToolStripMenuItem
        '
        Me.BridgeScourWithRoadwayOvertoppingToolStripMenuItem.Name = "BridgeScourWithRoadwayOvertoppingToolStripMenuItem"
        Me.BridgeScourWithRoadwayOvertoppingToolStripMenuItem.Size = New System.Drawing.Size(389, 26)
        Me.BridgeScourWithRoadwayOvertoppingToolStripMenuItem.Text = "Bridge Scour (With Roadway Overtopping)"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(53, 24)
        Me.AboutToolStripMenuItem.Text = "Help"
        '
        'AboutToolStripMenuItem2
        '
        Me.AboutToolStripMenuItem2.Name = "AboutToolStripMenuItem2"
        Me.AboutToolStripMenuItem2.Size = New System.Drawing.Size(62, 24)
        Me.AboutToolStripMenuItem2.Text = "About"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Location = New System.Drawing.Point(9, 38)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(696, 344)
        Me.Panel1.TabIndex = 2
        '
        'BackwaterLimitations
        '
        Me.BackwaterLimitations.Name = "BackwaterLimitations"
        Me.BackwaterLimitations.Size = New System.Drawing.Size(420, 26)
        Me.BackwaterLimitations.Text = "Zallerel DOT Bridge Backwater Limitations"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(711, 391)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMain"
        Me.Text = "Zallerel Bridge Backwater v3.0"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SiteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SiteIdentificationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileOpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesignQsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ValleyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ValleyCrossSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ValleyRatingCurveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ValleyQStageCalcsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ValleyFloodwayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BridgeRiverValleyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BRVValleyCrossSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BridgeCrossSectionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BridgePiersToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BridgeRiverValleyRelationshipToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RoadGradeProfilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackwaterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComputeBackwaterWithoutRoadwayOvertoppingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComputeBackwaterWithRoadwayOvertoppingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScourToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BedMaterialToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BridgeScourWithoutRoadwayOvertoppingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BridgeScourWithRoadwayOvertoppingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ScourApplicabilityToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DesignQTableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents AboutToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackwaterLimitations As System.Windows.Forms.ToolStripMenuItem

End Class
