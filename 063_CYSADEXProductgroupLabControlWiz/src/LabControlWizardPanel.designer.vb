<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabControlWizardPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                Dim notiService As CYSADEX.Core.INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.INotificationService)
                If notiService IsNot Nothing Then
                    notiService.RemoveSubscriber(Me)
                End If

                components.Dispose()
            End If
        Finally
            DisposeMe()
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
        Me.tpResults = New DevExpress.XtraTab.XtraTabPage
        Me.ResultsPanel1 = New CYSADEX.Productgroup.LabControl.Wizards.ResultsPanel
        Me.tpRoomControlOutput = New DevExpress.XtraTab.XtraTabPage
        Me.RoomControlOutputPanel = New CYSADEX.Productgroup.LabControl.Wizards.SupplyExtractAirPanel
        Me.tpAdditionalSupplyExtract = New DevExpress.XtraTab.XtraTabPage
        Me.AdditionalSupplyExtractAirPanel = New CYSADEX.Productgroup.LabControl.Wizards.SupplyExtractAirPanel
        Me.tpConstantSupplyExtractAir = New DevExpress.XtraTab.XtraTabPage
        Me.ConstantSupplyExtractAirPanel = New CYSADEX.Productgroup.LabControl.Wizards.SupplyExtractAirPanel
        Me.tpVariableSupplyExtractAir = New DevExpress.XtraTab.XtraTabPage
        Me.VariableSupplyExtractAirPanel = New CYSADEX.Productgroup.LabControl.Wizards.SupplyExtractAirPanel
        Me.tpFumeCupboard = New DevExpress.XtraTab.XtraTabPage
        Me.FumeCupboardInnerPanel1 = New CYSADEX.Productgroup.LabControl.Wizards.SupplyExtractAirPanel
        Me.tpRoom = New DevExpress.XtraTab.XtraTabPage
        Me.RoomsPanel1 = New CYSADEX.Productgroup.LabControl.Wizards.RoomPanel
        Me.XtraTabControl1 = New DevExpress.XtraTab.XtraTabControl
        Me.tpRoomControlInput = New DevExpress.XtraTab.XtraTabPage
        Me.RoomControlInputPanel = New CYSADEX.Productgroup.LabControl.Wizards.SupplyExtractAirPanel
        Me.ttcMainController = New DevExpress.Utils.ToolTipController
        Me.XtraTabPageDefaultSettings = New DevExpress.XtraTab.XtraTabPage
        Me.ProjectSettingsDefaultSettingsControl1 = New CYSADEX.Core.Forms.ProjectSettingsDefaultSettingsControl
        Me.tpResults.SuspendLayout()
        Me.tpRoomControlOutput.SuspendLayout()
        Me.tpAdditionalSupplyExtract.SuspendLayout()
        Me.tpConstantSupplyExtractAir.SuspendLayout()
        Me.tpVariableSupplyExtractAir.SuspendLayout()
        Me.tpFumeCupboard.SuspendLayout()
        Me.tpRoom.SuspendLayout()
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl1.SuspendLayout()
        Me.tpRoomControlInput.SuspendLayout()
        Me.XtraTabPageDefaultSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'tpResults
        '
        Me.tpResults.Controls.Add(Me.ResultsPanel1)
        Me.tpResults.Name = "tpResults"
        Me.tpResults.PageEnabled = False
        Me.tpResults.Size = New System.Drawing.Size(883, 644)
        Me.tpResults.Text = "Ergebnisse"
        '
        'ResultsPanel1
        '
        Me.ResultsPanel1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ResultsPanel1.Appearance.Options.UseBackColor = True
        Me.ResultsPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResultsPanel1.Location = New System.Drawing.Point(0, 0)
        Me.ResultsPanel1.Name = "ResultsPanel1"
        Me.ResultsPanel1.Size = New System.Drawing.Size(883, 644)
        Me.ResultsPanel1.TabIndex = 0
        '
        'tpRoomControlOutput
        '
        Me.tpRoomControlOutput.Controls.Add(Me.RoomControlOutputPanel)
        Me.tpRoomControlOutput.Name = "tpRoomControlOutput"
        Me.tpRoomControlOutput.PageEnabled = False
        Me.tpRoomControlOutput.Size = New System.Drawing.Size(883, 644)
        Me.tpRoomControlOutput.Text = "Raumregelung Abluft"
        '
        'RoomControlOutputPanel
        '
        Me.RoomControlOutputPanel.Appearance.BackColor = System.Drawing.Color.White
        Me.RoomControlOutputPanel.Appearance.Options.UseBackColor = True
        Me.RoomControlOutputPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RoomControlOutputPanel.Location = New System.Drawing.Point(0, 0)
        Me.RoomControlOutputPanel.Name = "RoomControlOutputPanel"
        Me.RoomControlOutputPanel.Size = New System.Drawing.Size(883, 644)
        Me.RoomControlOutputPanel.TabIndex = 0
        '
        'tpAdditionalSupplyExtract
        '
        Me.tpAdditionalSupplyExtract.Controls.Add(Me.AdditionalSupplyExtractAirPanel)
        Me.tpAdditionalSupplyExtract.Name = "tpAdditionalSupplyExtract"
        Me.tpAdditionalSupplyExtract.PageEnabled = False
        Me.tpAdditionalSupplyExtract.Size = New System.Drawing.Size(883, 644)
        Me.tpAdditionalSupplyExtract.Text = "Zusätzliche Abluft/Zuluft"
        '
        'AdditionalSupplyExtractAirPanel
        '
        Me.AdditionalSupplyExtractAirPanel.Appearance.BackColor = System.Drawing.Color.White
        Me.AdditionalSupplyExtractAirPanel.Appearance.Options.UseBackColor = True
        Me.AdditionalSupplyExtractAirPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AdditionalSupplyExtractAirPanel.Location = New System.Drawing.Point(0, 0)
        Me.AdditionalSupplyExtractAirPanel.Name = "AdditionalSupplyExtractAirPanel"
        Me.AdditionalSupplyExtractAirPanel.Size = New System.Drawing.Size(883, 644)
        Me.AdditionalSupplyExtractAirPanel.TabIndex = 0
        '
        'tpConstantSupplyExtractAir
        '
        Me.tpConstantSupplyExtractAir.Controls.Add(Me.ConstantSupplyExtractAirPanel)
        Me.tpConstantSupplyExtractAir.Name = "tpConstantSupplyExtractAir"
        Me.tpConstantSupplyExtractAir.PageEnabled = False
        Me.tpConstantSupplyExtractAir.Size = New System.Drawing.Size(883, 644)
        Me.tpConstantSupplyExtractAir.Text = "Konstante Abluft"
        '
        'ConstantSupplyExtractAirPanel
        '
        Me.ConstantSupplyExtractAirPanel.Appearance.BackColor = System.Drawing.Color.White
        Me.ConstantSupplyExtractAirPanel.Appearance.Options.UseBackColor = True
        Me.ConstantSupplyExtractAirPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConstantSupplyExtractAirPanel.Location = New System.Drawing.Point(0, 0)
        Me.ConstantSupplyExtractAirPanel.Name = "ConstantSupplyExtractAirPanel"
        Me.ConstantSupplyExtractAirPanel.Size = New System.Drawing.Size(883, 644)
        Me.ConstantSupplyExtractAirPanel.TabIndex = 0
        '
        'tpVariableSupplyExtractAir
        '
        Me.tpVariableSupplyExtractAir.Controls.Add(Me.VariableSupplyExtractAirPanel)
        Me.tpVariableSupplyExtractAir.Name = "tpVariableSupplyExtractAir"
        Me.tpVariableSupplyExtractAir.PageEnabled = False
        Me.tpVariableSupplyExtractAir.Size = New System.Drawing.Size(883, 644)
        Me.tpVariableSupplyExtractAir.Text = "Variable Abluft/Zuluft"
        '
        'VariableSupplyExtractAirPanel
        '
        Me.VariableSupplyExtractAirPanel.Appearance.BackColor = System.Drawing.Color.White
        Me.VariableSupplyExtractAirPanel.Appearance.Options.UseBackColor = True
        Me.VariableSupplyExtractAirPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VariableSupplyExtractAirPanel.Location = New System.Drawing.Point(0, 0)
        Me.VariableSupplyExtractAirPanel.Name = "VariableSupplyExtractAirPanel"
        Me.VariableSupplyExtractAirPanel.Size = New System.Drawing.Size(883, 644)
        Me.VariableSupplyExtractAirPanel.TabIndex = 0
        '
        'tpFumeCupboard
        '
        Me.tpFumeCupboard.Controls.Add(Me.FumeCupboardInnerPanel1)
        Me.tpFumeCupboard.Name = "tpFumeCupboard"
        Me.tpFumeCupboard.PageEnabled = False
        Me.tpFumeCupboard.Size = New System.Drawing.Size(883, 644)
        Me.tpFumeCupboard.Text = "Abzüge"
        '
        'FumeCupboardInnerPanel1
        '
        Me.FumeCupboardInnerPanel1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.FumeCupboardInnerPanel1.Appearance.Options.UseBackColor = True
        Me.FumeCupboardInnerPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FumeCupboardInnerPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FumeCupboardInnerPanel1.Name = "FumeCupboardInnerPanel1"
        Me.FumeCupboardInnerPanel1.Size = New System.Drawing.Size(883, 644)
        Me.FumeCupboardInnerPanel1.TabIndex = 0
        '
        'tpRoom
        '
        Me.tpRoom.Controls.Add(Me.RoomsPanel1)
        Me.tpRoom.Name = "tpRoom"
        Me.tpRoom.Size = New System.Drawing.Size(883, 644)
        Me.tpRoom.Text = "Raum"
        '
        'RoomsPanel1
        '
        Me.RoomsPanel1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RoomsPanel1.Appearance.Options.UseBackColor = True
        Me.RoomsPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RoomsPanel1.Location = New System.Drawing.Point(0, 0)
        Me.RoomsPanel1.Name = "RoomsPanel1"
        Me.RoomsPanel1.Size = New System.Drawing.Size(883, 644)
        Me.RoomsPanel1.TabIndex = 0
        '
        'XtraTabControl1
        '
        Me.XtraTabControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.XtraTabControl1.Appearance.Options.UseBackColor = True
        Me.XtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControl1.Location = New System.Drawing.Point(3, 1)
        Me.XtraTabControl1.Name = "XtraTabControl1"
        Me.XtraTabControl1.SelectedTabPage = Me.tpRoom
        Me.XtraTabControl1.Size = New System.Drawing.Size(889, 672)
        Me.XtraTabControl1.TabIndex = 0
        Me.XtraTabControl1.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageDefaultSettings, Me.tpRoom, Me.tpFumeCupboard, Me.tpVariableSupplyExtractAir, Me.tpConstantSupplyExtractAir, Me.tpAdditionalSupplyExtract, Me.tpRoomControlOutput, Me.tpRoomControlInput, Me.tpResults})
        Me.XtraTabControl1.ToolTipController = Me.ttcMainController
        '
        'tpRoomControlInput
        '
        Me.tpRoomControlInput.Controls.Add(Me.RoomControlInputPanel)
        Me.tpRoomControlInput.Name = "tpRoomControlInput"
        Me.tpRoomControlInput.Size = New System.Drawing.Size(883, 644)
        Me.tpRoomControlInput.Text = "Raumregelung Zuluft"
        '
        'RoomControlInputPanel
        '
        Me.RoomControlInputPanel.Appearance.BackColor = System.Drawing.Color.White
        Me.RoomControlInputPanel.Appearance.Options.UseBackColor = True
        Me.RoomControlInputPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RoomControlInputPanel.Location = New System.Drawing.Point(0, 0)
        Me.RoomControlInputPanel.Name = "RoomControlInputPanel"
        Me.RoomControlInputPanel.Size = New System.Drawing.Size(883, 644)
        Me.RoomControlInputPanel.TabIndex = 0
        '
        'ttcMainController
        '
        Me.ttcMainController.AutoPopDelay = 3600000
        '
        'XtraTabPageDefaultSettings
        '
        Me.XtraTabPageDefaultSettings.AutoScroll = True
        Me.XtraTabPageDefaultSettings.Controls.Add(Me.ProjectSettingsDefaultSettingsControl1)
        Me.XtraTabPageDefaultSettings.Name = "XtraTabPageDefaultSettings"
        Me.XtraTabPageDefaultSettings.PageVisible = False
        Me.XtraTabPageDefaultSettings.Size = New System.Drawing.Size(883, 644)
        Me.XtraTabPageDefaultSettings.Text = "Default Settings"
        '
        'ProjectSettingsDefaultSettingsControl1
        '
        Me.ProjectSettingsDefaultSettingsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectSettingsDefaultSettingsControl1.Location = New System.Drawing.Point(0, 0)
        Me.ProjectSettingsDefaultSettingsControl1.MinimumSize = New System.Drawing.Size(680, 260)
        Me.ProjectSettingsDefaultSettingsControl1.ModifiedAdditionalSupply = False
        Me.ProjectSettingsDefaultSettingsControl1.ModifiedConstantSupply = False
        Me.ProjectSettingsDefaultSettingsControl1.ModifiedDefaultSettings = False
        Me.ProjectSettingsDefaultSettingsControl1.ModifiedFumeCupboard = False
        Me.ProjectSettingsDefaultSettingsControl1.ModifiedRoomControlInput = False
        Me.ProjectSettingsDefaultSettingsControl1.ModifiedRoomControlOutput = False
        Me.ProjectSettingsDefaultSettingsControl1.ModifiedVariableSupply = False
        Me.ProjectSettingsDefaultSettingsControl1.Name = "ProjectSettingsDefaultSettingsControl1"
        Me.ProjectSettingsDefaultSettingsControl1.Size = New System.Drawing.Size(883, 644)
        Me.ProjectSettingsDefaultSettingsControl1.TabIndex = 0
        '
        'LabControlWizardPanel
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.XtraTabControl1)
        Me.Name = "LabControlWizardPanel"
        Me.Padding = New System.Windows.Forms.Padding(3, 1, 0, 0)
        Me.Size = New System.Drawing.Size(892, 673)
        Me.tpResults.ResumeLayout(False)
        Me.tpRoomControlOutput.ResumeLayout(False)
        Me.tpAdditionalSupplyExtract.ResumeLayout(False)
        Me.tpConstantSupplyExtractAir.ResumeLayout(False)
        Me.tpVariableSupplyExtractAir.ResumeLayout(False)
        Me.tpFumeCupboard.ResumeLayout(False)
        Me.tpRoom.ResumeLayout(False)
        CType(Me.XtraTabControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl1.ResumeLayout(False)
        Me.tpRoomControlInput.ResumeLayout(False)
        Me.XtraTabPageDefaultSettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tpResults As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ResultsPanel1 As CYSADEX.Productgroup.LabControl.Wizards.ResultsPanel
    Friend WithEvents tpRoomControlOutput As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpAdditionalSupplyExtract As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpConstantSupplyExtractAir As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpVariableSupplyExtractAir As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpFumeCupboard As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpRoom As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents FumeCupboardInnerPanel1 As SupplyExtractAirPanel
    Friend WithEvents RoomsPanel1 As RoomPanel
    Friend WithEvents XtraTabControl1 As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents AdditionalSupplyExtractAirPanel As SupplyExtractAirPanel
    Friend WithEvents ConstantSupplyExtractAirPanel As SupplyExtractAirPanel
    Friend WithEvents VariableSupplyExtractAirPanel As SupplyExtractAirPanel
    Friend WithEvents tpRoomControlInput As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents RoomControlOutputPanel As SupplyExtractAirPanel
    Friend WithEvents RoomControlInputPanel As SupplyExtractAirPanel
    Friend WithEvents ttcMainController As DevExpress.Utils.ToolTipController
    Friend WithEvents XtraTabPageDefaultSettings As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ProjectSettingsDefaultSettingsControl1 As Core.Forms.ProjectSettingsDefaultSettingsControl
End Class
