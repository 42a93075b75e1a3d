<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PerformanceDataControl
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
        Me.groupControl = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cooling = New DevExpress.XtraEditors.CheckEdit()
        Me.OperationHeating = New DevExpress.XtraEditors.CheckEdit()
        Me.primaryAirTemperatureInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.primaryAirHeatingInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.humidityInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.roomAirHeatingInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.waterFlowTemperatureInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.totalThermalCapacityHeatingInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.roomAirTemperatureInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.waterFlowHeatingInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.totalThermalCapacityInputControl = New CYSADEX.Core.Forms.InputControl()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.Cooling.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OperationHeating.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.TableLayoutPanel1)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Size = New System.Drawing.Size(806, 245)
        Me.groupControl.TabIndex = 2
        Me.groupControl.Text = "Leistungsdaten"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Cooling, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OperationHeating, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.primaryAirTemperatureInputControl, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.primaryAirHeatingInputControl, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.humidityInputControl, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.roomAirHeatingInputControl, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.waterFlowTemperatureInputControl, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.totalThermalCapacityHeatingInputControl, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.roomAirTemperatureInputControl, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.waterFlowHeatingInputControl, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.totalThermalCapacityInputControl, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 25)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(802, 218)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'Cooling
        '
        Me.Cooling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Cooling.EditValue = True
        Me.Cooling.Location = New System.Drawing.Point(181, 4)
        Me.Cooling.Margin = New System.Windows.Forms.Padding(181, 4, 3, 4)
        Me.Cooling.Name = "Cooling"
        Me.Cooling.Properties.Caption = "Kühlen"
        Me.Cooling.Properties.ReadOnly = True
        Me.Cooling.Size = New System.Drawing.Size(233, 20)
        Me.Cooling.TabIndex = 9
        '
        'OperationHeating
        '
        Me.OperationHeating.Location = New System.Drawing.Point(476, 4)
        Me.OperationHeating.Margin = New System.Windows.Forms.Padding(13, 4, 3, 4)
        Me.OperationHeating.Name = "OperationHeating"
        Me.OperationHeating.Properties.Caption = "Heizen"
        Me.OperationHeating.Size = New System.Drawing.Size(267, 20)
        Me.OperationHeating.TabIndex = 10
        '
        'primaryAirTemperatureInputControl
        '
        Me.primaryAirTemperatureInputControl.AutoSize = True
        Me.primaryAirTemperatureInputControl.CommentID = ""
        Me.primaryAirTemperatureInputControl.CommentImage = Nothing
        Me.primaryAirTemperatureInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.primaryAirTemperatureInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.primaryAirTemperatureInputControl.ExtendedRangeMax = Nothing
        Me.primaryAirTemperatureInputControl.ExtendedRangeMin = Nothing
        Me.primaryAirTemperatureInputControl.InputWidth = 50.0!
        Me.primaryAirTemperatureInputControl.LabelID = "Primärluft"
        Me.primaryAirTemperatureInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 5, 0, 6)
        Me.primaryAirTemperatureInputControl.LabelWidth = 154.0!
        Me.primaryAirTemperatureInputControl.Location = New System.Drawing.Point(3, 33)
        Me.primaryAirTemperatureInputControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.primaryAirTemperatureInputControl.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.primaryAirTemperatureInputControl.MaxValue = 24.0R
        Me.primaryAirTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 28)
        Me.primaryAirTemperatureInputControl.MinValue = 12.0R
        Me.primaryAirTemperatureInputControl.Name = "primaryAirTemperatureInputControl"
        Me.primaryAirTemperatureInputControl.RangeWidth = 70.0!
        Me.primaryAirTemperatureInputControl.Size = New System.Drawing.Size(457, 28)
        Me.primaryAirTemperatureInputControl.SpezChar = ""
        Me.primaryAirTemperatureInputControl.StandardValues = Nothing
        Me.primaryAirTemperatureInputControl.StandardValuesExclusive = False
        Me.primaryAirTemperatureInputControl.TabIndex = 5
        Me.primaryAirTemperatureInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.primaryAirTemperatureInputControl.Tooltip = ""
        Me.primaryAirTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Temperature
        Me.primaryAirTemperatureInputControl.UnitWidth = 34.0!
        '
        'primaryAirHeatingInputControl
        '
        Me.primaryAirHeatingInputControl.CommentID = ""
        Me.primaryAirHeatingInputControl.CommentImage = Nothing
        Me.primaryAirHeatingInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.primaryAirHeatingInputControl.Enabled = False
        Me.primaryAirHeatingInputControl.ExtendedRangeMax = Nothing
        Me.primaryAirHeatingInputControl.ExtendedRangeMin = Nothing
        Me.primaryAirHeatingInputControl.InputWidth = 50.0!
        Me.primaryAirHeatingInputControl.LabelID = "Primärluft"
        Me.primaryAirHeatingInputControl.LabelIsVisible = False
        Me.primaryAirHeatingInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 5, 0, 6)
        Me.primaryAirHeatingInputControl.LabelWidth = 10.0!
        Me.primaryAirHeatingInputControl.Location = New System.Drawing.Point(466, 33)
        Me.primaryAirHeatingInputControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.primaryAirHeatingInputControl.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.primaryAirHeatingInputControl.MaxValue = 24.0R
        Me.primaryAirHeatingInputControl.MinimumSize = New System.Drawing.Size(0, 28)
        Me.primaryAirHeatingInputControl.MinValue = 19.0R
        Me.primaryAirHeatingInputControl.Name = "primaryAirHeatingInputControl"
        Me.primaryAirHeatingInputControl.NoValueProvidedText = ""
        Me.primaryAirHeatingInputControl.RangeWidth = 80.0!
        Me.primaryAirHeatingInputControl.Size = New System.Drawing.Size(267, 28)
        Me.primaryAirHeatingInputControl.SpezChar = ""
        Me.primaryAirHeatingInputControl.StandardValues = Nothing
        Me.primaryAirHeatingInputControl.StandardValuesExclusive = False
        Me.primaryAirHeatingInputControl.TabIndex = 8
        Me.primaryAirHeatingInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.primaryAirHeatingInputControl.Tooltip = ""
        Me.primaryAirHeatingInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Temperature
        Me.primaryAirHeatingInputControl.UnitWidth = 50.0!
        '
        'humidityInputControl
        '
        Me.humidityInputControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.humidityInputControl.CommentID = ""
        Me.humidityInputControl.CommentImage = Nothing
        Me.humidityInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.humidityInputControl.ExtendedRangeMax = Nothing
        Me.humidityInputControl.ExtendedRangeMin = Nothing
        Me.humidityInputControl.InputWidth = 50.0!
        Me.humidityInputControl.LabelID = "Luftfeuchte"
        Me.humidityInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 5, 0, 6)
        Me.humidityInputControl.LabelWidth = 154.0!
        Me.humidityInputControl.Location = New System.Drawing.Point(3, 185)
        Me.humidityInputControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.humidityInputControl.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.humidityInputControl.MaxValue = 75.0R
        Me.humidityInputControl.MinimumSize = New System.Drawing.Size(0, 28)
        Me.humidityInputControl.MinValue = 25.0R
        Me.humidityInputControl.Name = "humidityInputControl"
        Me.humidityInputControl.NoValueProvidedText = ""
        Me.humidityInputControl.RangeWidth = 70.0!
        Me.humidityInputControl.Size = New System.Drawing.Size(457, 28)
        Me.humidityInputControl.SpezChar = ""
        Me.humidityInputControl.StandardValues = Nothing
        Me.humidityInputControl.StandardValuesExclusive = False
        Me.humidityInputControl.TabIndex = 5
        Me.humidityInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.humidityInputControl.Tooltip = ""
        Me.humidityInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Humidity
        Me.humidityInputControl.UnitWidth = 34.0!
        '
        'roomAirHeatingInputControl
        '
        Me.roomAirHeatingInputControl.CommentID = ""
        Me.roomAirHeatingInputControl.CommentImage = Nothing
        Me.roomAirHeatingInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.roomAirHeatingInputControl.Enabled = False
        Me.roomAirHeatingInputControl.ExtendedRangeMax = Nothing
        Me.roomAirHeatingInputControl.ExtendedRangeMin = Nothing
        Me.roomAirHeatingInputControl.InputWidth = 50.0!
        Me.roomAirHeatingInputControl.LabelID = "Primärluft"
        Me.roomAirHeatingInputControl.LabelIsVisible = False
        Me.roomAirHeatingInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 5, 0, 6)
        Me.roomAirHeatingInputControl.LabelWidth = 10.0!
        Me.roomAirHeatingInputControl.Location = New System.Drawing.Point(466, 147)
        Me.roomAirHeatingInputControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.roomAirHeatingInputControl.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.roomAirHeatingInputControl.MaxValue = 27.0R
        Me.roomAirHeatingInputControl.MinimumSize = New System.Drawing.Size(0, 28)
        Me.roomAirHeatingInputControl.MinValue = 19.0R
        Me.roomAirHeatingInputControl.Name = "roomAirHeatingInputControl"
        Me.roomAirHeatingInputControl.NoValueProvidedText = ""
        Me.roomAirHeatingInputControl.RangeWidth = 70.0!
        Me.roomAirHeatingInputControl.Size = New System.Drawing.Size(267, 28)
        Me.roomAirHeatingInputControl.SpezChar = ""
        Me.roomAirHeatingInputControl.StandardValues = Nothing
        Me.roomAirHeatingInputControl.StandardValuesExclusive = False
        Me.roomAirHeatingInputControl.TabIndex = 8
        Me.roomAirHeatingInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.roomAirHeatingInputControl.Tooltip = ""
        Me.roomAirHeatingInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Temperature
        Me.roomAirHeatingInputControl.UnitWidth = 50.0!
        '
        'waterFlowTemperatureInputControl
        '
        Me.waterFlowTemperatureInputControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.waterFlowTemperatureInputControl.CommentID = ""
        Me.waterFlowTemperatureInputControl.CommentImage = Nothing
        Me.waterFlowTemperatureInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.waterFlowTemperatureInputControl.ExtendedRangeMax = Nothing
        Me.waterFlowTemperatureInputControl.ExtendedRangeMin = Nothing
        Me.waterFlowTemperatureInputControl.InputWidth = 50.0!
        Me.waterFlowTemperatureInputControl.LabelID = "Wasser-Vorlauf"
        Me.waterFlowTemperatureInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 5, 0, 6)
        Me.waterFlowTemperatureInputControl.LabelWidth = 154.0!
        Me.waterFlowTemperatureInputControl.Location = New System.Drawing.Point(3, 71)
        Me.waterFlowTemperatureInputControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.waterFlowTemperatureInputControl.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.waterFlowTemperatureInputControl.MaxValue = 20.0R
        Me.waterFlowTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 28)
        Me.waterFlowTemperatureInputControl.MinValue = 10.0R
        Me.waterFlowTemperatureInputControl.Name = "waterFlowTemperatureInputControl"
        Me.waterFlowTemperatureInputControl.RangeWidth = 70.0!
        Me.waterFlowTemperatureInputControl.Size = New System.Drawing.Size(457, 28)
        Me.waterFlowTemperatureInputControl.SpezChar = ""
        Me.waterFlowTemperatureInputControl.StandardValues = Nothing
        Me.waterFlowTemperatureInputControl.StandardValuesExclusive = False
        Me.waterFlowTemperatureInputControl.TabIndex = 4
        Me.waterFlowTemperatureInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.waterFlowTemperatureInputControl.Tooltip = ""
        Me.waterFlowTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Temperature
        Me.waterFlowTemperatureInputControl.UnitWidth = 34.0!
        '
        'totalThermalCapacityHeatingInputControl
        '
        Me.totalThermalCapacityHeatingInputControl.CommentID = ""
        Me.totalThermalCapacityHeatingInputControl.CommentImage = Nothing
        Me.totalThermalCapacityHeatingInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.totalThermalCapacityHeatingInputControl.Enabled = False
        Me.totalThermalCapacityHeatingInputControl.ExtendedRangeMax = Nothing
        Me.totalThermalCapacityHeatingInputControl.ExtendedRangeMin = Nothing
        Me.totalThermalCapacityHeatingInputControl.InputWidth = 50.0!
        Me.totalThermalCapacityHeatingInputControl.LabelID = "Primärluft"
        Me.totalThermalCapacityHeatingInputControl.LabelIsVisible = False
        Me.totalThermalCapacityHeatingInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 5, 0, 6)
        Me.totalThermalCapacityHeatingInputControl.LabelWidth = 10.0!
        Me.totalThermalCapacityHeatingInputControl.Location = New System.Drawing.Point(466, 109)
        Me.totalThermalCapacityHeatingInputControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.totalThermalCapacityHeatingInputControl.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.totalThermalCapacityHeatingInputControl.MaxValue = 150.0R
        Me.totalThermalCapacityHeatingInputControl.MinimumSize = New System.Drawing.Size(0, 28)
        Me.totalThermalCapacityHeatingInputControl.MinValue = 30.0R
        Me.totalThermalCapacityHeatingInputControl.Name = "totalThermalCapacityHeatingInputControl"
        Me.totalThermalCapacityHeatingInputControl.NoValueProvidedText = ""
        Me.totalThermalCapacityHeatingInputControl.RangeWidth = 100.0!
        Me.totalThermalCapacityHeatingInputControl.Size = New System.Drawing.Size(267, 28)
        Me.totalThermalCapacityHeatingInputControl.SpezChar = ""
        Me.totalThermalCapacityHeatingInputControl.StandardValues = Nothing
        Me.totalThermalCapacityHeatingInputControl.StandardValuesExclusive = False
        Me.totalThermalCapacityHeatingInputControl.TabIndex = 7
        Me.totalThermalCapacityHeatingInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.totalThermalCapacityHeatingInputControl.Tooltip = ""
        Me.totalThermalCapacityHeatingInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Heating
        Me.totalThermalCapacityHeatingInputControl.UnitWidth = 50.0!
        Me.totalThermalCapacityHeatingInputControl.Visible = False
        '
        'roomAirTemperatureInputControl
        '
        Me.roomAirTemperatureInputControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.roomAirTemperatureInputControl.CommentID = ""
        Me.roomAirTemperatureInputControl.CommentImage = Nothing
        Me.roomAirTemperatureInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.roomAirTemperatureInputControl.ExtendedRangeMax = Nothing
        Me.roomAirTemperatureInputControl.ExtendedRangeMin = Nothing
        Me.roomAirTemperatureInputControl.InputWidth = 50.0!
        Me.roomAirTemperatureInputControl.LabelID = "Raumluft"
        Me.roomAirTemperatureInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 5, 0, 6)
        Me.roomAirTemperatureInputControl.LabelWidth = 154.0!
        Me.roomAirTemperatureInputControl.Location = New System.Drawing.Point(3, 147)
        Me.roomAirTemperatureInputControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.roomAirTemperatureInputControl.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.roomAirTemperatureInputControl.MaxValue = 27.0R
        Me.roomAirTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 28)
        Me.roomAirTemperatureInputControl.MinValue = 19.0R
        Me.roomAirTemperatureInputControl.Name = "roomAirTemperatureInputControl"
        Me.roomAirTemperatureInputControl.NoValueProvidedText = ""
        Me.roomAirTemperatureInputControl.RangeWidth = 70.0!
        Me.roomAirTemperatureInputControl.Size = New System.Drawing.Size(457, 28)
        Me.roomAirTemperatureInputControl.SpezChar = ""
        Me.roomAirTemperatureInputControl.StandardValues = Nothing
        Me.roomAirTemperatureInputControl.StandardValuesExclusive = False
        Me.roomAirTemperatureInputControl.TabIndex = 5
        Me.roomAirTemperatureInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.roomAirTemperatureInputControl.Tooltip = ""
        Me.roomAirTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Temperature
        Me.roomAirTemperatureInputControl.UnitWidth = 34.0!
        '
        'waterFlowHeatingInputControl
        '
        Me.waterFlowHeatingInputControl.CommentID = ""
        Me.waterFlowHeatingInputControl.CommentImage = Nothing
        Me.waterFlowHeatingInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.waterFlowHeatingInputControl.Enabled = False
        Me.waterFlowHeatingInputControl.ExtendedRangeMax = Nothing
        Me.waterFlowHeatingInputControl.ExtendedRangeMin = Nothing
        Me.waterFlowHeatingInputControl.InputWidth = 50.0!
        Me.waterFlowHeatingInputControl.LabelID = "Primärluft"
        Me.waterFlowHeatingInputControl.LabelIsVisible = False
        Me.waterFlowHeatingInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 5, 0, 6)
        Me.waterFlowHeatingInputControl.LabelWidth = 10.0!
        Me.waterFlowHeatingInputControl.Location = New System.Drawing.Point(466, 71)
        Me.waterFlowHeatingInputControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.waterFlowHeatingInputControl.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.waterFlowHeatingInputControl.MaxValue = 90.0R
        Me.waterFlowHeatingInputControl.MinimumSize = New System.Drawing.Size(0, 28)
        Me.waterFlowHeatingInputControl.MinValue = 35.0R
        Me.waterFlowHeatingInputControl.Name = "waterFlowHeatingInputControl"
        Me.waterFlowHeatingInputControl.NoValueProvidedText = ""
        Me.waterFlowHeatingInputControl.RangeWidth = 80.0!
        Me.waterFlowHeatingInputControl.Size = New System.Drawing.Size(267, 28)
        Me.waterFlowHeatingInputControl.SpezChar = ""
        Me.waterFlowHeatingInputControl.StandardValues = Nothing
        Me.waterFlowHeatingInputControl.StandardValuesExclusive = False
        Me.waterFlowHeatingInputControl.TabIndex = 8
        Me.waterFlowHeatingInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.waterFlowHeatingInputControl.Tooltip = ""
        Me.waterFlowHeatingInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Temperature
        Me.waterFlowHeatingInputControl.UnitWidth = 50.0!
        '
        'totalThermalCapacityInputControl
        '
        Me.totalThermalCapacityInputControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.totalThermalCapacityInputControl.CommentID = ""
        Me.totalThermalCapacityInputControl.CommentImage = Nothing
        Me.totalThermalCapacityInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.totalThermalCapacityInputControl.ExtendedRangeMax = Nothing
        Me.totalThermalCapacityInputControl.ExtendedRangeMin = Nothing
        Me.totalThermalCapacityInputControl.InputWidth = 50.0!
        Me.totalThermalCapacityInputControl.LabelID = "Thermische Gesamtleistung"
        Me.totalThermalCapacityInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 5, 0, 6)
        Me.totalThermalCapacityInputControl.LabelWidth = 154.0!
        Me.totalThermalCapacityInputControl.Location = New System.Drawing.Point(3, 109)
        Me.totalThermalCapacityInputControl.Margin = New System.Windows.Forms.Padding(3, 5, 3, 5)
        Me.totalThermalCapacityInputControl.MaximumSize = New System.Drawing.Size(11667, 28)
        Me.totalThermalCapacityInputControl.MaxValue = 150.0R
        Me.totalThermalCapacityInputControl.MinimumSize = New System.Drawing.Size(0, 28)
        Me.totalThermalCapacityInputControl.MinValue = 30.0R
        Me.totalThermalCapacityInputControl.Name = "totalThermalCapacityInputControl"
        Me.totalThermalCapacityInputControl.NoValueProvidedText = ""
        Me.totalThermalCapacityInputControl.RangeWidth = 110.0!
        Me.totalThermalCapacityInputControl.Size = New System.Drawing.Size(457, 28)
        Me.totalThermalCapacityInputControl.SpezChar = ""
        Me.totalThermalCapacityInputControl.StandardValues = Nothing
        Me.totalThermalCapacityInputControl.StandardValuesExclusive = False
        Me.totalThermalCapacityInputControl.TabIndex = 6
        Me.totalThermalCapacityInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        Me.totalThermalCapacityInputControl.Tooltip = ""
        Me.totalThermalCapacityInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Heating
        Me.totalThermalCapacityInputControl.UnitWidth = 34.0!
        Me.totalThermalCapacityInputControl.Visible = False
        '
        'PerformanceDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "PerformanceDataControl"
        Me.Size = New System.Drawing.Size(806, 245)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        Me.groupControl.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.Cooling.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OperationHeating.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents primaryAirTemperatureInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents waterFlowTemperatureInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents humidityInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents totalThermalCapacityInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents roomAirTemperatureInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents roomAirHeatingInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents waterFlowHeatingInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents primaryAirHeatingInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents totalThermalCapacityHeatingInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents OperationHeating As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Cooling As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

End Class
