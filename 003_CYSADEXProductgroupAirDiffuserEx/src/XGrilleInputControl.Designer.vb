Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports CYSADEX.Core.Forms
Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XGrilleInputControl
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        RemoveEventHandler()

        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.volumeflowInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.volumeflowGroupBox = New DevExpress.XtraEditors.GroupControl()
        Me.distanceGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.withCeilingEffectCheckBox = New DevExpress.XtraEditors.CheckEdit()
        Me.arrangementCheckBox = New DevExpress.XtraEditors.CheckEdit()
        Me.widhtInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.lengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.temperatureGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.deltaTemperatureInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.volumeflowGroupBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.volumeflowGroupBox.SuspendLayout()
        CType(Me.distanceGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.distanceGroupControl.SuspendLayout()
        CType(Me.withCeilingEffectCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.arrangementCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.temperatureGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.temperatureGroupControl.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'volumeflowInputControl
        '
        Me.volumeflowInputControl.CommentID = ""
        Me.volumeflowInputControl.CommentImage = Nothing
        Me.volumeflowInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.volumeflowInputControl.CustomDecimalPrecision = 0
        Me.volumeflowInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.volumeflowInputControl.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.volumeflowInputControl.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.volumeflowInputControl.InputWidth = 80.0!
        Me.volumeflowInputControl.LabelID = "Volumenstrom V"
        Me.volumeflowInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.volumeflowInputControl.LabelWidth = 150.0!
        Me.volumeflowInputControl.Location = New System.Drawing.Point(10, 29)
        Me.volumeflowInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.volumeflowInputControl.MaxValue = 2000.0R
        Me.volumeflowInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.volumeflowInputControl.MinValue = 0.0R
        Me.volumeflowInputControl.Name = "volumeflowInputControl"
        Me.volumeflowInputControl.NoValueProvidedText = ""
        Me.volumeflowInputControl.RangeWidth = 150.0!
        Me.volumeflowInputControl.Size = New System.Drawing.Size(733, 23)
        Me.volumeflowInputControl.SpezChar = ""
        Me.volumeflowInputControl.StandardValues = Nothing
        Me.volumeflowInputControl.StandardValuesExclusive = False
        Me.volumeflowInputControl.TabIndex = 1
        Me.volumeflowInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.volumeflowInputControl.Tooltip = ""
        Me.volumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.MASSEFLUSS
        Me.volumeflowInputControl.UnitWidth = 30.0!
        '
        'volumeflowGroupBox
        '
        Me.volumeflowGroupBox.Controls.Add(Me.volumeflowInputControl)
        Me.volumeflowGroupBox.Location = New System.Drawing.Point(6, 6)
        Me.volumeflowGroupBox.Margin = New System.Windows.Forms.Padding(0)
        Me.volumeflowGroupBox.MaximumSize = New System.Drawing.Size(0, 200)
        Me.volumeflowGroupBox.Name = "volumeflowGroupBox"
        Me.volumeflowGroupBox.Padding = New System.Windows.Forms.Padding(8, 8, 0, 0)
        Me.volumeflowGroupBox.Size = New System.Drawing.Size(745, 63)
        Me.volumeflowGroupBox.TabIndex = 0
        Me.volumeflowGroupBox.Text = "Volumenstrom"
        '
        'distanceGroupControl
        '
        Me.distanceGroupControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.distanceGroupControl.Controls.Add(Me.withCeilingEffectCheckBox)
        Me.distanceGroupControl.Controls.Add(Me.arrangementCheckBox)
        Me.distanceGroupControl.Controls.Add(Me.widhtInputControl)
        Me.distanceGroupControl.Controls.Add(Me.lengthInputControl)
        Me.distanceGroupControl.Location = New System.Drawing.Point(6, 73)
        Me.distanceGroupControl.Margin = New System.Windows.Forms.Padding(0)
        Me.distanceGroupControl.MaximumSize = New System.Drawing.Size(0, 250)
        Me.distanceGroupControl.Name = "distanceGroupControl"
        Me.distanceGroupControl.Padding = New System.Windows.Forms.Padding(8, 8, 0, 0)
        Me.distanceGroupControl.Size = New System.Drawing.Size(745, 125)
        Me.distanceGroupControl.TabIndex = 2
        Me.distanceGroupControl.Text = "Zwischenräume/Abstände"
        '
        'withCeilingEffectCheckBox
        '
        Me.withCeilingEffectCheckBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.withCeilingEffectCheckBox.Location = New System.Drawing.Point(10, 94)
        Me.withCeilingEffectCheckBox.Name = "withCeilingEffectCheckBox"
        Me.withCeilingEffectCheckBox.Properties.Caption = "mit Decken-Effekt"
        Me.withCeilingEffectCheckBox.Size = New System.Drawing.Size(733, 19)
        Me.withCeilingEffectCheckBox.TabIndex = 7
        '
        'arrangementCheckBox
        '
        Me.arrangementCheckBox.Dock = System.Windows.Forms.DockStyle.Top
        Me.arrangementCheckBox.Location = New System.Drawing.Point(10, 75)
        Me.arrangementCheckBox.Name = "arrangementCheckBox"
        Me.arrangementCheckBox.Properties.Caption = "Anordnung mit einem Gitter"
        Me.arrangementCheckBox.Size = New System.Drawing.Size(733, 19)
        Me.arrangementCheckBox.TabIndex = 6
        '
        'widhtInputControl
        '
        Me.widhtInputControl.CommentID = ""
        Me.widhtInputControl.CommentImage = Nothing
        Me.widhtInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.widhtInputControl.CustomDecimalPrecision = 1
        Me.widhtInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.widhtInputControl.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.widhtInputControl.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.widhtInputControl.InputWidth = 80.0!
        Me.widhtInputControl.LabelID = "Gitterabstand B"
        Me.widhtInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.widhtInputControl.LabelWidth = 150.0!
        Me.widhtInputControl.Location = New System.Drawing.Point(10, 52)
        Me.widhtInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.widhtInputControl.MaxValue = 2000.0R
        Me.widhtInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.widhtInputControl.MinValue = 0.0R
        Me.widhtInputControl.Name = "widhtInputControl"
        Me.widhtInputControl.NoValueProvidedText = ""
        Me.widhtInputControl.RangeWidth = 150.0!
        Me.widhtInputControl.Size = New System.Drawing.Size(733, 23)
        Me.widhtInputControl.SpezChar = ""
        Me.widhtInputControl.StandardValues = Nothing
        Me.widhtInputControl.StandardValuesExclusive = False
        Me.widhtInputControl.TabIndex = 5
        Me.widhtInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.widhtInputControl.Tooltip = ""
        Me.widhtInputControl.Unit = Tools.Interchange.clsUnits.eUnit.LAENGE
        Me.widhtInputControl.UnitWidth = 30.0!
        '
        'lengthInputControl
        '
        Me.lengthInputControl.CommentID = ""
        Me.lengthInputControl.CommentImage = Nothing
        Me.lengthInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.lengthInputControl.CustomDecimalPrecision = 1
        Me.lengthInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.lengthInputControl.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.lengthInputControl.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.lengthInputControl.InputWidth = 80.0!
        Me.lengthInputControl.LabelID = "Distance L"
        Me.lengthInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.lengthInputControl.LabelWidth = 150.0!
        Me.lengthInputControl.Location = New System.Drawing.Point(10, 29)
        Me.lengthInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.lengthInputControl.MaxValue = 2000.0R
        Me.lengthInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.lengthInputControl.MinValue = 0.0R
        Me.lengthInputControl.Name = "lengthInputControl"
        Me.lengthInputControl.NoValueProvidedText = ""
        Me.lengthInputControl.RangeWidth = 150.0!
        Me.lengthInputControl.Size = New System.Drawing.Size(733, 23)
        Me.lengthInputControl.SpezChar = ""
        Me.lengthInputControl.StandardValues = Nothing
        Me.lengthInputControl.StandardValuesExclusive = False
        Me.lengthInputControl.TabIndex = 3
        Me.lengthInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.lengthInputControl.Tooltip = ""
        Me.lengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.LAENGE
        Me.lengthInputControl.UnitWidth = 30.0!
        '
        'temperatureGroupControl
        '
        Me.temperatureGroupControl.Controls.Add(Me.deltaTemperatureInputControl)
        Me.temperatureGroupControl.Location = New System.Drawing.Point(6, 202)
        Me.temperatureGroupControl.Margin = New System.Windows.Forms.Padding(0)
        Me.temperatureGroupControl.Name = "temperatureGroupControl"
        Me.temperatureGroupControl.Padding = New System.Windows.Forms.Padding(8, 8, 0, 0)
        Me.temperatureGroupControl.Size = New System.Drawing.Size(745, 107)
        Me.temperatureGroupControl.TabIndex = 8
        Me.temperatureGroupControl.Text = "Temperaturunterschied"
        '
        'deltaTemperatureInputControl
        '
        Me.deltaTemperatureInputControl.CommentID = ""
        Me.deltaTemperatureInputControl.CommentImage = Nothing
        Me.deltaTemperatureInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.deltaTemperatureInputControl.CustomDecimalPrecision = 1
        Me.deltaTemperatureInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.deltaTemperatureInputControl.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.deltaTemperatureInputControl.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.deltaTemperatureInputControl.InputWidth = 80.0!
        Me.deltaTemperatureInputControl.LabelID = "Δt\z"
        Me.deltaTemperatureInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.deltaTemperatureInputControl.LabelWidth = 150.0!
        Me.deltaTemperatureInputControl.Location = New System.Drawing.Point(10, 29)
        Me.deltaTemperatureInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.deltaTemperatureInputControl.MaxValue = 2000.0R
        Me.deltaTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.deltaTemperatureInputControl.MinValue = 0.0R
        Me.deltaTemperatureInputControl.Name = "deltaTemperatureInputControl"
        Me.deltaTemperatureInputControl.NoValueProvidedText = ""
        Me.deltaTemperatureInputControl.RangeWidth = 150.0!
        Me.deltaTemperatureInputControl.Size = New System.Drawing.Size(733, 23)
        Me.deltaTemperatureInputControl.SpezChar = ""
        Me.deltaTemperatureInputControl.StandardValues = Nothing
        Me.deltaTemperatureInputControl.StandardValuesExclusive = False
        Me.deltaTemperatureInputControl.TabIndex = 9
        Me.deltaTemperatureInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.deltaTemperatureInputControl.Tooltip = ""
        Me.deltaTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.TEMPERATURDIFFERENZ
        Me.deltaTemperatureInputControl.UnitWidth = 30.0!
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Appearance.Control.BorderColor = System.Drawing.SystemColors.ActiveCaption
        Me.LayoutControl1.Appearance.Control.Options.UseBorderColor = True
        Me.LayoutControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.LayoutControl1.Controls.Add(Me.temperatureGroupControl)
        Me.LayoutControl1.Controls.Add(Me.volumeflowGroupBox)
        Me.LayoutControl1.Controls.Add(Me.distanceGroupControl)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(915, 91, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(757, 315)
        Me.LayoutControl1.TabIndex = 9
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.AppearanceItemCaption.BorderColor = System.Drawing.Color.Maroon
        Me.LayoutControlGroup1.AppearanceItemCaption.Options.UseBorderColor = True
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(3, 3, 3, 3)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(757, 315)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.volumeflowGroupBox
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(749, 67)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.distanceGroupControl
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 67)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(749, 129)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.temperatureGroupControl
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 196)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(749, 111)
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 53)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(374, 15)
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(50, 20)
        Me.LayoutControlItem4.TextToControlDistance = 5
        '
        'XGrilleInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "XGrilleInputControl"
        Me.Size = New System.Drawing.Size(757, 315)
        CType(Me.volumeflowGroupBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.volumeflowGroupBox.ResumeLayout(False)
        CType(Me.distanceGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.distanceGroupControl.ResumeLayout(False)
        CType(Me.withCeilingEffectCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.arrangementCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.temperatureGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.temperatureGroupControl.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents volumeflowInputControl As InputControl
    Friend WithEvents volumeflowGroupBox As DevExpress.XtraEditors.GroupControl
    Friend WithEvents distanceGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents temperatureGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents withCeilingEffectCheckBox As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents arrangementCheckBox As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents widhtInputControl As InputControl
    Friend WithEvents lengthInputControl As InputControl
    Friend WithEvents deltaTemperatureInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem

End Class
