Imports CYSADEX.Core.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AcousticInputLayout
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
        Me._InputDeltaP = New CYSADEX.Core.Forms.InputControl()
        Me._InputRadiatedNoiseMax = New CYSADEX.Core.Forms.InputControl()
        Me._InputGeneratedNoiseMax = New CYSADEX.Core.Forms.InputControl()
        Me.SuspendLayout()
        '
        '_InputDeltaP
        '
        Me._InputDeltaP.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me._InputDeltaP.Appearance.Options.UseBackColor = True
        Me._InputDeltaP.CommentID = ""
        Me._InputDeltaP.CommentImage = Nothing
        Me._InputDeltaP.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me._InputDeltaP.Dock = System.Windows.Forms.DockStyle.Top
        Me._InputDeltaP.ExtendedRangeMax = Nothing
        Me._InputDeltaP.ExtendedRangeMin = Nothing
        Me._InputDeltaP.InputWidth = 80.0!
        Me._InputDeltaP.LabelID = "Δp\st\"
        Me._InputDeltaP.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me._InputDeltaP.LabelWidth = 150.0!
        Me._InputDeltaP.Location = New System.Drawing.Point(0, 48)
        Me._InputDeltaP.MaximumSize = New System.Drawing.Size(10000, 24)
        Me._InputDeltaP.MinimumSize = New System.Drawing.Size(0, 24)
        Me._InputDeltaP.Name = "_InputDeltaP"
        Me._InputDeltaP.NoValueProvidedText = ""
        Me._InputDeltaP.Padding = New System.Windows.Forms.Padding(8, 2, 4, 1)
        Me._InputDeltaP.RangeWidth = 70.0!
        Me._InputDeltaP.Size = New System.Drawing.Size(338, 24)
        Me._InputDeltaP.SpezChar = ""
        Me._InputDeltaP.StandardValues = Nothing
        Me._InputDeltaP.StandardValuesExclusive = False
        Me._InputDeltaP.TabIndex = 42
        Me._InputDeltaP.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me._InputDeltaP.Tooltip = ""
        Me._InputDeltaP.Unit = Tools.Interchange.clsUnits.eUnit.pascl
        Me._InputDeltaP.UnitWidth = 50.0!
        '
        '_InputRadiatedNoiseMax
        '
        Me._InputRadiatedNoiseMax.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me._InputRadiatedNoiseMax.Appearance.Options.UseBackColor = True
        Me._InputRadiatedNoiseMax.CommentID = ""
        Me._InputRadiatedNoiseMax.CommentImage = Nothing
        Me._InputRadiatedNoiseMax.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me._InputRadiatedNoiseMax.Dock = System.Windows.Forms.DockStyle.Top
        Me._InputRadiatedNoiseMax.ExtendedRangeMax = Nothing
        Me._InputRadiatedNoiseMax.ExtendedRangeMin = Nothing
        Me._InputRadiatedNoiseMax.InputWidth = 80.0!
        Me._InputRadiatedNoiseMax.InternalValue = Double.NaN
        Me._InputRadiatedNoiseMax.IsEmpty = True
        Me._InputRadiatedNoiseMax.IsOptional = True
        Me._InputRadiatedNoiseMax.LabelID = ""
        Me._InputRadiatedNoiseMax.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me._InputRadiatedNoiseMax.LabelWidth = 150.0!
        Me._InputRadiatedNoiseMax.Location = New System.Drawing.Point(0, 24)
        Me._InputRadiatedNoiseMax.MaximumSize = New System.Drawing.Size(10000, 24)
        Me._InputRadiatedNoiseMax.MinimumSize = New System.Drawing.Size(0, 24)
        Me._InputRadiatedNoiseMax.Name = "_InputRadiatedNoiseMax"
        Me._InputRadiatedNoiseMax.NoValueProvidedText = ""
        Me._InputRadiatedNoiseMax.Padding = New System.Windows.Forms.Padding(8, 2, 4, 1)
        Me._InputRadiatedNoiseMax.RangeWidth = 70.0!
        Me._InputRadiatedNoiseMax.Size = New System.Drawing.Size(338, 24)
        Me._InputRadiatedNoiseMax.SpezChar = ""
        Me._InputRadiatedNoiseMax.StandardValues = Nothing
        Me._InputRadiatedNoiseMax.StandardValuesExclusive = False
        Me._InputRadiatedNoiseMax.TabIndex = 41
        Me._InputRadiatedNoiseMax.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me._InputRadiatedNoiseMax.Tooltip = ""
        Me._InputRadiatedNoiseMax.Unit = Tools.Interchange.clsUnits.eUnit.dB_A
        Me._InputRadiatedNoiseMax.UnitWidth = 50.0!
        '
        '_InputGeneratedNoiseMax
        '
        Me._InputGeneratedNoiseMax.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me._InputGeneratedNoiseMax.Appearance.Options.UseBackColor = True
        Me._InputGeneratedNoiseMax.CommentID = ""
        Me._InputGeneratedNoiseMax.CommentImage = Nothing
        Me._InputGeneratedNoiseMax.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me._InputGeneratedNoiseMax.CommentIsVisible = True
        Me._InputGeneratedNoiseMax.Dock = System.Windows.Forms.DockStyle.Top
        Me._InputGeneratedNoiseMax.ExtendedRangeMax = Nothing
        Me._InputGeneratedNoiseMax.ExtendedRangeMin = Nothing
        Me._InputGeneratedNoiseMax.InputWidth = 80.0!
        Me._InputGeneratedNoiseMax.InternalValue = Double.NaN
        Me._InputGeneratedNoiseMax.IsEmpty = True
        Me._InputGeneratedNoiseMax.IsOptional = True
        Me._InputGeneratedNoiseMax.LabelID = "L\p"
        Me._InputGeneratedNoiseMax.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me._InputGeneratedNoiseMax.LabelWidth = 150.0!
        Me._InputGeneratedNoiseMax.Location = New System.Drawing.Point(0, 0)
        Me._InputGeneratedNoiseMax.MaximumSize = New System.Drawing.Size(10000, 24)
        Me._InputGeneratedNoiseMax.MinimumSize = New System.Drawing.Size(0, 24)
        Me._InputGeneratedNoiseMax.Name = "_InputGeneratedNoiseMax"
        Me._InputGeneratedNoiseMax.NoValueProvidedText = ""
        Me._InputGeneratedNoiseMax.Padding = New System.Windows.Forms.Padding(8, 2, 4, 1)
        Me._InputGeneratedNoiseMax.RangeWidth = 75.0!
        Me._InputGeneratedNoiseMax.Size = New System.Drawing.Size(338, 24)
        Me._InputGeneratedNoiseMax.SpezChar = ""
        Me._InputGeneratedNoiseMax.StandardValues = Nothing
        Me._InputGeneratedNoiseMax.StandardValuesExclusive = False
        Me._InputGeneratedNoiseMax.TabIndex = 40
        Me._InputGeneratedNoiseMax.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me._InputGeneratedNoiseMax.Tooltip = ""
        Me._InputGeneratedNoiseMax.Unit = Tools.Interchange.clsUnits.eUnit.dB_A
        Me._InputGeneratedNoiseMax.UnitWidth = 50.0!
        '
        'AcousticInputLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me._InputDeltaP)
        Me.Controls.Add(Me._InputRadiatedNoiseMax)
        Me.Controls.Add(Me._InputGeneratedNoiseMax)
        Me.Name = "AcousticInputLayout"
        Me.Size = New System.Drawing.Size(338, 84)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents _InputGeneratedNoiseMax As InputControl
    Friend WithEvents _InputRadiatedNoiseMax As InputControl
    Friend WithEvents _InputDeltaP As InputControl
End Class
