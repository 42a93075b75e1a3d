<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsShortcutsUI
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.lcSettings = New DevExpress.XtraLayout.LayoutControl()
        Me.grpSettingsShortCuts = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.chkUndoRedoShortCut = New DevExpress.XtraEditors.CheckEdit()
        Me.chkPositionShortCut = New DevExpress.XtraEditors.CheckEdit()
        Me.chkPlanCalShortCut = New DevExpress.XtraEditors.CheckEdit()
        Me.chkOCShortCut = New DevExpress.XtraEditors.CheckEdit()
        Me.chkAccessoryButtonShortCut = New DevExpress.XtraEditors.CheckEdit()
        Me.lcgSettings = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.lcSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcSettings.SuspendLayout()
        CType(Me.grpSettingsShortCuts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSettingsShortCuts.SuspendLayout()
        CType(Me.chkUndoRedoShortCut.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPositionShortCut.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPlanCalShortCut.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkOCShortCut.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAccessoryButtonShortCut.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcSettings
        '
        Me.lcSettings.Controls.Add(Me.grpSettingsShortCuts)
        Me.lcSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcSettings.Location = New System.Drawing.Point(0, 0)
        Me.lcSettings.Name = "lcSettings"
        Me.lcSettings.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1971, 451, 250, 350)
        Me.lcSettings.Root = Me.lcgSettings
        Me.lcSettings.Size = New System.Drawing.Size(150, 150)
        Me.lcSettings.TabIndex = 0
        Me.lcSettings.Text = "LayoutControl1"
        '
        'grpSettingsShortCuts
        '
        Me.grpSettingsShortCuts.Controls.Add(Me.LabelControl1)
        Me.grpSettingsShortCuts.Controls.Add(Me.chkUndoRedoShortCut)
        Me.grpSettingsShortCuts.Controls.Add(Me.chkPositionShortCut)
        Me.grpSettingsShortCuts.Controls.Add(Me.chkPlanCalShortCut)
        Me.grpSettingsShortCuts.Controls.Add(Me.chkOCShortCut)
        Me.grpSettingsShortCuts.Controls.Add(Me.chkAccessoryButtonShortCut)
        Me.grpSettingsShortCuts.Location = New System.Drawing.Point(0, 0)
        Me.grpSettingsShortCuts.Name = "grpSettingsShortCuts"
        Me.grpSettingsShortCuts.Padding = New System.Windows.Forms.Padding(10)
        Me.grpSettingsShortCuts.Size = New System.Drawing.Size(150, 150)
        Me.grpSettingsShortCuts.TabIndex = 5
        Me.grpSettingsShortCuts.Text = "Manage shortcuts"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(16, 135)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(186, 13)
        Me.LabelControl1.TabIndex = 15
        Me.LabelControl1.Text = "Apply changes require a restart of CYSADEX"
        '
        'chkUndoRedoShortCut
        '
        Me.chkUndoRedoShortCut.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkUndoRedoShortCut.Location = New System.Drawing.Point(12, 107)
        Me.chkUndoRedoShortCut.Name = "chkUndoRedoShortCut"
        Me.chkUndoRedoShortCut.Properties.Caption = "Display Undo/Redo shortcuts"
        Me.chkUndoRedoShortCut.Size = New System.Drawing.Size(126, 19)
        Me.chkUndoRedoShortCut.TabIndex = 14
        '
        'chkPositionShortCut
        '
        Me.chkPositionShortCut.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkPositionShortCut.Location = New System.Drawing.Point(12, 88)
        Me.chkPositionShortCut.Name = "chkPositionShortCut"
        Me.chkPositionShortCut.Properties.Caption = "Display position shortcuts"
        Me.chkPositionShortCut.Size = New System.Drawing.Size(126, 19)
        Me.chkPositionShortCut.TabIndex = 13
        '
        'chkPlanCalShortCut
        '
        Me.chkPlanCalShortCut.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkPlanCalShortCut.Location = New System.Drawing.Point(12, 69)
        Me.chkPlanCalShortCut.Name = "chkPlanCalShortCut"
        Me.chkPlanCalShortCut.Properties.Caption = "Display PlanCal shortcuts"
        Me.chkPlanCalShortCut.Size = New System.Drawing.Size(126, 19)
        Me.chkPlanCalShortCut.TabIndex = 12
        '
        'chkOCShortCut
        '
        Me.chkOCShortCut.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkOCShortCut.Location = New System.Drawing.Point(12, 50)
        Me.chkOCShortCut.Name = "chkOCShortCut"
        Me.chkOCShortCut.Properties.Caption = "Display order code shortcuts"
        Me.chkOCShortCut.Size = New System.Drawing.Size(126, 19)
        Me.chkOCShortCut.TabIndex = 11
        '
        'chkAccessoryButtonShortCut
        '
        Me.chkAccessoryButtonShortCut.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkAccessoryButtonShortCut.Location = New System.Drawing.Point(12, 31)
        Me.chkAccessoryButtonShortCut.Name = "chkAccessoryButtonShortCut"
        Me.chkAccessoryButtonShortCut.Properties.Caption = "Display accessory button shortcuts"
        Me.chkAccessoryButtonShortCut.Size = New System.Drawing.Size(126, 19)
        Me.chkAccessoryButtonShortCut.TabIndex = 10
        '
        'lcgSettings
        '
        Me.lcgSettings.CustomizationFormText = "lcgSettings"
        Me.lcgSettings.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgSettings.GroupBordersVisible = False
        Me.lcgSettings.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem2})
        Me.lcgSettings.Location = New System.Drawing.Point(0, 0)
        Me.lcgSettings.Name = "lcgSettings"
        Me.lcgSettings.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgSettings.Size = New System.Drawing.Size(150, 150)
        Me.lcgSettings.Text = "lcgSettings"
        Me.lcgSettings.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.grpSettingsShortCuts
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlItem2.Size = New System.Drawing.Size(150, 150)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'SettingsShortcutsUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcSettings)
        Me.Name = "SettingsShortcutsUI"
        CType(Me.lcSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcSettings.ResumeLayout(False)
        CType(Me.grpSettingsShortCuts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSettingsShortCuts.ResumeLayout(False)
        Me.grpSettingsShortCuts.PerformLayout()
        CType(Me.chkUndoRedoShortCut.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPositionShortCut.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPlanCalShortCut.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkOCShortCut.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAccessoryButtonShortCut.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSettings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lcSettings As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgSettings As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents grpSettingsShortCuts As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents chkAccessoryButtonShortCut As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkOCShortCut As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkPlanCalShortCut As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkPositionShortCut As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkUndoRedoShortCut As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
End Class
