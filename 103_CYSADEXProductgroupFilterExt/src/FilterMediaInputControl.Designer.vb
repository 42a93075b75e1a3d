<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterMediaInputControl
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.airVolumeflowInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.SuspendLayout()
        '
        'airVolumeflowInputControl
        '
        Me.airVolumeflowInputControl.CommentID = ""
        Me.airVolumeflowInputControl.ExtendedRangeMax = Nothing
        Me.airVolumeflowInputControl.ExtendedRangeMin = Nothing
        Me.airVolumeflowInputControl.InputWidth = 80.0!
        Me.airVolumeflowInputControl.LabelID = "Air volume flow"
        Me.airVolumeflowInputControl.LabelWidth = 150.0!
        Me.airVolumeflowInputControl.Location = New System.Drawing.Point(3, 3)
        Me.airVolumeflowInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.airVolumeflowInputControl.MaxValue = 5000R
        Me.airVolumeflowInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.airVolumeflowInputControl.MinValue = 0R
        Me.airVolumeflowInputControl.Name = "airVolumeflowInputControl"
        Me.airVolumeflowInputControl.RangeWidth = 120.0!
        Me.airVolumeflowInputControl.Size = New System.Drawing.Size(391, 24)
        Me.airVolumeflowInputControl.SpezChar = ""
        Me.airVolumeflowInputControl.StandardValues = Nothing
        Me.airVolumeflowInputControl.StandardValuesExclusive = False
        Me.airVolumeflowInputControl.TabIndex = 0
        Me.airVolumeflowInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.airVolumeflowInputControl.Tooltip = ""
        Me.airVolumeflowInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.airVolumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.VOL_VOLUME_FLOW
        Me.airVolumeflowInputControl.UnitWidth = 50.0!
        '
        'FilterMediaInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.airVolumeflowInputControl)
        Me.Name = "FilterMediaInputControl"
        Me.Size = New System.Drawing.Size(422, 44)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents airVolumeflowInputControl As CYSADEX.Core.Forms.InputControl
End Class
