<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SilencerLayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lcSilencer = New DevExpress.XtraLayout.LayoutControl()
        Me.grpMediaGroup = New DevExpress.XtraEditors.GroupControl()
        Me.sccSilencerResults = New DevExpress.XtraEditors.SplitContainerControl()
        Me.grpAcousticData = New DevExpress.XtraEditors.GroupControl()
        Me.lcgrpSilencer = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciSilencerResults = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciDimensionData = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciMediaControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.AttenuationDataPanel = New CYSADEX.Productgroup.Silencers.Wizards.AttenuationPanel()
        Me.ResultGridPanel = New CYSADEX.Productgroup.Silencers.Wizards.ResultGridPanel()
        Me.SilencersAcousticsControl = New CYSADEX.Productgroup.Silencers.SilencersAcousticDataControl()
        Me.AerodynamicDataPanel = New CYSADEX.Productgroup.Silencers.Wizards.AerodynamicPanel()
        Me.lciAerodynamicData = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAttenuationData = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.lcSilencer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcSilencer.SuspendLayout()
        CType(Me.grpMediaGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sccSilencerResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sccSilencerResults.SuspendLayout()
        CType(Me.grpAcousticData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAcousticData.SuspendLayout()
        CType(Me.lcgrpSilencer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSilencerResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciDimensionData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciMediaControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAerodynamicData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAttenuationData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcSilencer
        '
        Me.lcSilencer.Controls.Add(Me.grpMediaGroup)
        Me.lcSilencer.Controls.Add(Me.AttenuationDataPanel)
        Me.lcSilencer.Controls.Add(Me.sccSilencerResults)
        Me.lcSilencer.Controls.Add(Me.AerodynamicDataPanel)
        Me.lcSilencer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcSilencer.Location = New System.Drawing.Point(0, 0)
        Me.lcSilencer.Name = "lcSilencer"
        Me.lcSilencer.OptionsFocus.EnableAutoTabOrder = False
        Me.lcSilencer.Root = Me.lcgrpSilencer
        Me.lcSilencer.Size = New System.Drawing.Size(800, 588)
        Me.lcSilencer.TabIndex = 0
        Me.lcSilencer.Text = "LayoutControl1"
        '
        'grpMediaGroup
        '
        Me.grpMediaGroup.Location = New System.Drawing.Point(575, 2)
        Me.grpMediaGroup.Margin = New System.Windows.Forms.Padding(3, 0, 0, 3)
        Me.grpMediaGroup.Name = "grpMediaGroup"
        Me.grpMediaGroup.Size = New System.Drawing.Size(223, 282)
        Me.grpMediaGroup.TabIndex = 13
        Me.grpMediaGroup.Text = "MediaGroup"
        '
        'sccSilencerResults
        '
        Me.sccSilencerResults.CollapsePanel = DevExpress.XtraEditors.SplitCollapsePanel.Panel2
        Me.sccSilencerResults.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.Panel2
        Me.sccSilencerResults.Location = New System.Drawing.Point(2, 288)
        Me.sccSilencerResults.Name = "sccSilencerResults"
        '
        'sccSilencerResults.Panel1
        '
        Me.sccSilencerResults.Panel1.Controls.Add(Me.ResultGridPanel)
        Me.sccSilencerResults.Panel1.Text = "Panel1"
        '
        'sccSilencerResults.Panel2
        '
        Me.sccSilencerResults.Panel2.Controls.Add(Me.grpAcousticData)
        Me.sccSilencerResults.Panel2.Text = "Panel2"
        Me.sccSilencerResults.Size = New System.Drawing.Size(796, 298)
        Me.sccSilencerResults.SplitterPosition = 315
        Me.sccSilencerResults.TabIndex = 90
        Me.sccSilencerResults.Text = "SplitContainerControl1"
        '
        'grpAcousticData
        '
        Me.grpAcousticData.Controls.Add(Me.SilencersAcousticsControl)
        Me.grpAcousticData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAcousticData.Location = New System.Drawing.Point(0, 0)
        Me.grpAcousticData.MaximumSize = New System.Drawing.Size(315, 0)
        Me.grpAcousticData.Name = "grpAcousticData"
        Me.grpAcousticData.Padding = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.grpAcousticData.Size = New System.Drawing.Size(315, 0)
        Me.grpAcousticData.TabIndex = 0
        Me.grpAcousticData.Text = "Acoustic results"
        '
        'lcgrpSilencer
        '
        Me.lcgrpSilencer.CustomizationFormText = "lcgrpSilencer"
        Me.lcgrpSilencer.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpSilencer.GroupBordersVisible = False
        Me.lcgrpSilencer.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSilencerResults, Me.lciAerodynamicData, Me.lciDimensionData, Me.lciAttenuationData, Me.lciMediaControl})
        Me.lcgrpSilencer.Location = New System.Drawing.Point(0, 0)
        Me.lcgrpSilencer.Name = "lcgrpSilencer"
        Me.lcgrpSilencer.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgrpSilencer.Size = New System.Drawing.Size(800, 588)
        Me.lcgrpSilencer.Text = "lcgrpSilencer"
        Me.lcgrpSilencer.TextVisible = False
        '
        'lciSilencerResults
        '
        Me.lciSilencerResults.Control = Me.sccSilencerResults
        Me.lciSilencerResults.CustomizationFormText = "LayoutControlItem5"
        Me.lciSilencerResults.Location = New System.Drawing.Point(0, 286)
        Me.lciSilencerResults.MinSize = New System.Drawing.Size(104, 24)
        Me.lciSilencerResults.Name = "lciSilencerResults"
        Me.lciSilencerResults.Size = New System.Drawing.Size(800, 302)
        Me.lciSilencerResults.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciSilencerResults.Text = "lciSilencerResults"
        Me.lciSilencerResults.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSilencerResults.TextToControlDistance = 0
        Me.lciSilencerResults.TextVisible = False
        '
        'lciDimensionData
        '
        Me.lciDimensionData.CustomizationFormText = "lciDimensionData"
        Me.lciDimensionData.Location = New System.Drawing.Point(0, 156)
        Me.lciDimensionData.MaxSize = New System.Drawing.Size(0, 130)
        Me.lciDimensionData.MinSize = New System.Drawing.Size(104, 130)
        Me.lciDimensionData.Name = "lciDimensionData"
        Me.lciDimensionData.Size = New System.Drawing.Size(383, 130)
        Me.lciDimensionData.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciDimensionData.Text = "lciDimensionData"
        Me.lciDimensionData.TextSize = New System.Drawing.Size(0, 0)
        Me.lciDimensionData.TextToControlDistance = 0
        Me.lciDimensionData.TextVisible = False
        '
        'lciMediaControl
        '
        Me.lciMediaControl.Control = Me.grpMediaGroup
        Me.lciMediaControl.CustomizationFormText = "LayoutControlItem1"
        Me.lciMediaControl.Location = New System.Drawing.Point(573, 0)
        Me.lciMediaControl.MaxSize = New System.Drawing.Size(320, 286)
        Me.lciMediaControl.MinSize = New System.Drawing.Size(104, 286)
        Me.lciMediaControl.Name = "lciMediaControl"
        Me.lciMediaControl.Size = New System.Drawing.Size(227, 286)
        Me.lciMediaControl.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciMediaControl.Text = "lciMediaControl"
        Me.lciMediaControl.TextSize = New System.Drawing.Size(0, 0)
        Me.lciMediaControl.TextToControlDistance = 0
        Me.lciMediaControl.TextVisible = False
        '
        'AttenuationDataPanel
        '
        Me.AttenuationDataPanel.Location = New System.Drawing.Point(385, 2)
        Me.AttenuationDataPanel.Name = "AttenuationDataPanel"
        Me.AttenuationDataPanel.Size = New System.Drawing.Size(186, 282)
        Me.AttenuationDataPanel.TabIndex = 12
        '
        'ResultGridPanel
        '
        Me.ResultGridPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultGridPanel.Location = New System.Drawing.Point(0, 0)
        Me.ResultGridPanel.Name = "ResultGridPanel"
        Me.ResultGridPanel.ResultsTable = Nothing
        Me.ResultGridPanel.Size = New System.Drawing.Size(476, 298)
        Me.ResultGridPanel.TabIndex = 0
        '
        'SilencersAcousticsControl
        '
        Me.SilencersAcousticsControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SilencersAcousticsControl.FrequencyDEValues = Nothing
        Me.SilencersAcousticsControl.Location = New System.Drawing.Point(5, 24)
        Me.SilencersAcousticsControl.Name = "SilencersAcousticsControl"
        Me.SilencersAcousticsControl.Size = New System.Drawing.Size(308, 272)
        Me.SilencersAcousticsControl.TabIndex = 0
        '
        'AerodynamicDataPanel
        '
        Me.AerodynamicDataPanel.Location = New System.Drawing.Point(2, 2)
        Me.AerodynamicDataPanel.Name = "AerodynamicDataPanel"
        Me.AerodynamicDataPanel.Size = New System.Drawing.Size(379, 152)
        Me.AerodynamicDataPanel.TabIndex = 10
        '
        'lciAerodynamicData
        '
        Me.lciAerodynamicData.Control = Me.AerodynamicDataPanel
        Me.lciAerodynamicData.CustomizationFormText = "lciAerodynamicData"
        Me.lciAerodynamicData.Location = New System.Drawing.Point(0, 0)
        Me.lciAerodynamicData.MaxSize = New System.Drawing.Size(0, 156)
        Me.lciAerodynamicData.MinSize = New System.Drawing.Size(104, 156)
        Me.lciAerodynamicData.Name = "lciAerodynamicData"
        Me.lciAerodynamicData.Size = New System.Drawing.Size(383, 156)
        Me.lciAerodynamicData.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAerodynamicData.Text = "lciAerodynamicData"
        Me.lciAerodynamicData.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAerodynamicData.TextToControlDistance = 0
        Me.lciAerodynamicData.TextVisible = False
        '
        'lciAttenuationData
        '
        Me.lciAttenuationData.Control = Me.AttenuationDataPanel
        Me.lciAttenuationData.CustomizationFormText = "lciAttenuationData"
        Me.lciAttenuationData.Location = New System.Drawing.Point(383, 0)
        Me.lciAttenuationData.MaxSize = New System.Drawing.Size(0, 286)
        Me.lciAttenuationData.MinSize = New System.Drawing.Size(104, 286)
        Me.lciAttenuationData.Name = "lciAttenuationData"
        Me.lciAttenuationData.Size = New System.Drawing.Size(190, 286)
        Me.lciAttenuationData.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciAttenuationData.Text = "lciAttenuationData"
        Me.lciAttenuationData.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAttenuationData.TextToControlDistance = 0
        Me.lciAttenuationData.TextVisible = False
        '
        'SilencerLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcSilencer)
        Me.Name = "SilencerLayout"
        Me.Size = New System.Drawing.Size(800, 588)
        CType(Me.lcSilencer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcSilencer.ResumeLayout(False)
        CType(Me.grpMediaGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sccSilencerResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sccSilencerResults.ResumeLayout(False)
        CType(Me.grpAcousticData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAcousticData.ResumeLayout(False)
        CType(Me.lcgrpSilencer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSilencerResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciDimensionData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciMediaControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAerodynamicData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAttenuationData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lcSilencer As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgrpSilencer As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents sccSilencerResults As DevExpress.XtraEditors.SplitContainerControl
    Friend WithEvents lciSilencerResults As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents AerodynamicDataPanel As Wizards.AerodynamicPanel
    Friend WithEvents lciAerodynamicData As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDimensionData As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents AttenuationDataPanel As Wizards.AttenuationPanel
    Friend WithEvents lciAttenuationData As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents grpMediaGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lciMediaControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents grpAcousticData As DevExpress.XtraEditors.GroupControl
    Friend WithEvents SilencersAcousticsControl As SilencersAcousticDataControl
    Friend WithEvents ResultGridPanel As Wizards.ResultGridPanel
End Class
