<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActionButtons
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ActionButtons))
        Me.ButtonImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ExportToClientButton = New ActionButton()
        Me.AddNewPositionButton = New ActionButton()
        Me.ReplacePositionButton = New ActionButton()
        Me.AcceptChangesButton = New ActionButton()
        Me.RevertChangesButton = New ActionButton()
        Me.ResetDefaultsButton = New ActionButton()
        Me.RedoButton = New ActionButton()
        Me.UndoButton = New ActionButton()
        Me.SuspendLayout()
        '
        'ButtonImages
        '
        Me.ButtonImages.ImageStream = CType(resources.GetObject("ButtonImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ButtonImages.Images.SetKeyName(0, "AddPosition")
        Me.ButtonImages.Images.SetKeyName(1, "AcceptChanges")
        Me.ButtonImages.Images.SetKeyName(2, "RevertChanges")
        '
        'ExportToClientButton
        '
        Me.ExportToClientButton.Action = ActionButtons.ButtonAction.ExportToClient
        Me.ExportToClientButton.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ExportToClientButton.Appearance.Options.UseBackColor = True
        Me.ExportToClientButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.ExportToClientButton.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources._112_RightArrowShort_Green_24x24_72
        Me.ExportToClientButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.ExportToClientButton.Location = New System.Drawing.Point(268, 0)
        Me.ExportToClientButton.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.ExportToClientButton.LookAndFeel.UseDefaultLookAndFeel = False
        Me.ExportToClientButton.Name = "ExportToClientButton"
        Me.ExportToClientButton.Size = New System.Drawing.Size(ButtonSize, ButtonSize)
        Me.ExportToClientButton.TabIndex = 5
        Me.ExportToClientButton.ToolTip = "Export"
        '
        'AddNewPositionButton
        '
        Me.AddNewPositionButton.Action = ActionButtons.ButtonAction.AddNewPosition
        Me.AddNewPositionButton.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AddNewPositionButton.Appearance.Options.UseBackColor = True
        Me.AddNewPositionButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.AddNewPositionButton.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources.ActionAdd
        Me.AddNewPositionButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.AddNewPositionButton.Location = New System.Drawing.Point(291, 0)
        Me.AddNewPositionButton.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.AddNewPositionButton.LookAndFeel.UseDefaultLookAndFeel = False
        Me.AddNewPositionButton.Name = "AddNewPositionButton"
        Me.AddNewPositionButton.Size = New System.Drawing.Size(ButtonSize, ButtonSize)
        Me.AddNewPositionButton.TabIndex = 0
        Me.AddNewPositionButton.ToolTip = "Add Position"
        '
        'ReplacePositionButton
        '
        Me.ReplacePositionButton.Action = ActionButtons.ButtonAction.ReplacePosition
        Me.ReplacePositionButton.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ReplacePositionButton.Appearance.Options.UseBackColor = True
        Me.ReplacePositionButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.ReplacePositionButton.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources.ActionReplace
        Me.ReplacePositionButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.ReplacePositionButton.Location = New System.Drawing.Point(314, 0)
        Me.ReplacePositionButton.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.ReplacePositionButton.LookAndFeel.UseDefaultLookAndFeel = False
        Me.ReplacePositionButton.Name = "ReplacePositionButton"
        Me.ReplacePositionButton.Size = New System.Drawing.Size(ButtonSize, ButtonSize)
        Me.ReplacePositionButton.TabIndex = 1
        Me.ReplacePositionButton.ToolTip = "Add Position"
        '
        'AcceptChangesButton
        '
        Me.AcceptChangesButton.Action = ActionButtons.ButtonAction.AcceptChanges
        Me.AcceptChangesButton.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AcceptChangesButton.Appearance.Options.UseBackColor = True
        Me.AcceptChangesButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.AcceptChangesButton.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources.ActionAccept
        Me.AcceptChangesButton.ImageIndex = 0
        Me.AcceptChangesButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.AcceptChangesButton.Location = New System.Drawing.Point(337, 0)
        Me.AcceptChangesButton.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.AcceptChangesButton.LookAndFeel.UseDefaultLookAndFeel = False
        Me.AcceptChangesButton.Name = "AcceptChangesButton"
        Me.AcceptChangesButton.Size = New System.Drawing.Size(ButtonSize, ButtonSize)
        Me.AcceptChangesButton.TabIndex = 2
        Me.AcceptChangesButton.ToolTip = "Accept Changes"
        '
        'RevertChangesButton
        '
        Me.RevertChangesButton.Action = ActionButtons.ButtonAction.RevertChanges
        Me.RevertChangesButton.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RevertChangesButton.Appearance.Options.UseBackColor = True
        Me.RevertChangesButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.RevertChangesButton.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources.ActionReset
        Me.RevertChangesButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.RevertChangesButton.Location = New System.Drawing.Point(360, 0)
        Me.RevertChangesButton.LookAndFeel.SkinName = "Office 2010 Blue"
        Me.RevertChangesButton.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.RevertChangesButton.LookAndFeel.UseDefaultLookAndFeel = False
        Me.RevertChangesButton.Name = "RevertChangesButton"
        Me.RevertChangesButton.Size = New System.Drawing.Size(ButtonSize, ButtonSize)
        Me.RevertChangesButton.TabIndex = 3
        Me.RevertChangesButton.ToolTip = "Revert Changes"
        '
        'ResetDefaultsButton
        '
        Me.ResetDefaultsButton.Action = ActionButtons.ButtonAction.ResetDefaults
        Me.ResetDefaultsButton.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ResetDefaultsButton.Appearance.Options.UseBackColor = True
        Me.ResetDefaultsButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.ResetDefaultsButton.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources.ActionReset
        Me.ResetDefaultsButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.ResetDefaultsButton.Location = New System.Drawing.Point(383, 0)
        Me.ResetDefaultsButton.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.ResetDefaultsButton.LookAndFeel.UseDefaultLookAndFeel = False
        Me.ResetDefaultsButton.Name = "ResetDefaultsButton"
        Me.ResetDefaultsButton.Size = New System.Drawing.Size(ButtonSize, ButtonSize)
        Me.ResetDefaultsButton.TabIndex = 4
        Me.ResetDefaultsButton.ToolTip = "Set to Default"
        '
        'RedoButton
        '
        Me.RedoButton.Action = ActionButtons.ButtonAction.Redo
        Me.RedoButton.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedoButton.Appearance.Options.UseBackColor = True
        Me.RedoButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.RedoButton.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources.UndoRedo_Redo
        Me.RedoButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.RedoButton.Location = New System.Drawing.Point(245, 0)
        Me.RedoButton.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.RedoButton.LookAndFeel.UseDefaultLookAndFeel = False
        Me.RedoButton.Name = "RedoButton"
        Me.RedoButton.Size = New System.Drawing.Size(ButtonSize, ButtonSize)
        Me.RedoButton.TabIndex = 6
        Me.RedoButton.ToolTip = "Redo"
        '
        'UndoButton
        '
        Me.UndoButton.Action = ActionButtons.ButtonAction.Undo
        Me.UndoButton.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.UndoButton.Appearance.Options.UseBackColor = True
        Me.UndoButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.UndoButton.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources.UndoRedo_Undo
        Me.UndoButton.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.UndoButton.Location = New System.Drawing.Point(222, 0)
        Me.UndoButton.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.UltraFlat
        Me.UndoButton.LookAndFeel.UseDefaultLookAndFeel = False
        Me.UndoButton.Name = "UndoButton"
        Me.UndoButton.Size = New System.Drawing.Size(ButtonSize, ButtonSize)
        Me.UndoButton.TabIndex = 7
        Me.UndoButton.ToolTip = "Undo"
        '
        'ActionButtons
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.UndoButton)
        Me.Controls.Add(Me.RedoButton)
        Me.Controls.Add(Me.ExportToClientButton)
        Me.Controls.Add(Me.AddNewPositionButton)
        Me.Controls.Add(Me.ReplacePositionButton)
        Me.Controls.Add(Me.AcceptChangesButton)
        Me.Controls.Add(Me.RevertChangesButton)
        Me.Controls.Add(Me.ResetDefaultsButton)
        Me.Name = "ActionButtons"
        Me.Size = New System.Drawing.Size(406, 38)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ResetDefaultsButton As ActionButton
    Friend WithEvents AddNewPositionButton As ActionButton
    Friend WithEvents RevertChangesButton As ActionButton
    Friend WithEvents AcceptChangesButton As ActionButton
    Friend WithEvents ButtonImages As ImageList
    Friend WithEvents ReplacePositionButton As ActionButton
    Friend WithEvents ExportToClientButton As ActionButton
    Friend WithEvents RedoButton As ActionButton
    Friend WithEvents UndoButton As ActionButton

End Class
