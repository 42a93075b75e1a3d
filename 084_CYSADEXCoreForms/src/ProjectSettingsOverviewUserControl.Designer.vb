Option Explicit On
Option Strict On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ProjectSettingsOverviewUserControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BindingSourceCurrentValues = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingSourceWizard = New System.Windows.Forms.BindingSource(Me.components)
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPageProject = New DevExpress.XtraTab.XtraTabPage()
        Me.ProjectSettingsOverviewProject = New CYSADEX.Core.Forms.ProjectSettingsOverview()
        Me.XtraTabPageRoomOverview = New DevExpress.XtraTab.XtraTabPage()
        Me.flowLayoutPanelRooms = New System.Windows.Forms.FlowLayoutPanel()
        Me.ProjectSettingsOverviewScrollableHeader = New CYSADEX.Core.Forms.ProjectSettingsOverview()
        Me.WizardHeadlineCurrentValues = New CYSADEX.Core.Forms.WizardHeadline()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.BindingSourceCurrentValues, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSourceWizard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.XtraTabPageProject.SuspendLayout()
        Me.XtraTabPageRoomOverview.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.XtraTabControl1.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.XtraTabControl1.Appearance.Options.UseBackColor = True
        Me.XtraTabControl1.Appearance.Options.UseForeColor = True
        Me.XtraTabControl1.Location = New System.Drawing.Point(12, 80)
        Me.XtraTabControl1.MinimumSize = New System.Drawing.Size(1240, 0)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.XtraTabPageProject
        Me.XtraTabControl1.Size = New System.Drawing.Size(1280, 555)
        Me.XtraTabControl1.TabIndex = 42
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageProject, Me.XtraTabPageRoomOverview})
        '
        'XtraTabPageProject
        '
        Me.XtraTabPageProject.AutoScroll = True
        Me.XtraTabPageProject.Controls.Add(Me.ProjectSettingsOverviewProject)
        Me.XtraTabPageProject.Name = "XtraTabPageProject"
        Me.XtraTabPageProject.Size = New System.Drawing.Size(1274, 527)
        Me.XtraTabPageProject.Text = "Project Overview"
        '
        'ProjectSettingsOverviewProject
        '
        Me.ProjectSettingsOverviewProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectSettingsOverviewProject.Location = New System.Drawing.Point(0, 0)
        Me.ProjectSettingsOverviewProject.MinimumSize = New System.Drawing.Size(1225, 0)
        Me.ProjectSettingsOverviewProject.Modified = False
        Me.ProjectSettingsOverviewProject.Name = "ProjectSettingsOverviewProject"
        Me.ProjectSettingsOverviewProject.Room = Nothing
        Me.ProjectSettingsOverviewProject.Size = New System.Drawing.Size(1274, 527)
        Me.ProjectSettingsOverviewProject.TabIndex = 38
        Me.ProjectSettingsOverviewProject.ViewMode = ProjectSettingsHelper.ProjectSettingsViewMode.Room
        '
        'XtraTabPageRoomOverview
        '
        Me.XtraTabPageRoomOverview.Appearance.PageClient.BackColor = System.Drawing.Color.Black
        Me.XtraTabPageRoomOverview.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPageRoomOverview.Controls.Add(Me.flowLayoutPanelRooms)
        Me.XtraTabPageRoomOverview.Controls.Add(Me.ProjectSettingsOverviewScrollableHeader)
        Me.XtraTabPageRoomOverview.Name = "XtraTabPageRoomOverview"
        Me.XtraTabPageRoomOverview.Size = New System.Drawing.Size(1274, 504)
        Me.XtraTabPageRoomOverview.Text = "Room Overview"
        '
        'flowLayoutPanelRooms
        '
        Me.flowLayoutPanelRooms.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.flowLayoutPanelRooms.AutoScroll = True
        Me.flowLayoutPanelRooms.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.flowLayoutPanelRooms.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flowLayoutPanelRooms.Location = New System.Drawing.Point(0, 43)
        Me.flowLayoutPanelRooms.Margin = New System.Windows.Forms.Padding(0)
        Me.flowLayoutPanelRooms.MinimumSize = New System.Drawing.Size(1200, 0)
        Me.flowLayoutPanelRooms.Name = "flowLayoutPanelRooms"
        Me.flowLayoutPanelRooms.Size = New System.Drawing.Size(1255, 609)
        Me.flowLayoutPanelRooms.TabIndex = 1
        Me.flowLayoutPanelRooms.WrapContents = False
        '
        'ProjectSettingsOverviewScrollableHeader
        '
        Me.ProjectSettingsOverviewScrollableHeader.Location = New System.Drawing.Point(0, 3)
        Me.ProjectSettingsOverviewScrollableHeader.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.ProjectSettingsOverviewScrollableHeader.MinimumSize = New System.Drawing.Size(1225, 0)
        Me.ProjectSettingsOverviewScrollableHeader.Modified = False
        Me.ProjectSettingsOverviewScrollableHeader.Name = "ProjectSettingsOverviewScrollableHeader"
        Me.ProjectSettingsOverviewScrollableHeader.Room = Nothing
        Me.ProjectSettingsOverviewScrollableHeader.Size = New System.Drawing.Size(1386, 37)
        Me.ProjectSettingsOverviewScrollableHeader.TabIndex = 39
        Me.ProjectSettingsOverviewScrollableHeader.ViewMode = ProjectSettingsHelper.ProjectSettingsViewMode.Header
        '
        'WizardHeadlineCurrentValues
        '
        Me.WizardHeadlineCurrentValues.HeaderLabel = "Current Values"
        Me.WizardHeadlineCurrentValues.Location = New System.Drawing.Point(12, 12)
        Me.WizardHeadlineCurrentValues.Name = "WizardHeadlineCurrentValues"
        Me.WizardHeadlineCurrentValues.Padding = New System.Windows.Forms.Padding(0, 3, 5, 0)
        Me.WizardHeadlineCurrentValues.Size = New System.Drawing.Size(1280, 64)
        Me.WizardHeadlineCurrentValues.TabIndex = 37
        Me.WizardHeadlineCurrentValues.WizardName = "This is the list of the configured products in the project."
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.WizardHeadlineCurrentValues)
        Me.LayoutControl1.Controls.Add(Me.XtraTabControl1)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(616, 418, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(1304, 647)
        Me.LayoutControl1.TabIndex = 43
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2, Me.LayoutControlItem1})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(1304, 647)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.XtraTabControl1
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 68)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(1284, 559)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.WizardHeadlineCurrentValues
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MaxSize = New System.Drawing.Size(0, 68)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(5, 68)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(1284, 68)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'ProjectSettingsOverviewUserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "ProjectSettingsOverviewUserControl"
        Me.Size = New System.Drawing.Size(1304, 647)
        CType(Me.BindingSourceCurrentValues, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSourceWizard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.XtraTabPageProject.ResumeLayout(False)
        Me.XtraTabPageRoomOverview.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WizardHeadlineCurrentValues As CYSADEX.Core.Forms.WizardHeadline
    Friend WithEvents BindingSourceCurrentValues As System.Windows.Forms.BindingSource
    Friend WithEvents BindingSourceWizard As System.Windows.Forms.BindingSource
    Friend WithEvents ProjectSettingsOverviewProject As CYSADEX.Core.Forms.ProjectSettingsOverview
    Friend WithEvents ProjectSettingsOverviewScrollableHeader As CYSADEX.Core.Forms.ProjectSettingsOverview
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageProject As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents XtraTabPageRoomOverview As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents flowLayoutPanelRooms As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
End Class
