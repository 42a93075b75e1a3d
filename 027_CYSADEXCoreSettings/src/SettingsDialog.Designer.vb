<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsDialog
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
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
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.tbcSettingPanels = New DevExpress.XtraTab.XtraTabControl()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciSettingPanels = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCancel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciOk = New DevExpress.XtraLayout.LayoutControlItem()
        Me.esiButtonRow = New DevExpress.XtraLayout.EmptySpaceItem()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.tbcSettingPanels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSettingPanels, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.esiButtonRow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.btnOk)
        Me.lcMain.Controls.Add(Me.btnCancel)
        Me.lcMain.Controls.Add(Me.tbcSettingPanels)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(741, 501)
        Me.lcMain.TabIndex = 0
        Me.lcMain.Text = "LayoutControl1"
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(525, 467)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 22)
        Me.btnOk.StyleController = Me.lcMain
        Me.btnOk.TabIndex = 6
        Me.btnOk.Text = "[Ok]"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(629, 467)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(100, 22)
        Me.btnCancel.StyleController = Me.lcMain
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "[Cancel]"
        '
        'tbcSettingPanels
        '
        Me.tbcSettingPanels.Location = New System.Drawing.Point(12, 12)
        Me.tbcSettingPanels.Name = "tbcSettingPanels"
        Me.tbcSettingPanels.Size = New System.Drawing.Size(717, 451)
        Me.tbcSettingPanels.TabIndex = 4
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciSettingPanels, Me.lciCancel, Me.lciOk, Me.esiButtonRow})
        Me.lcgMain.Location = New System.Drawing.Point(0, 0)
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Size = New System.Drawing.Size(741, 501)
        Me.lcgMain.Text = "lcgMain"
        Me.lcgMain.TextVisible = False
        '
        'lciSettingPanels
        '
        Me.lciSettingPanels.Control = Me.tbcSettingPanels
        Me.lciSettingPanels.CustomizationFormText = "LayoutControlItem1"
        Me.lciSettingPanels.Location = New System.Drawing.Point(0, 0)
        Me.lciSettingPanels.Name = "lciSettingPanels"
        Me.lciSettingPanels.Size = New System.Drawing.Size(721, 455)
        Me.lciSettingPanels.Text = "lciSettingPanels"
        Me.lciSettingPanels.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSettingPanels.TextToControlDistance = 0
        Me.lciSettingPanels.TextVisible = False
        '
        'lciCancel
        '
        Me.lciCancel.Control = Me.btnCancel
        Me.lciCancel.CustomizationFormText = "LayoutControlItem2"
        Me.lciCancel.Location = New System.Drawing.Point(617, 455)
        Me.lciCancel.MaxSize = New System.Drawing.Size(104, 26)
        Me.lciCancel.MinSize = New System.Drawing.Size(104, 26)
        Me.lciCancel.Name = "lciCancel"
        Me.lciCancel.Size = New System.Drawing.Size(104, 26)
        Me.lciCancel.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciCancel.Text = "lciCancel"
        Me.lciCancel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCancel.TextToControlDistance = 0
        Me.lciCancel.TextVisible = False
        '
        'lciOk
        '
        Me.lciOk.Control = Me.btnOk
        Me.lciOk.CustomizationFormText = "LayoutControlItem3"
        Me.lciOk.Location = New System.Drawing.Point(513, 455)
        Me.lciOk.MaxSize = New System.Drawing.Size(104, 26)
        Me.lciOk.MinSize = New System.Drawing.Size(104, 26)
        Me.lciOk.Name = "lciOk"
        Me.lciOk.Size = New System.Drawing.Size(104, 26)
        Me.lciOk.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciOk.Text = "lciOk"
        Me.lciOk.TextSize = New System.Drawing.Size(0, 0)
        Me.lciOk.TextToControlDistance = 0
        Me.lciOk.TextVisible = False
        '
        'esiButtonRow
        '
        Me.esiButtonRow.AllowHotTrack = False
        Me.esiButtonRow.CustomizationFormText = "esiButtonRow"
        Me.esiButtonRow.Location = New System.Drawing.Point(0, 455)
        Me.esiButtonRow.MaxSize = New System.Drawing.Size(0, 26)
        Me.esiButtonRow.MinSize = New System.Drawing.Size(10, 26)
        Me.esiButtonRow.Name = "esiButtonRow"
        Me.esiButtonRow.Size = New System.Drawing.Size(513, 26)
        Me.esiButtonRow.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.esiButtonRow.Text = "esiButtonRow"
        Me.esiButtonRow.TextSize = New System.Drawing.Size(0, 0)
        '
        'SettingsDialog
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(741, 501)
        Me.Controls.Add(Me.lcMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SettingsDialog"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "[SettingsDialog]"
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.tbcSettingPanels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSettingPanels, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.esiButtonRow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents tbcSettingPanels As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciSettingPanels As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCancel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciOk As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents esiButtonRow As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btnResetAll As DevExpress.XtraEditors.SimpleButton
End Class
