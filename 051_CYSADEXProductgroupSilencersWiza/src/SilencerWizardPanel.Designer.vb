<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SilencerWizardPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lcSilencerWizardPanel = New DevExpress.XtraLayout.LayoutControl()
        Me.Dimension4CircularDataPanel = New CYSADEX.Productgroup.Silencers.Wizards.Dimension4CircularPanel()
        Me.Dimension4SplitterDataPanel = New CYSADEX.Productgroup.Silencers.Wizards.Dimension4SplitterPanel()
        Me.ResultGridPanel = New CYSADEX.Productgroup.Silencers.Wizards.ResultGridPanel()
        Me.MediaControlPanel = New CYSADEX.Productgroup.Silencers.Wizards.MediaControlPanel()
        Me.AttenuationDataPanel = New CYSADEX.Productgroup.Silencers.Wizards.AttenuationPanel()
        Me.AerodynamicDataPanel = New CYSADEX.Productgroup.Silencers.Wizards.AerodynamicPanel()
        Me.lcgrpSilencerWizardPanel = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciAerodynamicData = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciOctavenData = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciMediaControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciResultGrid = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSize = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCircularSize = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.lcSilencerWizardPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcSilencerWizardPanel.SuspendLayout()
        CType(Me.lcgrpSilencerWizardPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAerodynamicData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOctavenData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciMediaControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciResultGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCircularSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcSilencerWizardPanel
        '
        Me.lcSilencerWizardPanel.Controls.Add(Me.Dimension4CircularDataPanel)
        Me.lcSilencerWizardPanel.Controls.Add(Me.Dimension4SplitterDataPanel)
        Me.lcSilencerWizardPanel.Controls.Add(Me.ResultGridPanel)
        Me.lcSilencerWizardPanel.Controls.Add(Me.MediaControlPanel)
        Me.lcSilencerWizardPanel.Controls.Add(Me.AttenuationDataPanel)
        Me.lcSilencerWizardPanel.Controls.Add(Me.AerodynamicDataPanel)
        Me.lcSilencerWizardPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcSilencerWizardPanel.Location = New System.Drawing.Point(2, 0)
        Me.lcSilencerWizardPanel.Name = "lcSilencerWizardPanel"
        Me.lcSilencerWizardPanel.OptionsFocus.EnableAutoTabOrder = False
        Me.lcSilencerWizardPanel.Root = Me.lcgrpSilencerWizardPanel
        Me.lcSilencerWizardPanel.Size = New System.Drawing.Size(765, 643)
        Me.lcSilencerWizardPanel.TabIndex = 100
        Me.lcSilencerWizardPanel.Text = "LayoutControl1"
        '
        'Dimension4CircularDataPanel
        '
        Me.Dimension4CircularDataPanel.Location = New System.Drawing.Point(2, 159)
        Me.Dimension4CircularDataPanel.Name = "Dimension4CircularDataPanel"
        Me.Dimension4CircularDataPanel.Size = New System.Drawing.Size(374, 101)
        Me.Dimension4CircularDataPanel.TabIndex = 6
        '
        'Dimension4SplitterDataPanel
        '
        Me.Dimension4SplitterDataPanel.Location = New System.Drawing.Point(2, 264)
        Me.Dimension4SplitterDataPanel.Name = "Dimension4SplitterDataPanel"
        Me.Dimension4SplitterDataPanel.Size = New System.Drawing.Size(374, 128)
        Me.Dimension4SplitterDataPanel.TabIndex = 5
        '
        'ResultGridPanel
        '
        Me.ResultGridPanel.Location = New System.Drawing.Point(2, 396)
        Me.ResultGridPanel.Name = "ResultGridPanel"
        Me.ResultGridPanel.ResultsTable = Nothing
        Me.ResultGridPanel.Size = New System.Drawing.Size(761, 245)
        Me.ResultGridPanel.TabIndex = 10
        '
        'MediaControlPanel
        '
        Me.MediaControlPanel.Location = New System.Drawing.Point(547, 2)
        Me.MediaControlPanel.Name = "MediaControlPanel"
        Me.MediaControlPanel.Size = New System.Drawing.Size(216, 285)
        Me.MediaControlPanel.TabIndex = 7
        Me.MediaControlPanel.TabStop = False
        '
        'AttenuationDataPanel
        '
        Me.AttenuationDataPanel.Location = New System.Drawing.Point(380, 2)
        Me.AttenuationDataPanel.Name = "AttenuationDataPanel"
        Me.AttenuationDataPanel.Size = New System.Drawing.Size(163, 285)
        Me.AttenuationDataPanel.TabIndex = 7
        '
        'AerodynamicDataPanel
        '
        Me.AerodynamicDataPanel.Location = New System.Drawing.Point(2, 2)
        Me.AerodynamicDataPanel.Name = "AerodynamicDataPanel"
        Me.AerodynamicDataPanel.Size = New System.Drawing.Size(374, 153)
        Me.AerodynamicDataPanel.TabIndex = 4
        '
        'lcgrpSilencerWizardPanel
        '
        Me.lcgrpSilencerWizardPanel.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgrpSilencerWizardPanel.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpSilencerWizardPanel.GroupBordersVisible = False
        Me.lcgrpSilencerWizardPanel.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciAerodynamicData, Me.lciOctavenData, Me.lciMediaControl, Me.lciResultGrid, Me.lciSize, Me.lciCircularSize})
        Me.lcgrpSilencerWizardPanel.Name = "Root"
        Me.lcgrpSilencerWizardPanel.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgrpSilencerWizardPanel.Size = New System.Drawing.Size(765, 643)
        Me.lcgrpSilencerWizardPanel.TextVisible = False
        '
        'lciAerodynamicData
        '
        Me.lciAerodynamicData.Control = Me.AerodynamicDataPanel
        Me.lciAerodynamicData.CustomizationFormText = "LayoutControlItem1"
        Me.lciAerodynamicData.Location = New System.Drawing.Point(0, 0)
        Me.lciAerodynamicData.MaxSize = New System.Drawing.Size(500, 157)
        Me.lciAerodynamicData.MinSize = New System.Drawing.Size(378, 157)
        Me.lciAerodynamicData.Name = "lciAerodynamicData"
        Me.lciAerodynamicData.Size = New System.Drawing.Size(378, 157)
        Me.lciAerodynamicData.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAerodynamicData.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAerodynamicData.TextVisible = False
        '
        'lciOctavenData
        '
        Me.lciOctavenData.Control = Me.AttenuationDataPanel
        Me.lciOctavenData.CustomizationFormText = "LayoutControlItem3"
        Me.lciOctavenData.Location = New System.Drawing.Point(378, 0)
        Me.lciOctavenData.MaxSize = New System.Drawing.Size(0, 289)
        Me.lciOctavenData.MinSize = New System.Drawing.Size(167, 289)
        Me.lciOctavenData.Name = "lciOctavenData"
        Me.lciOctavenData.Size = New System.Drawing.Size(167, 394)
        Me.lciOctavenData.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciOctavenData.TextSize = New System.Drawing.Size(0, 0)
        Me.lciOctavenData.TextVisible = False
        '
        'lciMediaControl
        '
        Me.lciMediaControl.Control = Me.MediaControlPanel
        Me.lciMediaControl.CustomizationFormText = "lciMediaControl"
        Me.lciMediaControl.Location = New System.Drawing.Point(545, 0)
        Me.lciMediaControl.MaxSize = New System.Drawing.Size(324, 289)
        Me.lciMediaControl.MinSize = New System.Drawing.Size(104, 289)
        Me.lciMediaControl.Name = "lciMediaControl"
        Me.lciMediaControl.Size = New System.Drawing.Size(220, 394)
        Me.lciMediaControl.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciMediaControl.TextSize = New System.Drawing.Size(0, 0)
        Me.lciMediaControl.TextVisible = False
        '
        'lciResultGrid
        '
        Me.lciResultGrid.Control = Me.ResultGridPanel
        Me.lciResultGrid.CustomizationFormText = "LayoutControlItem4"
        Me.lciResultGrid.Location = New System.Drawing.Point(0, 394)
        Me.lciResultGrid.MinSize = New System.Drawing.Size(104, 24)
        Me.lciResultGrid.Name = "lciResultGrid"
        Me.lciResultGrid.Size = New System.Drawing.Size(765, 249)
        Me.lciResultGrid.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciResultGrid.TextSize = New System.Drawing.Size(0, 0)
        Me.lciResultGrid.TextVisible = False
        '
        'lciSize
        '
        Me.lciSize.Control = Me.Dimension4SplitterDataPanel
        Me.lciSize.CustomizationFormText = "lciSize"
        Me.lciSize.Location = New System.Drawing.Point(0, 262)
        Me.lciSize.MaxSize = New System.Drawing.Size(0, 132)
        Me.lciSize.MinSize = New System.Drawing.Size(378, 132)
        Me.lciSize.Name = "lciSize"
        Me.lciSize.Size = New System.Drawing.Size(378, 132)
        Me.lciSize.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSize.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSize.TextVisible = False
        '
        'lciCircularSize
        '
        Me.lciCircularSize.Control = Me.Dimension4CircularDataPanel
        Me.lciCircularSize.Location = New System.Drawing.Point(0, 157)
        Me.lciCircularSize.Name = "lciCircularSize"
        Me.lciCircularSize.Size = New System.Drawing.Size(378, 105)
        Me.lciCircularSize.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCircularSize.TextVisible = False
        '
        'SilencerWizardPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcSilencerWizardPanel)
        Me.Name = "SilencerWizardPanel"
        Me.Padding = New System.Windows.Forms.Padding(2, 0, 3, 0)
        Me.Size = New System.Drawing.Size(770, 643)
        CType(Me.lcSilencerWizardPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcSilencerWizardPanel.ResumeLayout(False)
        CType(Me.lcgrpSilencerWizardPanel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAerodynamicData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOctavenData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciMediaControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciResultGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCircularSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lcSilencerWizardPanel As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents ResultGridPanel As CYSADEX.Productgroup.Silencers.Wizards.ResultGridPanel
    Friend WithEvents MediaControlPanel As CYSADEX.Productgroup.Silencers.Wizards.MediaControlPanel
    Friend WithEvents AttenuationDataPanel As CYSADEX.Productgroup.Silencers.Wizards.AttenuationPanel
    Friend WithEvents AerodynamicDataPanel As CYSADEX.Productgroup.Silencers.Wizards.AerodynamicPanel
    Friend WithEvents lcgrpSilencerWizardPanel As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciAerodynamicData As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciOctavenData As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciMediaControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciResultGrid As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents Dimension4SplitterDataPanel As CYSADEX.Productgroup.Silencers.Wizards.Dimension4SplitterPanel
    Friend WithEvents lciSize As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents Dimension4CircularDataPanel As CYSADEX.Productgroup.Silencers.Wizards.Dimension4CircularPanel
    Friend WithEvents lciCircularSize As DevExpress.XtraLayout.LayoutControlItem
End Class
