<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizardPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tcWizardPages = New DevExpress.XtraTab.XtraTabControl()
        Me.tpFieldModules = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlFieldModules = New FieldModulesPanel()
        Me.tpStandardControlBoxesAndComponents = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlStandardControlBoxesAndComponents = New StandardControlBoxesPanel()
        Me.tpStandardControlBoxesPanelAdditional = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlStandardControlBoxesPanelAdditional = New StandardControlBoxesPanelAdditional()
        Me.tpSpecialControlBoxes = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlSpecialControlBoxes = New SpecialControlBoxesPanel()
        Me.tpCableAndAccessories = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlCableAndAccessories = New CableAndAccessoriesPanel()
        Me.tpCommissioning = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlCommissioning = New CommissioningPanel()
        Me.tpGAEB = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlGAEB = New GAEBPanel()
        Me.tpResults = New DevExpress.XtraTab.XtraTabPage()
        Me.pnlResults = New ResultsPanel()
        CType(Me.tcWizardPages, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcWizardPages.SuspendLayout()
        Me.tpFieldModules.SuspendLayout()
        Me.tpStandardControlBoxesAndComponents.SuspendLayout()
        Me.tpStandardControlBoxesPanelAdditional.SuspendLayout()
        Me.tpSpecialControlBoxes.SuspendLayout()
        Me.tpCableAndAccessories.SuspendLayout()
        Me.tpCommissioning.SuspendLayout()
        Me.tpGAEB.SuspendLayout()
        Me.tpResults.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcWizardPages
        '
        Me.tcWizardPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcWizardPages.Location = New System.Drawing.Point(0, 0)
        Me.tcWizardPages.Name = "tcWizardPages"
        Me.tcWizardPages.SelectedTabPage = Me.tpFieldModules
        Me.tcWizardPages.Size = New System.Drawing.Size(1206, 680)
        Me.tcWizardPages.TabIndex = 0
        Me.tcWizardPages.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpFieldModules, Me.tpStandardControlBoxesAndComponents, Me.tpStandardControlBoxesPanelAdditional, Me.tpSpecialControlBoxes, Me.tpCableAndAccessories, Me.tpCommissioning, Me.tpGAEB, Me.tpResults})
        '
        'tpFieldModules
        '
        Me.tpFieldModules.Controls.Add(Me.pnlFieldModules)
        Me.tpFieldModules.Name = "tpFieldModules"
        Me.tpFieldModules.Size = New System.Drawing.Size(1200, 652)
        Me.tpFieldModules.Text = "FieldModules"
        '
        'pnlFieldModules
        '
        Me.pnlFieldModules.BindingData = Nothing
        Me.pnlFieldModules.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFieldModules.Location = New System.Drawing.Point(0, 0)
        Me.pnlFieldModules.Name = "pnlFieldModules"
        Me.pnlFieldModules.Size = New System.Drawing.Size(1200, 652)
        Me.pnlFieldModules.TabIndex = 0
        '
        'tpStandardControlBoxesAndComponents
        '
        Me.tpStandardControlBoxesAndComponents.Controls.Add(Me.pnlStandardControlBoxesAndComponents)
        Me.tpStandardControlBoxesAndComponents.Name = "tpStandardControlBoxesAndComponents"
        Me.tpStandardControlBoxesAndComponents.PageVisible = False
        Me.tpStandardControlBoxesAndComponents.Size = New System.Drawing.Size(1200, 652)
        Me.tpStandardControlBoxesAndComponents.Text = "StandardControlBoxesAndComponents"
        '
        'pnlStandardControlBoxesAndComponents
        '
        Me.pnlStandardControlBoxesAndComponents.BindingData = Nothing
        Me.pnlStandardControlBoxesAndComponents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStandardControlBoxesAndComponents.Location = New System.Drawing.Point(0, 0)
        Me.pnlStandardControlBoxesAndComponents.Name = "pnlStandardControlBoxesAndComponents"
        Me.pnlStandardControlBoxesAndComponents.Size = New System.Drawing.Size(1200, 652)
        Me.pnlStandardControlBoxesAndComponents.TabIndex = 0
        '
        'tpStandardControlBoxesPanelAdditional
        '
        Me.tpStandardControlBoxesPanelAdditional.Controls.Add(Me.pnlStandardControlBoxesPanelAdditional)
        Me.tpStandardControlBoxesPanelAdditional.Name = "tpStandardControlBoxesPanelAdditional"
        Me.tpStandardControlBoxesPanelAdditional.PageVisible = False
        Me.tpStandardControlBoxesPanelAdditional.Size = New System.Drawing.Size(1200, 652)
        Me.tpStandardControlBoxesPanelAdditional.Text = "StandardControlBoxesPanelAdditional"
        '
        'pnlStandardControlBoxesPanelAdditional
        '
        Me.pnlStandardControlBoxesPanelAdditional.BindingData = Nothing
        Me.pnlStandardControlBoxesPanelAdditional.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlStandardControlBoxesPanelAdditional.Location = New System.Drawing.Point(0, 0)
        Me.pnlStandardControlBoxesPanelAdditional.Name = "pnlStandardControlBoxesPanelAdditional"
        Me.pnlStandardControlBoxesPanelAdditional.Size = New System.Drawing.Size(1200, 652)
        Me.pnlStandardControlBoxesPanelAdditional.TabIndex = 0
        '
        'tpSpecialControlBoxes
        '
        Me.tpSpecialControlBoxes.Controls.Add(Me.pnlSpecialControlBoxes)
        Me.tpSpecialControlBoxes.Name = "tpSpecialControlBoxes"
        Me.tpSpecialControlBoxes.PageVisible = False
        Me.tpSpecialControlBoxes.Size = New System.Drawing.Size(1200, 652)
        Me.tpSpecialControlBoxes.Text = "SpecialControlBoxes"
        '
        'pnlSpecialControlBoxes
        '
        Me.pnlSpecialControlBoxes.BindingData = Nothing
        Me.pnlSpecialControlBoxes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlSpecialControlBoxes.Location = New System.Drawing.Point(0, 0)
        Me.pnlSpecialControlBoxes.Name = "pnlSpecialControlBoxes"
        Me.pnlSpecialControlBoxes.Size = New System.Drawing.Size(1200, 652)
        Me.pnlSpecialControlBoxes.TabIndex = 0
        '
        'tpCableAndAccessories
        '
        Me.tpCableAndAccessories.Controls.Add(Me.pnlCableAndAccessories)
        Me.tpCableAndAccessories.Name = "tpCableAndAccessories"
        Me.tpCableAndAccessories.PageVisible = False
        Me.tpCableAndAccessories.Size = New System.Drawing.Size(1200, 652)
        Me.tpCableAndAccessories.Text = "CableAndAccessories"
        '
        'pnlCableAndAccessories
        '
        Me.pnlCableAndAccessories.BindingData = Nothing
        Me.pnlCableAndAccessories.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCableAndAccessories.Location = New System.Drawing.Point(0, 0)
        Me.pnlCableAndAccessories.Name = "pnlCableAndAccessories"
        Me.pnlCableAndAccessories.Size = New System.Drawing.Size(1200, 652)
        Me.pnlCableAndAccessories.TabIndex = 0
        '
        'tpCommissioning
        '
        Me.tpCommissioning.Controls.Add(Me.pnlCommissioning)
        Me.tpCommissioning.Name = "tpCommissioning"
        Me.tpCommissioning.PageVisible = False
        Me.tpCommissioning.Size = New System.Drawing.Size(1200, 652)
        Me.tpCommissioning.Text = "Commissioning"
        '
        'pnlCommissioning
        '
        Me.pnlCommissioning.BindingData = Nothing
        Me.pnlCommissioning.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlCommissioning.Location = New System.Drawing.Point(0, 0)
        Me.pnlCommissioning.Name = "pnlCommissioning"
        Me.pnlCommissioning.Size = New System.Drawing.Size(1200, 652)
        Me.pnlCommissioning.TabIndex = 0
        '
        'tpGAEB
        '
        Me.tpGAEB.Controls.Add(Me.pnlGAEB)
        Me.tpGAEB.Name = "tpGAEB"
        Me.tpGAEB.PageVisible = False
        Me.tpGAEB.Size = New System.Drawing.Size(1200, 652)
        Me.tpGAEB.Text = "GAEB"
        '
        'pnlGAEB
        '
        Me.pnlGAEB.BindingData = CType(Nothing, CYSADEX.Productgroup.JalleDor.Wizards.WizardDataBinding)
        Me.pnlGAEB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlGAEB.Location = New System.Drawing.Point(0, 0)
        Me.pnlGAEB.Name = "pnlGAEB"
        Me.pnlGAEB.Size = New System.Drawing.Size(1200, 652)
        Me.pnlGAEB.TabIndex = 0
        '
        'tpResults
        '
        Me.tpResults.Controls.Add(Me.pnlResults)
        Me.tpResults.Name = "tpResults"
        Me.tpResults.Size = New System.Drawing.Size(1200, 652)
        Me.tpResults.Text = "Results"
        '
        'pnlResults
        '
        Me.pnlResults.BindingData = Nothing
        Me.pnlResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlResults.Location = New System.Drawing.Point(0, 0)
        Me.pnlResults.Name = "pnlResults"
        Me.pnlResults.Size = New System.Drawing.Size(1200, 652)
        Me.pnlResults.TabIndex = 0
        '
        'WizardPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tcWizardPages)
        Me.Name = "WizardPanel"
        Me.Size = New System.Drawing.Size(1206, 680)
        CType(Me.tcWizardPages, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcWizardPages.ResumeLayout(False)
        Me.tpFieldModules.ResumeLayout(False)
        Me.tpStandardControlBoxesAndComponents.ResumeLayout(False)
        Me.tpStandardControlBoxesPanelAdditional.ResumeLayout(False)
        Me.tpSpecialControlBoxes.ResumeLayout(False)
        Me.tpCableAndAccessories.ResumeLayout(False)
        Me.tpCommissioning.ResumeLayout(False)
        Me.tpGAEB.ResumeLayout(False)
        Me.tpResults.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tcWizardPages As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpFieldModules As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpStandardControlBoxesAndComponents As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpStandardControlBoxesPanelAdditional As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpSpecialControlBoxes As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpCableAndAccessories As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpCommissioning As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpGAEB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpResults As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pnlFieldModules As FieldModulesPanel
    Friend WithEvents pnlStandardControlBoxesAndComponents As StandardControlBoxesPanel
    Friend WithEvents pnlStandardControlBoxesPanelAdditional As StandardControlBoxesPanelAdditional
    Friend WithEvents pnlSpecialControlBoxes As SpecialControlBoxesPanel
    Friend WithEvents pnlCableAndAccessories As CableAndAccessoriesPanel
    Friend WithEvents pnlCommissioning As CommissioningPanel
    Friend WithEvents pnlGAEB As GAEBPanel
    Friend WithEvents pnlResults As ResultsPanel
End Class
