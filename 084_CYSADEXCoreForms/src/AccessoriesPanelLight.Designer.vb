<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccessoriesPanelLight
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
        Me.grpAccessories = New DevExpress.XtraEditors.GroupControl()
        Me.nbcAccessories = New DevExpress.XtraNavBar.NavBarControl()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciAccessories = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.grpAccessories, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAccessories.SuspendLayout()
        CType(Me.nbcAccessories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAccessories, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpAccessories
        '
        Me.grpAccessories.Controls.Add(Me.nbcAccessories)
        Me.grpAccessories.Location = New System.Drawing.Point(12, 12)
        Me.grpAccessories.Name = "grpAccessories"
        Me.grpAccessories.Padding = New System.Windows.Forms.Padding(4)
        Me.grpAccessories.Size = New System.Drawing.Size(776, 576)
        Me.grpAccessories.TabIndex = 0
        Me.grpAccessories.Text = "Zubehör"
        '
        'nbcAccessories
        '
        Me.nbcAccessories.ActiveGroup = Nothing
        Me.nbcAccessories.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nbcAccessories.Location = New System.Drawing.Point(6, 24)
        Me.nbcAccessories.Name = "nbcAccessories"
        Me.nbcAccessories.OptionsNavPane.ExpandedWidth = 764
        Me.nbcAccessories.Size = New System.Drawing.Size(764, 546)
        Me.nbcAccessories.SkinExplorerBarViewScrollStyle = DevExpress.XtraNavBar.SkinExplorerBarViewScrollStyle.ScrollBar
        Me.nbcAccessories.TabIndex = 0
        Me.nbcAccessories.Text = "NavBarControl1"
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.grpAccessories)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(800, 600)
        Me.lcMain.TabIndex = 3
        Me.lcMain.Text = "LayoutControl1"
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciAccessories})
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Size = New System.Drawing.Size(800, 600)
        Me.lcgMain.TextVisible = False
        '
        'lciAccessories
        '
        Me.lciAccessories.Control = Me.grpAccessories
        Me.lciAccessories.CustomizationFormText = "lciAccessories"
        Me.lciAccessories.Location = New System.Drawing.Point(0, 0)
        Me.lciAccessories.Name = "lciAccessories"
        Me.lciAccessories.Size = New System.Drawing.Size(780, 580)
        Me.lciAccessories.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAccessories.TextVisible = False
        '
        'AccessoriesPanelLight
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Name = "AccessoriesPanelLight"
        Me.Size = New System.Drawing.Size(800, 600)
        CType(Me.grpAccessories, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAccessories.ResumeLayout(False)
        CType(Me.nbcAccessories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAccessories, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpAccessories As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciAccessories As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents nbcAccessories As DevExpress.XtraNavBar.NavBarControl
End Class
