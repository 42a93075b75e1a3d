<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HEPATerminalFilterResultControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        Call Me.RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.resultInputControl = New CYSADEX.Core.Forms.InputControl
        Me.SuspendLayout()
        '
        'resultInputControl
        '
        Me.resultInputControl.CommentID = ""
        Me.resultInputControl.InputWidth = 80
        Me.resultInputControl.IsReadOnly = True
        Me.resultInputControl.LabelID = "Ergebnis:"
        Me.resultInputControl.LabelWidth = 150
        Me.resultInputControl.Location = New System.Drawing.Point(3, 3)
        Me.resultInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControl.MaxValue = 1000000000
        Me.resultInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControl.MinValue = -1000000000
        Me.resultInputControl.Name = "resultInputControl"
        Me.resultInputControl.RangeIsVisible = False
        Me.resultInputControl.RangeWidth = 120
        Me.resultInputControl.Size = New System.Drawing.Size(353, 24)
        Me.resultInputControl.StandardValues = Nothing
        Me.resultInputControl.StandardValuesExclusive = False
        Me.resultInputControl.TabIndex = 0
        Me.resultInputControl.Tooltip = ""
        Me.resultInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.resultInputControl.Unit = Tools.Interchange.clsUnits.eUnit.m3_h
        Me.resultInputControl.UnitWidth = 50
        '
        'DuctInstallationResultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.resultInputControl)
        Me.Name = "DuctInstallationResultControl"
        Me.Size = New System.Drawing.Size(422, 44)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents resultInputControl As CYSADEX.Core.Forms.InputControl

End Class
