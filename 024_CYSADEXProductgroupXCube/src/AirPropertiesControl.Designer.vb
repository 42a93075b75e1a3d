<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirPropertiesControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.supplyAirTemperatureInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.extractAirTemperatureInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.extractAirHumidityInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.supplyAirHumidityInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.temperatureLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.humidityLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblExtractAir = New DevExpress.XtraEditors.LabelControl()
        Me.lblSupplyAir = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblAirSeperator = New DevExpress.XtraEditors.LabelControl()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'supplyAirTemperatureInputControl
        '
        Me.supplyAirTemperatureInputControl.CommentID = ""
        Me.supplyAirTemperatureInputControl.CommentImage = Nothing
        Me.supplyAirTemperatureInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.supplyAirTemperatureInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.supplyAirTemperatureInputControl.ExtendedRangeMax = Nothing
        Me.supplyAirTemperatureInputControl.ExtendedRangeMin = Nothing
        Me.supplyAirTemperatureInputControl.InputWidth = 50!
        Me.supplyAirTemperatureInputControl.LabelID = "tAUL"
        Me.supplyAirTemperatureInputControl.LabelIsVisible = False
        Me.supplyAirTemperatureInputControl.LabelWidth = 0!
        Me.supplyAirTemperatureInputControl.Location = New System.Drawing.Point(67, 22)
        Me.supplyAirTemperatureInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.supplyAirTemperatureInputControl.MaxValue = 50.0R
        Me.supplyAirTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.supplyAirTemperatureInputControl.MinValue = -20.0R
        Me.supplyAirTemperatureInputControl.Name = "supplyAirTemperatureInputControl"
        Me.supplyAirTemperatureInputControl.NoValueProvidedText = ""
        Me.supplyAirTemperatureInputControl.RangeIsVisible = False
        Me.supplyAirTemperatureInputControl.RangeWidth = 75!
        Me.supplyAirTemperatureInputControl.Size = New System.Drawing.Size(74, 24)
        Me.supplyAirTemperatureInputControl.SpezChar = ""
        Me.supplyAirTemperatureInputControl.StandardValues = Nothing
        Me.supplyAirTemperatureInputControl.StandardValuesExclusive = False
        Me.supplyAirTemperatureInputControl.TabIndex = 1
        Me.supplyAirTemperatureInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.supplyAirTemperatureInputControl.Tooltip = ""
        Me.supplyAirTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.TemperatureRelativ
        Me.supplyAirTemperatureInputControl.UnitWidth = 30!
        Me.supplyAirTemperatureInputControl.ValidateWhenTextChanged = True
        '
        'extractAirTemperatureInputControl
        '
        Me.extractAirTemperatureInputControl.CommentID = ""
        Me.extractAirTemperatureInputControl.CommentImage = Nothing
        Me.extractAirTemperatureInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.extractAirTemperatureInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.extractAirTemperatureInputControl.ExtendedRangeMax = Nothing
        Me.extractAirTemperatureInputControl.ExtendedRangeMin = Nothing
        Me.extractAirTemperatureInputControl.InputWidth = 50!
        Me.extractAirTemperatureInputControl.LabelID = "tABL"
        Me.extractAirTemperatureInputControl.LabelIsVisible = False
        Me.extractAirTemperatureInputControl.LabelWidth = 0!
        Me.extractAirTemperatureInputControl.Location = New System.Drawing.Point(157, 22)
        Me.extractAirTemperatureInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.extractAirTemperatureInputControl.MaxValue = 50.0R
        Me.extractAirTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.extractAirTemperatureInputControl.MinValue = -20.0R
        Me.extractAirTemperatureInputControl.Name = "extractAirTemperatureInputControl"
        Me.extractAirTemperatureInputControl.NoValueProvidedText = ""
        Me.extractAirTemperatureInputControl.RangeWidth = 120!
        Me.extractAirTemperatureInputControl.Size = New System.Drawing.Size(159, 24)
        Me.extractAirTemperatureInputControl.SpezChar = ""
        Me.extractAirTemperatureInputControl.StandardValues = Nothing
        Me.extractAirTemperatureInputControl.StandardValuesExclusive = False
        Me.extractAirTemperatureInputControl.TabIndex = 3
        Me.extractAirTemperatureInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.extractAirTemperatureInputControl.Tooltip = ""
        Me.extractAirTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.TemperatureRelativ
        Me.extractAirTemperatureInputControl.UnitWidth = 30!
        Me.extractAirTemperatureInputControl.ValidateWhenTextChanged = True
        '
        'extractAirHumidityInputControl
        '
        Me.extractAirHumidityInputControl.CommentID = ""
        Me.extractAirHumidityInputControl.CommentImage = Nothing
        Me.extractAirHumidityInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.extractAirHumidityInputControl.CustomDecimalPrecision = 0
        Me.extractAirHumidityInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.extractAirHumidityInputControl.ExtendedRangeMax = Nothing
        Me.extractAirHumidityInputControl.ExtendedRangeMin = Nothing
        Me.extractAirHumidityInputControl.InputWidth = 50!
        Me.extractAirHumidityInputControl.LabelID = "fABL"
        Me.extractAirHumidityInputControl.LabelIsVisible = False
        Me.extractAirHumidityInputControl.LabelWidth = 0!
        Me.extractAirHumidityInputControl.Location = New System.Drawing.Point(157, 52)
        Me.extractAirHumidityInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.extractAirHumidityInputControl.MaxValue = 100.0R
        Me.extractAirHumidityInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.extractAirHumidityInputControl.MinValue = 0.0R
        Me.extractAirHumidityInputControl.Name = "extractAirHumidityInputControl"
        Me.extractAirHumidityInputControl.NoValueProvidedText = ""
        Me.extractAirHumidityInputControl.RangeWidth = 120!
        Me.extractAirHumidityInputControl.Size = New System.Drawing.Size(159, 24)
        Me.extractAirHumidityInputControl.SpezChar = ""
        Me.extractAirHumidityInputControl.StandardValues = Nothing
        Me.extractAirHumidityInputControl.StandardValuesExclusive = False
        Me.extractAirHumidityInputControl.TabIndex = 4
        Me.extractAirHumidityInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.extractAirHumidityInputControl.Tooltip = ""
        Me.extractAirHumidityInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Percent
        Me.extractAirHumidityInputControl.UnitWidth = 30!
        Me.extractAirHumidityInputControl.ValidateWhenTextChanged = True
        '
        'supplyAirHumidityInputControl
        '
        Me.supplyAirHumidityInputControl.CommentID = ""
        Me.supplyAirHumidityInputControl.CommentImage = Nothing
        Me.supplyAirHumidityInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.supplyAirHumidityInputControl.CustomDecimalPrecision = 0
        Me.supplyAirHumidityInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.supplyAirHumidityInputControl.ExtendedRangeMax = Nothing
        Me.supplyAirHumidityInputControl.ExtendedRangeMin = Nothing
        Me.supplyAirHumidityInputControl.InputWidth = 50!
        Me.supplyAirHumidityInputControl.LabelID = "fAUL"
        Me.supplyAirHumidityInputControl.LabelIsVisible = False
        Me.supplyAirHumidityInputControl.LabelWidth = 0!
        Me.supplyAirHumidityInputControl.Location = New System.Drawing.Point(67, 52)
        Me.supplyAirHumidityInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.supplyAirHumidityInputControl.MaxValue = 100.0R
        Me.supplyAirHumidityInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.supplyAirHumidityInputControl.MinValue = 0.0R
        Me.supplyAirHumidityInputControl.Name = "supplyAirHumidityInputControl"
        Me.supplyAirHumidityInputControl.NoValueProvidedText = ""
        Me.supplyAirHumidityInputControl.RangeIsVisible = False
        Me.supplyAirHumidityInputControl.RangeWidth = 75!
        Me.supplyAirHumidityInputControl.Size = New System.Drawing.Size(74, 24)
        Me.supplyAirHumidityInputControl.SpezChar = ""
        Me.supplyAirHumidityInputControl.StandardValues = Nothing
        Me.supplyAirHumidityInputControl.StandardValuesExclusive = False
        Me.supplyAirHumidityInputControl.TabIndex = 2
        Me.supplyAirHumidityInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.supplyAirHumidityInputControl.Tooltip = ""
        Me.supplyAirHumidityInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Percent
        Me.supplyAirHumidityInputControl.UnitWidth = 30!
        Me.supplyAirHumidityInputControl.ValidateWhenTextChanged = True
        '
        'temperatureLabelControl
        '
        Me.temperatureLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.temperatureLabelControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.temperatureLabelControl.Location = New System.Drawing.Point(3, 22)
        Me.temperatureLabelControl.Name = "temperatureLabelControl"
        Me.temperatureLabelControl.Size = New System.Drawing.Size(56, 13)
        Me.temperatureLabelControl.TabIndex = 0
        Me.temperatureLabelControl.Text = "Temperatur"
        '
        'humidityLabelControl
        '
        Me.humidityLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.humidityLabelControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.humidityLabelControl.Location = New System.Drawing.Point(3, 52)
        Me.humidityLabelControl.Name = "humidityLabelControl"
        Me.humidityLabelControl.Size = New System.Drawing.Size(58, 13)
        Me.humidityLabelControl.TabIndex = 3
        Me.humidityLabelControl.Text = "rel. Feuchte"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 165.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblExtractAir, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSupplyAir, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelControl1, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAirSeperator, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.humidityLabelControl, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.supplyAirHumidityInputControl, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.supplyAirTemperatureInputControl, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.extractAirHumidityInputControl, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.extractAirTemperatureInputControl, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.temperatureLabelControl, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(319, 79)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'lblExtractAir
        '
        Me.lblExtractAir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblExtractAir.Location = New System.Drawing.Point(157, 3)
        Me.lblExtractAir.Name = "lblExtractAir"
        Me.lblExtractAir.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblExtractAir.Size = New System.Drawing.Size(40, 13)
        Me.lblExtractAir.TabIndex = 7
        Me.lblExtractAir.Text = "Abluft"
        '
        'lblSupplyAir
        '
        Me.lblSupplyAir.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblSupplyAir.Location = New System.Drawing.Point(67, 3)
        Me.lblSupplyAir.Name = "lblSupplyAir"
        Me.lblSupplyAir.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblSupplyAir.Size = New System.Drawing.Size(39, 13)
        Me.lblSupplyAir.TabIndex = 7
        Me.lblSupplyAir.Text = "Zuluft"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(147, 52)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(4, 13)
        Me.LabelControl1.TabIndex = 7
        Me.LabelControl1.Text = "/"
        '
        'lblAirSeperator
        '
        Me.lblAirSeperator.Location = New System.Drawing.Point(147, 22)
        Me.lblAirSeperator.Name = "lblAirSeperator"
        Me.lblAirSeperator.Size = New System.Drawing.Size(4, 13)
        Me.lblAirSeperator.TabIndex = 7
        Me.lblAirSeperator.Text = "/"
        '
        'AirPropertiesControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximumSize = New System.Drawing.Size(700, 100)
        Me.Name = "AirPropertiesControl"
        Me.Size = New System.Drawing.Size(325, 85)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents supplyAirTemperatureInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents extractAirTemperatureInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents extractAirHumidityInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents supplyAirHumidityInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents temperatureLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents humidityLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblAirSeperator As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblExtractAir As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSupplyAir As DevExpress.XtraEditors.LabelControl

End Class
