<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectSettingsDefaultSettingsControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.WizardHeadlineDefaultSettings = New CYSADEX.Core.Forms.WizardHeadline()
        Me.XtraTabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPageExtractor = New DevExpress.XtraTab.XtraTabPage()
        Me.ProjectSettingsEditControlFumeCupboard = New CYSADEX.Core.Forms.ProjectSettingsDefaultSettingsEditControl()
        Me.XtraTabPageVariable = New DevExpress.XtraTab.XtraTabPage()
        Me.ProjectSettingsEditControlVariableSupply = New CYSADEX.Core.Forms.ProjectSettingsDefaultSettingsEditControl()
        Me.XtraTabPageConstant = New DevExpress.XtraTab.XtraTabPage()
        Me.ProjectSettingsEditControlConstantSupply = New CYSADEX.Core.Forms.ProjectSettingsDefaultSettingsEditControl()
        Me.XtraTabPageRoomControlOutput = New DevExpress.XtraTab.XtraTabPage()
        Me.ProjectSettingsEditControlRoomControlOutput = New CYSADEX.Core.Forms.ProjectSettingsDefaultSettingsEditControl()
        Me.XtraTabPageRoomSupply = New DevExpress.XtraTab.XtraTabPage()
        Me.ProjectSettingsEditControlRoomControlInput = New CYSADEX.Core.Forms.ProjectSettingsDefaultSettingsEditControl()
        Me.BindingSourceDefaultSettings = New System.Windows.Forms.BindingSource()
        Me.PnlProjectSettingsLC = New DevExpress.XtraEditors.PanelControl()
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.XtraTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabControl.SuspendLayout()
        Me.XtraTabPageExtractor.SuspendLayout()
        Me.XtraTabPageVariable.SuspendLayout()
        Me.XtraTabPageConstant.SuspendLayout()
        Me.XtraTabPageRoomControlOutput.SuspendLayout()
        Me.XtraTabPageRoomSupply.SuspendLayout()
        CType(Me.BindingSourceDefaultSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PnlProjectSettingsLC, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlProjectSettingsLC.SuspendLayout()
        Me.XtraScrollableControl1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'WizardHeadlineDefaultSettings
        '
        Me.WizardHeadlineDefaultSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WizardHeadlineDefaultSettings.HeaderLabel = "Defaul Settings"
        Me.WizardHeadlineDefaultSettings.Location = New System.Drawing.Point(3, 3)
        Me.WizardHeadlineDefaultSettings.MaximumSize = New System.Drawing.Size(0, 70)
        Me.WizardHeadlineDefaultSettings.MinimumSize = New System.Drawing.Size(0, 70)
        Me.WizardHeadlineDefaultSettings.Name = "WizardHeadlineDefaultSettings"
        Me.WizardHeadlineDefaultSettings.Padding = New System.Windows.Forms.Padding(3, 3, 5, 0)
        Me.WizardHeadlineDefaultSettings.Size = New System.Drawing.Size(961, 70)
        Me.WizardHeadlineDefaultSettings.TabIndex = 35
        Me.WizardHeadlineDefaultSettings.WizardName = "These settings will be applied to new products configured in the Lab Control Assis" & _
    "tent"
        '
        'XtraTabControl
        '
        Me.XtraTabControl.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.XtraTabControl.Appearance.Options.UseBackColor = True
        Me.XtraTabControl.AppearancePage.PageClient.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.XtraTabControl.AppearancePage.PageClient.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.XtraTabControl.AppearancePage.PageClient.BorderColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.XtraTabControl.AppearancePage.PageClient.ForeColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.XtraTabControl.AppearancePage.PageClient.Options.UseBackColor = True
        Me.XtraTabControl.AppearancePage.PageClient.Options.UseBorderColor = True
        Me.XtraTabControl.AppearancePage.PageClient.Options.UseForeColor = True
        Me.XtraTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabControl.Location = New System.Drawing.Point(3, 78)
        Me.XtraTabControl.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.XtraTabControl.MinimumSize = New System.Drawing.Size(900, 570)
        Me.XtraTabControl.Name = "XtraTabControl"
        Me.XtraTabControl.SelectedTabPage = Me.XtraTabPageExtractor
        Me.XtraTabControl.Size = New System.Drawing.Size(961, 641)
        Me.XtraTabControl.TabIndex = 36
        Me.XtraTabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPageExtractor, Me.XtraTabPageVariable, Me.XtraTabPageConstant, Me.XtraTabPageRoomControlOutput, Me.XtraTabPageRoomSupply})
        '
        'XtraTabPageExtractor
        '
        Me.XtraTabPageExtractor.Appearance.PageClient.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.XtraTabPageExtractor.Appearance.PageClient.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.XtraTabPageExtractor.Appearance.PageClient.Options.UseBackColor = True
        Me.XtraTabPageExtractor.Controls.Add(Me.ProjectSettingsEditControlFumeCupboard)
        Me.XtraTabPageExtractor.Name = "XtraTabPageExtractor"
        Me.XtraTabPageExtractor.Size = New System.Drawing.Size(955, 615)
        Me.XtraTabPageExtractor.Text = "Abzüge"
        '
        'ProjectSettingsEditControlFumeCupboard
        '
        Me.ProjectSettingsEditControlFumeCupboard.AutoScroll = True
        Me.ProjectSettingsEditControlFumeCupboard.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ProjectSettingsEditControlFumeCupboard.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectSettingsEditControlFumeCupboard.Location = New System.Drawing.Point(0, 0)
        Me.ProjectSettingsEditControlFumeCupboard.Margin = New System.Windows.Forms.Padding(0)
        Me.ProjectSettingsEditControlFumeCupboard.MinimumSize = New System.Drawing.Size(700, 550)
        Me.ProjectSettingsEditControlFumeCupboard.Modified = False
        Me.ProjectSettingsEditControlFumeCupboard.Name = "ProjectSettingsEditControlFumeCupboard"
        Me.ProjectSettingsEditControlFumeCupboard.ShowElabFunctions = True
        Me.ProjectSettingsEditControlFumeCupboard.ShowEMLight = True
        Me.ProjectSettingsEditControlFumeCupboard.Size = New System.Drawing.Size(955, 615)
        Me.ProjectSettingsEditControlFumeCupboard.TabIndex = 0
        '
        'XtraTabPageVariable
        '
        Me.XtraTabPageVariable.AutoScroll = True
        Me.XtraTabPageVariable.Controls.Add(Me.ProjectSettingsEditControlVariableSupply)
        Me.XtraTabPageVariable.Name = "XtraTabPageVariable"
        Me.XtraTabPageVariable.Size = New System.Drawing.Size(955, 615)
        Me.XtraTabPageVariable.Text = "Variable Exhaust/Supply"
        '
        'ProjectSettingsEditControlVariableSupply
        '
        Me.ProjectSettingsEditControlVariableSupply.AutoScroll = True
        Me.ProjectSettingsEditControlVariableSupply.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ProjectSettingsEditControlVariableSupply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectSettingsEditControlVariableSupply.Location = New System.Drawing.Point(0, 0)
        Me.ProjectSettingsEditControlVariableSupply.Margin = New System.Windows.Forms.Padding(0)
        Me.ProjectSettingsEditControlVariableSupply.MinimumSize = New System.Drawing.Size(700, 400)
        Me.ProjectSettingsEditControlVariableSupply.Modified = False
        Me.ProjectSettingsEditControlVariableSupply.Name = "ProjectSettingsEditControlVariableSupply"
        Me.ProjectSettingsEditControlVariableSupply.ShowElabFunctions = True
        Me.ProjectSettingsEditControlVariableSupply.ShowEMLight = False
        Me.ProjectSettingsEditControlVariableSupply.Size = New System.Drawing.Size(955, 615)
        Me.ProjectSettingsEditControlVariableSupply.TabIndex = 0
        '
        'XtraTabPageConstant
        '
        Me.XtraTabPageConstant.AutoScroll = True
        Me.XtraTabPageConstant.Controls.Add(Me.ProjectSettingsEditControlConstantSupply)
        Me.XtraTabPageConstant.Name = "XtraTabPageConstant"
        Me.XtraTabPageConstant.Size = New System.Drawing.Size(955, 615)
        Me.XtraTabPageConstant.Text = "Constant Exhaust/Supply"
        '
        'ProjectSettingsEditControlConstantSupply
        '
        Me.ProjectSettingsEditControlConstantSupply.AutoScroll = True
        Me.ProjectSettingsEditControlConstantSupply.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ProjectSettingsEditControlConstantSupply.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectSettingsEditControlConstantSupply.Location = New System.Drawing.Point(0, 0)
        Me.ProjectSettingsEditControlConstantSupply.Margin = New System.Windows.Forms.Padding(0)
        Me.ProjectSettingsEditControlConstantSupply.MinimumSize = New System.Drawing.Size(700, 400)
        Me.ProjectSettingsEditControlConstantSupply.Modified = False
        Me.ProjectSettingsEditControlConstantSupply.Name = "ProjectSettingsEditControlConstantSupply"
        Me.ProjectSettingsEditControlConstantSupply.ShowElabFunctions = False
        Me.ProjectSettingsEditControlConstantSupply.ShowEMLight = False
        Me.ProjectSettingsEditControlConstantSupply.Size = New System.Drawing.Size(955, 615)
        Me.ProjectSettingsEditControlConstantSupply.TabIndex = 0
        '
        'XtraTabPageRoomControlOutput
        '
        Me.XtraTabPageRoomControlOutput.AutoScroll = True
        Me.XtraTabPageRoomControlOutput.Controls.Add(Me.ProjectSettingsEditControlRoomControlOutput)
        Me.XtraTabPageRoomControlOutput.Name = "XtraTabPageRoomControlOutput"
        Me.XtraTabPageRoomControlOutput.Size = New System.Drawing.Size(955, 615)
        Me.XtraTabPageRoomControlOutput.Text = "Room Exhaust"
        '
        'ProjectSettingsEditControlRoomControlOutput
        '
        Me.ProjectSettingsEditControlRoomControlOutput.AutoScroll = True
        Me.ProjectSettingsEditControlRoomControlOutput.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ProjectSettingsEditControlRoomControlOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectSettingsEditControlRoomControlOutput.Location = New System.Drawing.Point(0, 0)
        Me.ProjectSettingsEditControlRoomControlOutput.Margin = New System.Windows.Forms.Padding(0)
        Me.ProjectSettingsEditControlRoomControlOutput.MinimumSize = New System.Drawing.Size(700, 400)
        Me.ProjectSettingsEditControlRoomControlOutput.Modified = False
        Me.ProjectSettingsEditControlRoomControlOutput.Name = "ProjectSettingsEditControlRoomControlOutput"
        Me.ProjectSettingsEditControlRoomControlOutput.ShowElabFunctions = True
        Me.ProjectSettingsEditControlRoomControlOutput.ShowEMLight = False
        Me.ProjectSettingsEditControlRoomControlOutput.Size = New System.Drawing.Size(955, 615)
        Me.ProjectSettingsEditControlRoomControlOutput.TabIndex = 0
        '
        'XtraTabPageRoomSupply
        '
        Me.XtraTabPageRoomSupply.AutoScroll = True
        Me.XtraTabPageRoomSupply.Controls.Add(Me.ProjectSettingsEditControlRoomControlInput)
        Me.XtraTabPageRoomSupply.Name = "XtraTabPageRoomSupply"
        Me.XtraTabPageRoomSupply.Size = New System.Drawing.Size(955, 615)
        Me.XtraTabPageRoomSupply.Text = "Room Supply"
        '
        'ProjectSettingsEditControlRoomControlInput
        '
        Me.ProjectSettingsEditControlRoomControlInput.AutoScroll = True
        Me.ProjectSettingsEditControlRoomControlInput.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ProjectSettingsEditControlRoomControlInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectSettingsEditControlRoomControlInput.Location = New System.Drawing.Point(0, 0)
        Me.ProjectSettingsEditControlRoomControlInput.Margin = New System.Windows.Forms.Padding(0)
        Me.ProjectSettingsEditControlRoomControlInput.MinimumSize = New System.Drawing.Size(700, 400)
        Me.ProjectSettingsEditControlRoomControlInput.Modified = False
        Me.ProjectSettingsEditControlRoomControlInput.Name = "ProjectSettingsEditControlRoomControlInput"
        Me.ProjectSettingsEditControlRoomControlInput.ShowElabFunctions = True
        Me.ProjectSettingsEditControlRoomControlInput.ShowEMLight = False
        Me.ProjectSettingsEditControlRoomControlInput.Size = New System.Drawing.Size(955, 615)
        Me.ProjectSettingsEditControlRoomControlInput.TabIndex = 0
        '
        'PnlProjectSettingsLC
        '
        Me.PnlProjectSettingsLC.Controls.Add(Me.XtraScrollableControl1)
        Me.PnlProjectSettingsLC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlProjectSettingsLC.Location = New System.Drawing.Point(0, 0)
        Me.PnlProjectSettingsLC.Name = "PnlProjectSettingsLC"
        Me.PnlProjectSettingsLC.Size = New System.Drawing.Size(971, 726)
        Me.PnlProjectSettingsLC.TabIndex = 40
        '
        'XtraScrollableControl1
        '
        Me.XtraScrollableControl1.AutoScrollMinSize = New System.Drawing.Size(870, 670)
        Me.XtraScrollableControl1.Controls.Add(Me.TableLayoutPanel1)
        Me.XtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraScrollableControl1.Location = New System.Drawing.Point(2, 2)
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        Me.XtraScrollableControl1.Size = New System.Drawing.Size(967, 722)
        Me.XtraScrollableControl1.TabIndex = 41
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.WizardHeadlineDefaultSettings, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.XtraTabControl, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 75.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(967, 722)
        Me.TableLayoutPanel1.TabIndex = 41
        '
        'ProjectSettingsDefaultSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Controls.Add(Me.PnlProjectSettingsLC)
        Me.Name = "ProjectSettingsDefaultSettingsControl"
        Me.Size = New System.Drawing.Size(971, 726)
        CType(Me.XtraTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabControl.ResumeLayout(False)
        Me.XtraTabPageExtractor.ResumeLayout(False)
        Me.XtraTabPageVariable.ResumeLayout(False)
        Me.XtraTabPageConstant.ResumeLayout(False)
        Me.XtraTabPageRoomControlOutput.ResumeLayout(False)
        Me.XtraTabPageRoomSupply.ResumeLayout(False)
        CType(Me.BindingSourceDefaultSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PnlProjectSettingsLC, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlProjectSettingsLC.ResumeLayout(False)
        Me.XtraScrollableControl1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WizardHeadlineDefaultSettings As WizardHeadline
    Friend WithEvents XtraTabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPageExtractor As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ProjectSettingsEditControlFumeCupboard As ProjectSettingsDefaultSettingsEditControl
    Friend WithEvents XtraTabPageVariable As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ProjectSettingsEditControlVariableSupply As ProjectSettingsDefaultSettingsEditControl
    Friend WithEvents XtraTabPageConstant As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ProjectSettingsEditControlConstantSupply As ProjectSettingsDefaultSettingsEditControl
    Friend WithEvents XtraTabPageRoomControlOutput As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ProjectSettingsEditControlRoomControlOutput As ProjectSettingsDefaultSettingsEditControl
    Friend WithEvents XtraTabPageRoomSupply As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ProjectSettingsEditControlRoomControlInput As ProjectSettingsDefaultSettingsEditControl
    Friend WithEvents BindingSourceDefaultSettings As System.Windows.Forms.BindingSource
    Friend WithEvents PnlProjectSettingsLC As DevExpress.XtraEditors.PanelControl
    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

End Class
