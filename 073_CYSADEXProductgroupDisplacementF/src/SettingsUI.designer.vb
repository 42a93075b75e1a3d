<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsUI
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

        Me.grpMain = New DevExpress.XtraEditors.GroupControl()
        Me.grpResidentialHeight = New DevExpress.XtraEditors.GroupControl()
        Me.inpResidentialHeight = New CYSADEX.Core.Forms.InputControl()
        Me.grpAirDensity = New DevExpress.XtraEditors.GroupControl()
        Me.inpAirDensity = New CYSADEX.Core.Forms.InputControl()
        CType(Me.grpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMain.SuspendLayout()
        CType(Me.grpResidentialHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResidentialHeight.SuspendLayout()
        CType(Me.grpAirDensity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAirDensity.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpMain
        '
        Me.grpMain.Controls.Add(Me.grpResidentialHeight)
        Me.grpMain.Controls.Add(Me.grpAirDensity)
        Me.grpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMain.Location = New System.Drawing.Point(2, 2)
        Me.grpMain.Name = "grpMain"
        Me.grpMain.ShowCaption = False
        Me.grpMain.Size = New System.Drawing.Size(706, 422)
        Me.grpMain.TabIndex = 0
        Me.grpMain.Text = "GroupControl1"
        '
        'grpResidentialHeight
        '
        Me.grpResidentialHeight.Controls.Add(Me.inpResidentialHeight)
        Me.grpResidentialHeight.Location = New System.Drawing.Point(50, 110)
        Me.grpResidentialHeight.MaximumSize = New System.Drawing.Size(352, 54)
        Me.grpResidentialHeight.MinimumSize = New System.Drawing.Size(352, 54)
        Me.grpResidentialHeight.Name = "grpResidentialHeight"
        Me.grpResidentialHeight.Padding = New System.Windows.Forms.Padding(5)
        Me.grpResidentialHeight.Size = New System.Drawing.Size(352, 54)
        Me.grpResidentialHeight.TabIndex = 1
        Me.grpResidentialHeight.Text = "Height above floor"
        '
        'inpResidentialHeight
        '
        Me.inpResidentialHeight.CommentID = ""
        Me.inpResidentialHeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.inpResidentialHeight.InputWidth = 80.0!
        Me.inpResidentialHeight.LabelID = "h\2\"
        Me.inpResidentialHeight.LabelWidth = 100.0!
        Me.inpResidentialHeight.Location = New System.Drawing.Point(7, 26)
        Me.inpResidentialHeight.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpResidentialHeight.MaxValue = 1.8R
        Me.inpResidentialHeight.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpResidentialHeight.MinValue = 1.0R
        Me.inpResidentialHeight.Name = "inpResidentialHeight"
        Me.inpResidentialHeight.NoValueProvidedText = ""
        Me.inpResidentialHeight.RangeWidth = 75.0!
        Me.inpResidentialHeight.Size = New System.Drawing.Size(338, 24)
        Me.inpResidentialHeight.StandardValues = Nothing
        Me.inpResidentialHeight.StandardValuesExclusive = False
        Me.inpResidentialHeight.TabIndex = 0
        Me.inpResidentialHeight.Tooltip = ""
        Me.inpResidentialHeight.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.inpResidentialHeight.Unit = Tools.Interchange.clsUnits.eUnit.m
        Me.inpResidentialHeight.UnitWidth = 50.0!
        '
        'grpAirDensity
        '
        Me.grpAirDensity.Controls.Add(Me.inpAirDensity)
        Me.grpAirDensity.Location = New System.Drawing.Point(50, 50)
        Me.grpAirDensity.MaximumSize = New System.Drawing.Size(352, 54)
        Me.grpAirDensity.MinimumSize = New System.Drawing.Size(352, 54)
        Me.grpAirDensity.Name = "grpAirDensity"
        Me.grpAirDensity.Padding = New System.Windows.Forms.Padding(5)
        Me.grpAirDensity.Size = New System.Drawing.Size(352, 54)
        Me.grpAirDensity.TabIndex = 0
        Me.grpAirDensity.Text = "Air Density"
        '
        'inpAirDensity
        '
        Me.inpAirDensity.CommentID = ""
        Me.inpAirDensity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.inpAirDensity.InputWidth = 80.0!
        Me.inpAirDensity.LabelID = "p"
        Me.inpAirDensity.LabelWidth = 100.0!
        Me.inpAirDensity.Location = New System.Drawing.Point(7, 26)
        Me.inpAirDensity.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpAirDensity.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpAirDensity.Name = "inpAirDensity"
        Me.inpAirDensity.NoValueProvidedText = ""
        Me.inpAirDensity.RangeIsVisible = False
        Me.inpAirDensity.RangeWidth = 75.0!
        Me.inpAirDensity.Size = New System.Drawing.Size(338, 24)
        Me.inpAirDensity.StandardValues = Nothing
        Me.inpAirDensity.StandardValuesExclusive = False
        Me.inpAirDensity.TabIndex = 0
        Me.inpAirDensity.Tooltip = ""
        Me.inpAirDensity.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.inpAirDensity.Unit = Tools.Interchange.clsUnits.eUnit.rho
        Me.inpAirDensity.UnitWidth = 50.0!
        '
        'SettingsUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpMain)
        Me.Name = "SettingsUI"
        Me.Padding = New System.Windows.Forms.Padding(2)
        Me.Size = New System.Drawing.Size(710, 426)
        CType(Me.grpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMain.ResumeLayout(False)
        CType(Me.grpResidentialHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResidentialHeight.ResumeLayout(False)
        CType(Me.grpAirDensity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAirDensity.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpMain As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpResidentialHeight As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpAirDensity As DevExpress.XtraEditors.GroupControl
    Friend WithEvents inpResidentialHeight As Core.Forms.InputControl
    Friend WithEvents inpAirDensity As Core.Forms.InputControl
End Class
