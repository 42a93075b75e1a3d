<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectPanel
    Inherits CYSADEX.Core.Forms.Controls.ContentPanels.CysadexPanelBase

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
        Me.GlobalSettingsUserControl1 = New CYSADEX.Core.Forms.ProjectSettingsOverviewUserControl()
        Me.ProjectSettingsDefaultSettingsView1 = New CYSADEX.Core.Forms.ProjectSettingsDefaultSettingsControl()
        Me.SuspendLayout()
        '
        'GlobalSettingsUserControl1
        '
        Me.GlobalSettingsUserControl1.AutoScroll = True
        Me.GlobalSettingsUserControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GlobalSettingsUserControl1.Location = New System.Drawing.Point(0, 0)
        Me.GlobalSettingsUserControl1.MinimumSize = New System.Drawing.Size(1000, 0)
        Me.GlobalSettingsUserControl1.ModifiedCurrentValues = False
        Me.GlobalSettingsUserControl1.Name = "GlobalSettingsUserControl1"
        Me.GlobalSettingsUserControl1.Size = New System.Drawing.Size(1622, 705)
        Me.GlobalSettingsUserControl1.TabIndex = 0
        '
        'ProjectSettingsDefaultSettingsView1
        '
        Me.ProjectSettingsDefaultSettingsView1.AutoScroll = True
        Me.ProjectSettingsDefaultSettingsView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProjectSettingsDefaultSettingsView1.Location = New System.Drawing.Point(0, 0)
        Me.ProjectSettingsDefaultSettingsView1.MaximumSize = New System.Drawing.Size(0, 500)
        Me.ProjectSettingsDefaultSettingsView1.MinimumSize = New System.Drawing.Size(680, 260)
        Me.ProjectSettingsDefaultSettingsView1.ModifiedAdditionalSupply = False
        Me.ProjectSettingsDefaultSettingsView1.ModifiedConstantSupply = False
        Me.ProjectSettingsDefaultSettingsView1.ModifiedDefaultSettings = False
        Me.ProjectSettingsDefaultSettingsView1.ModifiedFumeCupboard = False
        Me.ProjectSettingsDefaultSettingsView1.ModifiedRoomControlInput = False
        Me.ProjectSettingsDefaultSettingsView1.ModifiedRoomControlOutput = False
        Me.ProjectSettingsDefaultSettingsView1.ModifiedVariableSupply = False
        Me.ProjectSettingsDefaultSettingsView1.Name = "ProjectSettingsDefaultSettingsView1"
        Me.ProjectSettingsDefaultSettingsView1.Size = New System.Drawing.Size(1622, 500)
        Me.ProjectSettingsDefaultSettingsView1.TabIndex = 2
        '
        'ProjectPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GlobalSettingsUserControl1)
        Me.Controls.Add(Me.ProjectSettingsDefaultSettingsView1)
        Me.Name = "ProjectPanel"
        Me.Size = New System.Drawing.Size(1622, 705)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GlobalSettingsUserControl1 As CYSADEX.Core.Forms.ProjectSettingsOverviewUserControl
    Friend WithEvents ProjectSettingsDefaultSettingsView1 As ProjectSettingsDefaultSettingsControl

End Class
