<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CellFrameForWallInstallationInputControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        Call RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.airVolumeflowInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.SuspendLayout()
        '
        'airVolumeflowInputControl
        '
        Me.airVolumeflowInputControl.CommentID = ""
        Me.airVolumeflowInputControl.InputWidth = 80!
        Me.airVolumeflowInputControl.LabelID = "Air volume flow"
        Me.airVolumeflowInputControl.LabelWidth = 150!
        Me.airVolumeflowInputControl.Location = New System.Drawing.Point(3, 3)
        Me.airVolumeflowInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.airVolumeflowInputControl.MaxValue = 5000R
        Me.airVolumeflowInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.airVolumeflowInputControl.MinValue = 0R
        Me.airVolumeflowInputControl.Name = "airVolumeflowInputControl"
        Me.airVolumeflowInputControl.NoValueProvidedText = ""
        Me.airVolumeflowInputControl.RangeWidth = 120.0!
        Me.airVolumeflowInputControl.Size = New System.Drawing.Size(391, 24)
        Me.airVolumeflowInputControl.StandardValues = Nothing
        Me.airVolumeflowInputControl.StandardValuesExclusive = False
        Me.airVolumeflowInputControl.TabIndex = 0
        Me.airVolumeflowInputControl.Tooltip = ""
        Me.airVolumeflowInputControl.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.airVolumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Volumeflow
        Me.airVolumeflowInputControl.UnitWidth = 50.0!
        '
        'DuctInstallationInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.airVolumeflowInputControl)
        Me.Name = "DuctInstallationInputControl"
        Me.Size = New System.Drawing.Size(422, 44)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents airVolumeflowInputControl As Core.Forms.InputControl

End Class
