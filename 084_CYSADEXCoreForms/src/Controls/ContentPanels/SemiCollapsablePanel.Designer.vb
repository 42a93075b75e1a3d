Namespace Controls.ContentPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SemiCollapsablePanel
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
        Me.gcSemiCollapsablePanel = New DevExpress.XtraEditors.GroupControl()
        Me.pcContentArea = New DevExpress.XtraEditors.PanelControl()
        Me.peExpander = New DevExpress.XtraEditors.PictureEdit()
        CType(Me.gcSemiCollapsablePanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcSemiCollapsablePanel.SuspendLayout()
        CType(Me.pcContentArea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.peExpander.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcSemiCollapsablePanel
        '
        Me.gcSemiCollapsablePanel.Controls.Add(Me.pcContentArea)
        Me.gcSemiCollapsablePanel.Controls.Add(Me.peExpander)
        Me.gcSemiCollapsablePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcSemiCollapsablePanel.Location = New System.Drawing.Point(0, 0)
        Me.gcSemiCollapsablePanel.Name = "gcSemiCollapsablePanel"
        Me.gcSemiCollapsablePanel.Size = New System.Drawing.Size(627, 322)
        Me.gcSemiCollapsablePanel.TabIndex = 19
        Me.gcSemiCollapsablePanel.Text = "SemiCollapsablePanel"
        '
        'pcContentArea
        '
        Me.pcContentArea.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pcContentArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pcContentArea.Location = New System.Drawing.Point(2, 21)
        Me.pcContentArea.Name = "pcContentArea"
        Me.pcContentArea.Size = New System.Drawing.Size(623, 299)
        Me.pcContentArea.TabIndex = 1
        '
        'peExpander
        '
        Me.peExpander.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.peExpander.EditValue = My.Resources.Resources.GroupButtonOpen
        Me.peExpander.Location = New System.Drawing.Point(606, 3)
        Me.peExpander.Name = "peExpander"
        Me.peExpander.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.peExpander.Properties.Appearance.Options.UseBackColor = True
        Me.peExpander.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.peExpander.Size = New System.Drawing.Size(16, 16)
        Me.peExpander.TabIndex = 0
        '
        'SemiCollapsablePanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcSemiCollapsablePanel)
        Me.Name = "SemiCollapsablePanel"
        Me.Size = New System.Drawing.Size(627, 322)
        CType(Me.gcSemiCollapsablePanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcSemiCollapsablePanel.ResumeLayout(False)
        CType(Me.pcContentArea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.peExpander.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcSemiCollapsablePanel As DevExpress.XtraEditors.GroupControl
    Friend WithEvents peExpander As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pcContentArea As DevExpress.XtraEditors.PanelControl

End Class
End Namespace
