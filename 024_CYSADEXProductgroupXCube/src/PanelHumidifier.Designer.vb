<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PanelHumidifier
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PanelHumidifier))
        Me.tlpHumidifier = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.icIntakeTemperature = New CYSADEX.Core.Forms.InputControl()
        Me.icIntakeRelativeHumidity = New CYSADEX.Core.Forms.InputControl()
        Me.icIntakeAbsoluteHumidity = New CYSADEX.Core.Forms.InputControl()
        Me.lblRelativeHumidity = New DevExpress.XtraEditors.LabelControl()
        Me.lblAbsoluteHumidity = New DevExpress.XtraEditors.LabelControl()
        Me.lblAirIntake = New DevExpress.XtraEditors.LabelControl()
        Me.lblAirTemperature = New DevExpress.XtraEditors.LabelControl()
        Me.icOutletAbsoluteHumidity = New CYSADEX.Core.Forms.InputControl()
        Me.icOutletRelativeHumidity = New CYSADEX.Core.Forms.InputControl()
        Me.icOutletTemperature = New CYSADEX.Core.Forms.InputControl()
        Me.lblAirSeperator = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblAirOutlet = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.rbgHumidifier = New DevExpress.XtraEditors.RadioGroup()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.grpHumidifier = New DevExpress.XtraEditors.GroupControl()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkTakeWRGData = New DevExpress.XtraEditors.CheckEdit()
        Me.tlpHumidifier.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.rbgHumidifier.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpHumidifier, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHumidifier.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.chkTakeWRGData.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpHumidifier
        '
        Me.tlpHumidifier.AutoSize = True
        Me.tlpHumidifier.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpHumidifier.ColumnCount = 4
        Me.tlpHumidifier.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpHumidifier.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpHumidifier.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpHumidifier.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpHumidifier.Controls.Add(Me.LabelControl2, 2, 3)
        Me.tlpHumidifier.Controls.Add(Me.icIntakeTemperature, 1, 1)
        Me.tlpHumidifier.Controls.Add(Me.icIntakeRelativeHumidity, 1, 2)
        Me.tlpHumidifier.Controls.Add(Me.icIntakeAbsoluteHumidity, 1, 3)
        Me.tlpHumidifier.Controls.Add(Me.lblRelativeHumidity, 0, 2)
        Me.tlpHumidifier.Controls.Add(Me.lblAbsoluteHumidity, 0, 3)
        Me.tlpHumidifier.Controls.Add(Me.lblAirIntake, 1, 0)
        Me.tlpHumidifier.Controls.Add(Me.lblAirTemperature, 0, 1)
        Me.tlpHumidifier.Controls.Add(Me.icOutletAbsoluteHumidity, 3, 3)
        Me.tlpHumidifier.Controls.Add(Me.icOutletRelativeHumidity, 3, 2)
        Me.tlpHumidifier.Controls.Add(Me.icOutletTemperature, 3, 1)
        Me.tlpHumidifier.Controls.Add(Me.lblAirSeperator, 2, 1)
        Me.tlpHumidifier.Controls.Add(Me.LabelControl1, 2, 2)
        Me.tlpHumidifier.Controls.Add(Me.lblAirOutlet, 3, 0)
        Me.tlpHumidifier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpHumidifier.Location = New System.Drawing.Point(173, 3)
        Me.tlpHumidifier.Name = "tlpHumidifier"
        Me.tlpHumidifier.RowCount = 4
        Me.tlpHumidifier.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpHumidifier.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpHumidifier.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpHumidifier.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpHumidifier.Size = New System.Drawing.Size(274, 118)
        Me.tlpHumidifier.TabIndex = 0
        '
        'LabelControl2
        '
        Me.LabelControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelControl2.Location = New System.Drawing.Point(181, 82)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(4, 13)
        Me.LabelControl2.TabIndex = 17
        Me.LabelControl2.Text = "/"
        '
        'icIntakeTemperature
        '
        Me.icIntakeTemperature.AutoSize = True
        Me.icIntakeTemperature.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icIntakeTemperature.CommentID = ""
        Me.icIntakeTemperature.CommentImage = Nothing
        Me.icIntakeTemperature.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icIntakeTemperature.CommentToolTipType = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icIntakeTemperature.CustomDecimalPrecision = 1
        Me.icIntakeTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icIntakeTemperature.ExtendedRangeMax = Nothing
        Me.icIntakeTemperature.ExtendedRangeMin = Nothing
        Me.icIntakeTemperature.InputWidth = 50.0!
        Me.icIntakeTemperature.LabelID = ""
        Me.icIntakeTemperature.LabelWidth = 0.0!
        Me.icIntakeTemperature.Location = New System.Drawing.Point(95, 22)
        Me.icIntakeTemperature.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icIntakeTemperature.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icIntakeTemperature.Name = "icIntakeTemperature"
        Me.icIntakeTemperature.NoValueProvidedText = ""
        Me.icIntakeTemperature.RangeIsVisible = False
        Me.icIntakeTemperature.RangeWidth = 0.0!
        Me.icIntakeTemperature.Size = New System.Drawing.Size(80, 24)
        Me.icIntakeTemperature.SpezChar = ""
        Me.icIntakeTemperature.StandardValues = Nothing
        Me.icIntakeTemperature.StandardValuesExclusive = False
        Me.icIntakeTemperature.TabIndex = 9
        Me.icIntakeTemperature.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icIntakeTemperature.Tooltip = ""
        Me.icIntakeTemperature.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icIntakeTemperature.Unit = Tools.Interchange.clsUnits.eUnit.unit_degree_kelvin
        Me.icIntakeTemperature.UnitWidth = 50.0!
        '
        'icIntakeRelativeHumidity
        '
        Me.icIntakeRelativeHumidity.AutoSize = True
        Me.icIntakeRelativeHumidity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icIntakeRelativeHumidity.CommentID = ""
        Me.icIntakeRelativeHumidity.CommentImage = Nothing
        Me.icIntakeRelativeHumidity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icIntakeRelativeHumidity.CommentToolTipType = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icIntakeRelativeHumidity.CustomDecimalPrecision = 0
        Me.icIntakeRelativeHumidity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icIntakeRelativeHumidity.ExtendedRangeMax = Nothing
        Me.icIntakeRelativeHumidity.ExtendedRangeMin = Nothing
        Me.icIntakeRelativeHumidity.InputWidth = 50.0!
        Me.icIntakeRelativeHumidity.LabelID = ""
        Me.icIntakeRelativeHumidity.LabelWidth = 0.0!
        Me.icIntakeRelativeHumidity.Location = New System.Drawing.Point(95, 52)
        Me.icIntakeRelativeHumidity.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icIntakeRelativeHumidity.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icIntakeRelativeHumidity.Name = "icIntakeRelativeHumidity"
        Me.icIntakeRelativeHumidity.NoValueProvidedText = ""
        Me.icIntakeRelativeHumidity.RangeIsVisible = False
        Me.icIntakeRelativeHumidity.RangeWidth = 0.0!
        Me.icIntakeRelativeHumidity.Size = New System.Drawing.Size(80, 24)
        Me.icIntakeRelativeHumidity.SpezChar = ""
        Me.icIntakeRelativeHumidity.StandardValues = Nothing
        Me.icIntakeRelativeHumidity.StandardValuesExclusive = False
        Me.icIntakeRelativeHumidity.TabIndex = 11
        Me.icIntakeRelativeHumidity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icIntakeRelativeHumidity.Tooltip = ""
        Me.icIntakeRelativeHumidity.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icIntakeRelativeHumidity.Unit = Tools.Interchange.clsUnits.eUnit.unit_percent
        Me.icIntakeRelativeHumidity.UnitWidth = 50.0!
        '
        'icIntakeAbsoluteHumidity
        '
        Me.icIntakeAbsoluteHumidity.AutoSize = True
        Me.icIntakeAbsoluteHumidity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icIntakeAbsoluteHumidity.CommentID = ""
        Me.icIntakeAbsoluteHumidity.CommentImage = Nothing
        Me.icIntakeAbsoluteHumidity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icIntakeAbsoluteHumidity.CommentToolTipType = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icIntakeAbsoluteHumidity.CustomDecimalPrecision = 0
        Me.icIntakeAbsoluteHumidity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icIntakeAbsoluteHumidity.ExtendedRangeMax = Nothing
        Me.icIntakeAbsoluteHumidity.ExtendedRangeMin = Nothing
        Me.icIntakeAbsoluteHumidity.InputWidth = 50.0!
        Me.icIntakeAbsoluteHumidity.LabelID = ""
        Me.icIntakeAbsoluteHumidity.LabelWidth = 0.0!
        Me.icIntakeAbsoluteHumidity.Location = New System.Drawing.Point(95, 82)
        Me.icIntakeAbsoluteHumidity.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icIntakeAbsoluteHumidity.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icIntakeAbsoluteHumidity.Name = "icIntakeAbsoluteHumidity"
        Me.icIntakeAbsoluteHumidity.NoValueProvidedText = ""
        Me.icIntakeAbsoluteHumidity.RangeIsVisible = False
        Me.icIntakeAbsoluteHumidity.RangeWidth = 0.0!
        Me.icIntakeAbsoluteHumidity.Size = New System.Drawing.Size(80, 24)
        Me.icIntakeAbsoluteHumidity.SpezChar = ""
        Me.icIntakeAbsoluteHumidity.StandardValues = Nothing
        Me.icIntakeAbsoluteHumidity.StandardValuesExclusive = False
        Me.icIntakeAbsoluteHumidity.TabIndex = 13
        Me.icIntakeAbsoluteHumidity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icIntakeAbsoluteHumidity.Tooltip = ""
        Me.icIntakeAbsoluteHumidity.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icIntakeAbsoluteHumidity.Unit = Tools.Interchange.clsUnits.eUnit.unit_percent
        Me.icIntakeAbsoluteHumidity.UnitWidth = 50.0!
        '
        'lblRelativeHumidity
        '
        Me.lblRelativeHumidity.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblRelativeHumidity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRelativeHumidity.Location = New System.Drawing.Point(3, 52)
        Me.lblRelativeHumidity.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblRelativeHumidity.Name = "lblRelativeHumidity"
        Me.lblRelativeHumidity.Size = New System.Drawing.Size(78, 15)
        Me.lblRelativeHumidity.TabIndex = 3
        Me.lblRelativeHumidity.Text = "relative Feuchte"
        '
        'lblAbsoluteHumidity
        '
        Me.lblAbsoluteHumidity.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblAbsoluteHumidity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAbsoluteHumidity.Location = New System.Drawing.Point(3, 82)
        Me.lblAbsoluteHumidity.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblAbsoluteHumidity.Name = "lblAbsoluteHumidity"
        Me.lblAbsoluteHumidity.Size = New System.Drawing.Size(86, 15)
        Me.lblAbsoluteHumidity.TabIndex = 4
        Me.lblAbsoluteHumidity.Text = "absolute  Feuchte"
        '
        'lblAirIntake
        '
        Me.lblAirIntake.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblAirIntake.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblAirIntake.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAirIntake.Location = New System.Drawing.Point(95, 3)
        Me.lblAirIntake.Name = "lblAirIntake"
        Me.lblAirIntake.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblAirIntake.Size = New System.Drawing.Size(45, 13)
        Me.lblAirIntake.TabIndex = 7
        Me.lblAirIntake.Text = "Eintritt"
        '
        'lblAirTemperature
        '
        Me.lblAirTemperature.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblAirTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAirTemperature.Location = New System.Drawing.Point(3, 22)
        Me.lblAirTemperature.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblAirTemperature.Name = "lblAirTemperature"
        Me.lblAirTemperature.Size = New System.Drawing.Size(56, 15)
        Me.lblAirTemperature.TabIndex = 2
        Me.lblAirTemperature.Text = "Temperatur"
        '
        'icOutletAbsoluteHumidity
        '
        Me.icOutletAbsoluteHumidity.AutoSize = True
        Me.icOutletAbsoluteHumidity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icOutletAbsoluteHumidity.CommentID = ""
        Me.icOutletAbsoluteHumidity.CommentImage = Nothing
        Me.icOutletAbsoluteHumidity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icOutletAbsoluteHumidity.CommentToolTipType = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icOutletAbsoluteHumidity.CustomDecimalPrecision = 0
        Me.icOutletAbsoluteHumidity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icOutletAbsoluteHumidity.ExtendedRangeMax = Nothing
        Me.icOutletAbsoluteHumidity.ExtendedRangeMin = Nothing
        Me.icOutletAbsoluteHumidity.InputWidth = 50.0!
        Me.icOutletAbsoluteHumidity.LabelID = ""
        Me.icOutletAbsoluteHumidity.LabelWidth = 0.0!
        Me.icOutletAbsoluteHumidity.Location = New System.Drawing.Point(191, 82)
        Me.icOutletAbsoluteHumidity.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icOutletAbsoluteHumidity.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icOutletAbsoluteHumidity.Name = "icOutletAbsoluteHumidity"
        Me.icOutletAbsoluteHumidity.NoValueProvidedText = ""
        Me.icOutletAbsoluteHumidity.RangeIsVisible = False
        Me.icOutletAbsoluteHumidity.RangeWidth = 0.0!
        Me.icOutletAbsoluteHumidity.Size = New System.Drawing.Size(80, 24)
        Me.icOutletAbsoluteHumidity.SpezChar = ""
        Me.icOutletAbsoluteHumidity.StandardValues = Nothing
        Me.icOutletAbsoluteHumidity.StandardValuesExclusive = False
        Me.icOutletAbsoluteHumidity.TabIndex = 14
        Me.icOutletAbsoluteHumidity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icOutletAbsoluteHumidity.Tooltip = ""
        Me.icOutletAbsoluteHumidity.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icOutletAbsoluteHumidity.Unit = Tools.Interchange.clsUnits.eUnit.unit_percent
        Me.icOutletAbsoluteHumidity.UnitWidth = 50.0!
        '
        'icOutletRelativeHumidity
        '
        Me.icOutletRelativeHumidity.AutoSize = True
        Me.icOutletRelativeHumidity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icOutletRelativeHumidity.CommentID = ""
        Me.icOutletRelativeHumidity.CommentImage = Nothing
        Me.icOutletRelativeHumidity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icOutletRelativeHumidity.CommentToolTipType = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icOutletRelativeHumidity.CustomDecimalPrecision = 0
        Me.icOutletRelativeHumidity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icOutletRelativeHumidity.ExtendedRangeMax = Nothing
        Me.icOutletRelativeHumidity.ExtendedRangeMin = Nothing
        Me.icOutletRelativeHumidity.InputWidth = 50.0!
        Me.icOutletRelativeHumidity.LabelID = ""
        Me.icOutletRelativeHumidity.LabelWidth = 0.0!
        Me.icOutletRelativeHumidity.Location = New System.Drawing.Point(191, 52)
        Me.icOutletRelativeHumidity.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icOutletRelativeHumidity.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icOutletRelativeHumidity.Name = "icOutletRelativeHumidity"
        Me.icOutletRelativeHumidity.NoValueProvidedText = ""
        Me.icOutletRelativeHumidity.RangeIsVisible = False
        Me.icOutletRelativeHumidity.RangeWidth = 0.0!
        Me.icOutletRelativeHumidity.Size = New System.Drawing.Size(80, 24)
        Me.icOutletRelativeHumidity.SpezChar = ""
        Me.icOutletRelativeHumidity.StandardValues = Nothing
        Me.icOutletRelativeHumidity.StandardValuesExclusive = False
        Me.icOutletRelativeHumidity.TabIndex = 12
        Me.icOutletRelativeHumidity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icOutletRelativeHumidity.Tooltip = ""
        Me.icOutletRelativeHumidity.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icOutletRelativeHumidity.Unit = Tools.Interchange.clsUnits.eUnit.unit_percent
        Me.icOutletRelativeHumidity.UnitWidth = 50.0!
        '
        'icOutletTemperature
        '
        Me.icOutletTemperature.AutoSize = True
        Me.icOutletTemperature.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icOutletTemperature.CommentID = ""
        Me.icOutletTemperature.CommentImage = Nothing
        Me.icOutletTemperature.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icOutletTemperature.CommentToolTipType = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icOutletTemperature.CustomDecimalPrecision = 1
        Me.icOutletTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icOutletTemperature.ExtendedRangeMax = Nothing
        Me.icOutletTemperature.ExtendedRangeMin = Nothing
        Me.icOutletTemperature.InputWidth = 50.0!
        Me.icOutletTemperature.LabelID = ""
        Me.icOutletTemperature.LabelIsVisible = False
        Me.icOutletTemperature.LabelWidth = 0.0!
        Me.icOutletTemperature.Location = New System.Drawing.Point(191, 22)
        Me.icOutletTemperature.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icOutletTemperature.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icOutletTemperature.Name = "icOutletTemperature"
        Me.icOutletTemperature.NoValueProvidedText = ""
        Me.icOutletTemperature.RangeIsVisible = False
        Me.icOutletTemperature.RangeWidth = 75.0!
        Me.icOutletTemperature.Size = New System.Drawing.Size(80, 24)
        Me.icOutletTemperature.SpezChar = ""
        Me.icOutletTemperature.StandardValues = Nothing
        Me.icOutletTemperature.StandardValuesExclusive = False
        Me.icOutletTemperature.TabIndex = 10
        Me.icOutletTemperature.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icOutletTemperature.Tooltip = ""
        Me.icOutletTemperature.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.icOutletTemperature.Unit = Tools.Interchange.clsUnits.eUnit.unit_degree_kelvin
        Me.icOutletTemperature.UnitWidth = 50.0!
        '
        'lblAirSeperator
        '
        Me.lblAirSeperator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAirSeperator.Location = New System.Drawing.Point(181, 22)
        Me.lblAirSeperator.Name = "lblAirSeperator"
        Me.lblAirSeperator.Size = New System.Drawing.Size(4, 13)
        Me.lblAirSeperator.TabIndex = 15
        Me.lblAirSeperator.Text = "/"
        '
        'LabelControl1
        '
        Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelControl1.Location = New System.Drawing.Point(181, 52)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(4, 13)
        Me.LabelControl1.TabIndex = 16
        Me.LabelControl1.Text = "/"
        '
        'lblAirOutlet
        '
        Me.lblAirOutlet.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblAirOutlet.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblAirOutlet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAirOutlet.Location = New System.Drawing.Point(191, 3)
        Me.lblAirOutlet.Name = "lblAirOutlet"
        Me.lblAirOutlet.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblAirOutlet.Size = New System.Drawing.Size(50, 13)
        Me.lblAirOutlet.TabIndex = 8
        Me.lblAirOutlet.Text = "Austritt"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.rbgHumidifier)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(3, 3)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(164, 118)
        Me.LayoutControl1.TabIndex = 16
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'rbgHumidifier
        '
        Me.rbgHumidifier.EditValue = CType(1US, Short)
        Me.rbgHumidifier.Location = New System.Drawing.Point(2, 2)
        Me.rbgHumidifier.Margin = New System.Windows.Forms.Padding(0)
        Me.rbgHumidifier.MaximumSize = New System.Drawing.Size(160, 70)
        Me.rbgHumidifier.MinimumSize = New System.Drawing.Size(160, 0)
        Me.rbgHumidifier.Name = "rbgHumidifier"
        Me.rbgHumidifier.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rbgHumidifier.Properties.Appearance.Options.UseBackColor = True
        Me.rbgHumidifier.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rbgHumidifier.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(0US, Short), "Kein Dampfbefeuchter"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1US, Short), "Dampfbefeuchter")})
        Me.rbgHumidifier.Size = New System.Drawing.Size(160, 70)
        Me.rbgHumidifier.StyleController = Me.LayoutControl1
        Me.rbgHumidifier.TabIndex = 15
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "LayoutControlGroup1"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(164, 118)
        Me.LayoutControlGroup1.Text = "LayoutControlGroup1"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.rbgHumidifier
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(164, 118)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'grpHumidifier
        '
        Me.grpHumidifier.Controls.Add(Me.btnClose)
        Me.grpHumidifier.Controls.Add(Me.TableLayoutPanel1)
        Me.grpHumidifier.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpHumidifier.Location = New System.Drawing.Point(3, 28)
        Me.grpHumidifier.Name = "grpHumidifier"
        Me.grpHumidifier.Size = New System.Drawing.Size(443, 147)
        Me.grpHumidifier.TabIndex = 1
        Me.grpHumidifier.Text = "Humidifier"
        '
        'btnClose
        '
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.Location = New System.Drawing.Point(397, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(30, 23)
        Me.btnClose.TabIndex = 19
        Me.btnClose.UseVisualStyleBackColor = True
        Me.btnClose.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 170.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.tlpHumidifier, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LayoutControl1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(439, 124)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.grpHumidifier, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.chkTakeWRGData, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(449, 178)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'chkTakeWRGData
        '
        Me.chkTakeWRGData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkTakeWRGData.Location = New System.Drawing.Point(3, 3)
        Me.chkTakeWRGData.Name = "chkTakeWRGData"
        Me.chkTakeWRGData.Properties.Caption = "WRG-Daten verwenden"
        Me.chkTakeWRGData.Size = New System.Drawing.Size(443, 19)
        Me.chkTakeWRGData.TabIndex = 2
        '
        'PanelHumidifier
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Name = "PanelHumidifier"
        Me.Size = New System.Drawing.Size(455, 184)
        Me.tlpHumidifier.ResumeLayout(False)
        Me.tlpHumidifier.PerformLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.rbgHumidifier.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpHumidifier, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHumidifier.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.chkTakeWRGData.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpHumidifier As TableLayoutPanel
    Private WithEvents lblAirTemperature As DevExpress.XtraEditors.LabelControl
    Private WithEvents lblAbsoluteHumidity As DevExpress.XtraEditors.LabelControl
    Private WithEvents lblRelativeHumidity As DevExpress.XtraEditors.LabelControl
    Private WithEvents lblAirIntake As DevExpress.XtraEditors.LabelControl
    Private WithEvents lblAirOutlet As DevExpress.XtraEditors.LabelControl
    Friend WithEvents icOutletTemperature As Core.Forms.InputControl
    Friend WithEvents icIntakeTemperature As Core.Forms.InputControl
    Friend WithEvents icIntakeRelativeHumidity As Core.Forms.InputControl
    Friend WithEvents icOutletRelativeHumidity As Core.Forms.InputControl
    Friend WithEvents icOutletAbsoluteHumidity As Core.Forms.InputControl
    Friend WithEvents icIntakeAbsoluteHumidity As Core.Forms.InputControl
    Friend WithEvents grpHumidifier As DevExpress.XtraEditors.GroupControl
    Private WithEvents rbgHumidifier As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblAirSeperator As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnClose As Button

    Friend WithEvents chkTakeWRGData As DevExpress.XtraEditors.CheckEdit
End Class
