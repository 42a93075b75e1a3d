<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XAirControlWizardPanel
    Inherits CYSADEX.Productgroup.XAirControl.Wizards.AbstractXAirControlWizardSubPanel

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.XTraTabControl1 = New DevExpress.XtraTab.XtraTabControl()
        Me.tbpBoarding = New DevExpress.XtraTab.XtraTabPage()
        Me.tbpZones = New DevExpress.XtraTab.XtraTabPage()
        Me.tbpAreas = New DevExpress.XtraTab.XtraTabPage()
        Me.tbpCommissioning = New DevExpress.XtraTab.XtraTabPage()
        Me.BordingPanel = New CYSADEX.Productgroup.XAirControl.Wizards.BordingPanel()
        Me.ZonesAreasPanel = New CYSADEX.Productgroup.XAirControl.Wizards.ZonesAreasPanel()
        Me.CommissioningPanel = New CYSADEX.Productgroup.XAirControl.Wizards.CommissioningPanel()
        Me.tbpOverview = New DevExpress.XtraTab.XtraTabPage()
        Me.OverviewPanel = New CYSADEX.Productgroup.XAirControl.Wizards.OverviewPanel()
        CType(Me.XTraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XTraTabControl1.SuspendLayout()
        Me.tbpBoarding.SuspendLayout()
        Me.tbpCommissioning.SuspendLayout()
        Me.tbpOverview.SuspendLayout()
        Me.SuspendLayout()
        '
        'XTraTabControl1
        '
        Me.XTraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XTraTabControl1.Location = New System.Drawing.Point(0, 0)
        Me.XTraTabControl1.Name = "XTraTabControl1"
        Me.XTraTabControl1.SelectedTabPage = Me.tbpBoarding
        Me.XTraTabControl1.Size = New System.Drawing.Size(930, 659)
        Me.XTraTabControl1.TabIndex = 0
        Me.XTraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tbpBoarding, Me.tbpZones, Me.tbpAreas, Me.tbpCommissioning, Me.tbpOverview})
        '
        'tbpBoarding
        '
        Me.tbpBoarding.Controls.Add(Me.BordingPanel)
        Me.tbpBoarding.Name = "tbpBoarding"
        Me.tbpBoarding.Size = New System.Drawing.Size(924, 631)
        Me.tbpBoarding.Text = "boarding"
        '
        'BordingPanel
        '
        Me.BordingPanel.BindingData = Nothing
        Me.BordingPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BordingPanel.Location = New System.Drawing.Point(0, 0)
        Me.BordingPanel.Name = "BordingPanel"
        Me.BordingPanel.Size = New System.Drawing.Size(924, 631)
        Me.BordingPanel.TabIndex = 0
        '
        'tbpZones
        '
        Me.tbpZones.Controls.Add(Me.ZonesAreasPanel)
        Me.tbpZones.Name = "tbpZones"
        Me.tbpZones.PageVisible = False
        Me.tbpZones.Size = New System.Drawing.Size(924, 631)
        Me.tbpZones.Text = "zones"
        '
        'ZonesAreasPanel
        '
        Me.ZonesAreasPanel.BindingData = Nothing
        Me.ZonesAreasPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZonesAreasPanel.Location = New System.Drawing.Point(0, 0)
        Me.ZonesAreasPanel.Name = "ZonesAreasPanel1"
        Me.ZonesAreasPanel.Size = New System.Drawing.Size(924, 631)
        Me.ZonesAreasPanel.TabIndex = 0
        '
        'tbpAreas
        '
        Me.tbpAreas.Name = "tbpAreas"
        Me.tbpAreas.PageVisible = False
        Me.tbpAreas.Size = New System.Drawing.Size(924, 631)
        Me.tbpAreas.Text = "areas"
        '
        'tbpCommissioning
        '
        Me.tbpCommissioning.Controls.Add(Me.CommissioningPanel)
        Me.tbpCommissioning.Name = "tbpCommissioning"
        Me.tbpCommissioning.PageVisible = False
        Me.tbpCommissioning.Size = New System.Drawing.Size(924, 631)
        Me.tbpCommissioning.Text = "commissioning"
        '
        'CommissioningPanel
        '
        Me.CommissioningPanel.BindingData = Nothing
        Me.CommissioningPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CommissioningPanel.Location = New System.Drawing.Point(0, 0)
        Me.CommissioningPanel.Name = "CommissioningPanel"
        Me.CommissioningPanel.Size = New System.Drawing.Size(924, 631)
        Me.CommissioningPanel.TabIndex = 0
        '
        'tbpOverview
        '
        Me.tbpOverview.Controls.Add(Me.OverviewPanel)
        Me.tbpOverview.Name = "tbpOverview"
        Me.tbpOverview.Size = New System.Drawing.Size(924, 631)
        Me.tbpOverview.Text = "overview"
        '
        'OverviewPanel
        '
        Me.OverviewPanel.BindingData = Nothing
        Me.OverviewPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OverviewPanel.Location = New System.Drawing.Point(0, 0)
        Me.OverviewPanel.Name = "OverviewPanel"
        Me.OverviewPanel.Size = New System.Drawing.Size(924, 631)
        Me.OverviewPanel.TabIndex = 0
        '
        'XAirControlWizardPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.XTraTabControl1)
        Me.Name = "XAirControlWizardPanel"
        Me.Size = New System.Drawing.Size(930, 659)
        CType(Me.XTraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XTraTabControl1.ResumeLayout(False)
        Me.tbpBoarding.ResumeLayout(False)
        Me.tbpCommissioning.ResumeLayout(False)
        Me.tbpOverview.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents XTraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tbpZones As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tbpAreas As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tbpCommissioning As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tbpOverview As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tbpBoarding As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BordingPanel As BordingPanel
    Friend WithEvents CommissioningPanel As CommissioningPanel
    Friend WithEvents OverviewPanel As OverviewPanel
    Friend WithEvents ZonesAreasPanel As ZonesAreasPanel
End Class
