<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XGrilleResultControl
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.ResultStrahlAblenkungInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.resultAreaGeoInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.resultB02InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.resultMaxVelocityInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.resultInductionInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.resultDeltaTemperatureInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.resultVelocityInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.SuspendLayout()
        '
        'ResultStrahlAblenkungInputControl
        '
        Me.ResultStrahlAblenkungInputControl.CommentID = ""
        Me.ResultStrahlAblenkungInputControl.CommentImage = Nothing
        Me.ResultStrahlAblenkungInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.ResultStrahlAblenkungInputControl.CustomDecimalPrecision = 1
        Me.ResultStrahlAblenkungInputControl.ExtendedRangeMax = Nothing
        Me.ResultStrahlAblenkungInputControl.ExtendedRangeMin = Nothing
        Me.ResultStrahlAblenkungInputControl.InputWidth = 80.0!
        Me.ResultStrahlAblenkungInputControl.IsReadOnly = True
        Me.ResultStrahlAblenkungInputControl.LabelID = "Y"
        Me.ResultStrahlAblenkungInputControl.LabelWidth = 150.0!
        Me.ResultStrahlAblenkungInputControl.Location = New System.Drawing.Point(3, 124)
        Me.ResultStrahlAblenkungInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.ResultStrahlAblenkungInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.ResultStrahlAblenkungInputControl.Name = "ResultStrahlAblenkungInputControl"
        Me.ResultStrahlAblenkungInputControl.RangeWidth = 150.0!
        Me.ResultStrahlAblenkungInputControl.Size = New System.Drawing.Size(342, 23)
        Me.ResultStrahlAblenkungInputControl.SpezChar = ""
        Me.ResultStrahlAblenkungInputControl.StandardValues = Nothing
        Me.ResultStrahlAblenkungInputControl.StandardValuesExclusive = False
        Me.ResultStrahlAblenkungInputControl.TabIndex = 6
        Me.ResultStrahlAblenkungInputControl.TabStop = False
        Me.ResultStrahlAblenkungInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ResultStrahlAblenkungInputControl.Tooltip = ""
        Me.ResultStrahlAblenkungInputControl.Unit = Tools.Interchange.clsUnits.eUnit.u_Geschwindigkeit
        Me.ResultStrahlAblenkungInputControl.UnitWidth = 30.0!
        '
        'resultAreaGeoInputControl
        '
        Me.resultAreaGeoInputControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.resultAreaGeoInputControl.CommentID = ""
        Me.resultAreaGeoInputControl.CommentImage = Nothing
        Me.resultAreaGeoInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resultAreaGeoInputControl.CustomDecimalPrecision = 2
        Me.resultAreaGeoInputControl.ExtendedRangeMax = Nothing
        Me.resultAreaGeoInputControl.ExtendedRangeMin = Nothing
        Me.resultAreaGeoInputControl.InputWidth = 80.0!
        Me.resultAreaGeoInputControl.IsReadOnly = True
        Me.resultAreaGeoInputControl.LabelID = "A\Geo"
        Me.resultAreaGeoInputControl.LabelWidth = 150.0!
        Me.resultAreaGeoInputControl.Location = New System.Drawing.Point(3, 100)
        Me.resultAreaGeoInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.resultAreaGeoInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.resultAreaGeoInputControl.Name = "resultAreaGeoInputControl"
        Me.resultAreaGeoInputControl.RangeWidth = 150.0!
        Me.resultAreaGeoInputControl.Size = New System.Drawing.Size(342, 23)
        Me.resultAreaGeoInputControl.SpezChar = ""
        Me.resultAreaGeoInputControl.StandardValues = Nothing
        Me.resultAreaGeoInputControl.StandardValuesExclusive = False
        Me.resultAreaGeoInputControl.TabIndex = 5
        Me.resultAreaGeoInputControl.TabStop = False
        Me.resultAreaGeoInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultAreaGeoInputControl.Tooltip = ""
        Me.resultAreaGeoInputControl.Unit = Tools.Interchange.clsUnits.eUnit.u_AreaGeo
        Me.resultAreaGeoInputControl.UnitWidth = 30.0!
        '
        'resultB02InputControl
        '
        Me.resultB02InputControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.resultB02InputControl.CommentID = ""
        Me.resultB02InputControl.CommentImage = Nothing
        Me.resultB02InputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resultB02InputControl.CustomDecimalPrecision = 2
        Me.resultB02InputControl.ExtendedRangeMax = Nothing
        Me.resultB02InputControl.ExtendedRangeMin = Nothing
        Me.resultB02InputControl.InputWidth = 80.0!
        Me.resultB02InputControl.IsReadOnly = True
        Me.resultB02InputControl.LabelID = "b\0, 2"
        Me.resultB02InputControl.LabelWidth = 150.0!
        Me.resultB02InputControl.Location = New System.Drawing.Point(3, 124)
        Me.resultB02InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.resultB02InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.resultB02InputControl.Name = "resultB02InputControl"
        Me.resultB02InputControl.RangeWidth = 150.0!
        Me.resultB02InputControl.Size = New System.Drawing.Size(342, 23)
        Me.resultB02InputControl.SpezChar = ""
        Me.resultB02InputControl.StandardValues = Nothing
        Me.resultB02InputControl.StandardValuesExclusive = False
        Me.resultB02InputControl.TabIndex = 5
        Me.resultB02InputControl.TabStop = False
        Me.resultB02InputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultB02InputControl.Tooltip = ""
        Me.resultB02InputControl.Unit = Tools.Interchange.clsUnits.eUnit.DistanceMeter
        Me.resultB02InputControl.UnitWidth = 30.0!
        '
        'resultMaxVelocityInputControl
        '
        Me.resultMaxVelocityInputControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.resultMaxVelocityInputControl.CommentID = ""
        Me.resultMaxVelocityInputControl.CommentImage = Nothing
        Me.resultMaxVelocityInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resultMaxVelocityInputControl.CustomDecimalPrecision = 2
        Me.resultMaxVelocityInputControl.ExtendedRangeMax = Nothing
        Me.resultMaxVelocityInputControl.ExtendedRangeMin = Nothing
        Me.resultMaxVelocityInputControl.InputWidth = 80.0!
        Me.resultMaxVelocityInputControl.IsReadOnly = True
        Me.resultMaxVelocityInputControl.LabelID = "v\L"
        Me.resultMaxVelocityInputControl.LabelWidth = 150.0!
        Me.resultMaxVelocityInputControl.Location = New System.Drawing.Point(3, 75)
        Me.resultMaxVelocityInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.resultMaxVelocityInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.resultMaxVelocityInputControl.Name = "resultMaxVelocityInputControl"
        Me.resultMaxVelocityInputControl.RangeWidth = 150.0!
        Me.resultMaxVelocityInputControl.Size = New System.Drawing.Size(342, 23)
        Me.resultMaxVelocityInputControl.SpezChar = ""
        Me.resultMaxVelocityInputControl.StandardValues = Nothing
        Me.resultMaxVelocityInputControl.StandardValuesExclusive = False
        Me.resultMaxVelocityInputControl.TabIndex = 5
        Me.resultMaxVelocityInputControl.TabStop = False
        Me.resultMaxVelocityInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultMaxVelocityInputControl.Tooltip = ""
        Me.resultMaxVelocityInputControl.Unit = Tools.Interchange.clsUnits.eUnit.u_Geschwindigkeit_l
        Me.resultMaxVelocityInputControl.UnitWidth = 30.0!
        '
        'resultInductionInputControl
        '
        Me.resultInductionInputControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.resultInductionInputControl.CommentID = ""
        Me.resultInductionInputControl.CommentImage = Nothing
        Me.resultInductionInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resultInductionInputControl.CustomDecimalPrecision = 1
        Me.resultInductionInputControl.ExtendedRangeMax = Nothing
        Me.resultInductionInputControl.ExtendedRangeMin = Nothing
        Me.resultInductionInputControl.InputWidth = 80.0!
        Me.resultInductionInputControl.IsReadOnly = True
        Me.resultInductionInputControl.LabelID = "i"
        Me.resultInductionInputControl.LabelWidth = 150.0!
        Me.resultInductionInputControl.Location = New System.Drawing.Point(3, 51)
        Me.resultInductionInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.resultInductionInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.resultInductionInputControl.Name = "resultInductionInputControl"
        Me.resultInductionInputControl.RangeWidth = 150.0!
        Me.resultInductionInputControl.Size = New System.Drawing.Size(342, 23)
        Me.resultInductionInputControl.SpezChar = ""
        Me.resultInductionInputControl.StandardValues = Nothing
        Me.resultInductionInputControl.StandardValuesExclusive = False
        Me.resultInductionInputControl.TabIndex = 5
        Me.resultInductionInputControl.TabStop = False
        Me.resultInductionInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInductionInputControl.Tooltip = ""
        Me.resultInductionInputControl.Unit = Tools.Interchange.clsUnits.eUnit.u_Deltat
        Me.resultInductionInputControl.UnitWidth = 30.0!
        '
        'resultDeltaTemperatureInputControl
        '
        Me.resultDeltaTemperatureInputControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.resultDeltaTemperatureInputControl.CommentID = ""
        Me.resultDeltaTemperatureInputControl.CommentImage = Nothing
        Me.resultDeltaTemperatureInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resultDeltaTemperatureInputControl.CustomDecimalPrecision = 1
        Me.resultDeltaTemperatureInputControl.ExtendedRangeMax = Nothing
        Me.resultDeltaTemperatureInputControl.ExtendedRangeMin = Nothing
        Me.resultDeltaTemperatureInputControl.InputWidth = 80.0!
        Me.resultDeltaTemperatureInputControl.IsReadOnly = True
        Me.resultDeltaTemperatureInputControl.LabelID = "∆ t\L"
        Me.resultDeltaTemperatureInputControl.LabelWidth = 150.0!
        Me.resultDeltaTemperatureInputControl.Location = New System.Drawing.Point(3, 27)
        Me.resultDeltaTemperatureInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.resultDeltaTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.resultDeltaTemperatureInputControl.Name = "resultDeltaTemperatureInputControl"
        Me.resultDeltaTemperatureInputControl.RangeWidth = 150.0!
        Me.resultDeltaTemperatureInputControl.Size = New System.Drawing.Size(342, 23)
        Me.resultDeltaTemperatureInputControl.SpezChar = ""
        Me.resultDeltaTemperatureInputControl.StandardValues = Nothing
        Me.resultDeltaTemperatureInputControl.StandardValuesExclusive = False
        Me.resultDeltaTemperatureInputControl.TabIndex = 5
        Me.resultDeltaTemperatureInputControl.TabStop = False
        Me.resultDeltaTemperatureInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultDeltaTemperatureInputControl.Tooltip = ""
        Me.resultDeltaTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.u_Temperatur_d
        Me.resultDeltaTemperatureInputControl.UnitWidth = 30.0!
        '
        'resultVelocityInputControl
        '
        Me.resultVelocityInputControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.resultVelocityInputControl.CommentID = ""
        Me.resultVelocityInputControl.CommentImage = Nothing
        Me.resultVelocityInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resultVelocityInputControl.CustomDecimalPrecision = 2
        Me.resultVelocityInputControl.ExtendedRangeMax = Nothing
        Me.resultVelocityInputControl.ExtendedRangeMin = Nothing
        Me.resultVelocityInputControl.InputWidth = 80.0!
        Me.resultVelocityInputControl.IsReadOnly = True
        Me.resultVelocityInputControl.LabelID = "v\Geo"
        Me.resultVelocityInputControl.LabelWidth = 150.0!
        Me.resultVelocityInputControl.Location = New System.Drawing.Point(3, 3)
        Me.resultVelocityInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.resultVelocityInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.resultVelocityInputControl.Name = "resultVelocityInputControl"
        Me.resultVelocityInputControl.RangeWidth = 150.0!
        Me.resultVelocityInputControl.Size = New System.Drawing.Size(342, 23)
        Me.resultVelocityInputControl.SpezChar = ""
        Me.resultVelocityInputControl.StandardValues = Nothing
        Me.resultVelocityInputControl.StandardValuesExclusive = False
        Me.resultVelocityInputControl.TabIndex = 5
        Me.resultVelocityInputControl.TabStop = False
        Me.resultVelocityInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultVelocityInputControl.Tooltip = ""
        Me.resultVelocityInputControl.Unit = Tools.Interchange.clsUnits.eUnit.u_Geschwindigkeit_l
        Me.resultVelocityInputControl.UnitWidth = 30.0!
        '
        'XGrilleResultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ResultStrahlAblenkungInputControl)
        Me.Controls.Add(Me.resultAreaGeoInputControl)
        Me.Controls.Add(Me.resultB02InputControl)
        Me.Controls.Add(Me.resultMaxVelocityInputControl)
        Me.Controls.Add(Me.resultInductionInputControl)
        Me.Controls.Add(Me.resultDeltaTemperatureInputControl)
        Me.Controls.Add(Me.resultVelocityInputControl)
        Me.Name = "XGrilleResultControl"
        Me.Size = New System.Drawing.Size(348, 157)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents resultVelocityInputControl As Core.Forms.InputControl
    Friend WithEvents resultDeltaTemperatureInputControl As Core.Forms.InputControl
    Friend WithEvents resultInductionInputControl As Core.Forms.InputControl
    Friend WithEvents resultMaxVelocityInputControl As Core.Forms.InputControl
    Friend WithEvents resultAreaGeoInputControl As Core.Forms.InputControl
    Public WithEvents ResultStrahlAblenkungInputControl As Core.Forms.InputControl
    Friend WithEvents resultB02InputControl As Core.Forms.InputControl

End Class
