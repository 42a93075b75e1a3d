<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PanelHeaterCooler
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tlpPanelHeater = New System.Windows.Forms.TableLayoutPanel()
        Me.grpHeaterPWW = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.grpPWWAir = New DevExpress.XtraEditors.GroupControl()
        Me.downstreamTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPWWAirTemperature = New DevExpress.XtraEditors.LabelControl()
        Me.lblPWWAirRelHumidity = New DevExpress.XtraEditors.LabelControl()
        Me.lblPWWAirSeperator = New DevExpress.XtraEditors.LabelControl()
        Me.icPWWAirOutletTemperature = New CYSADEX.Core.Forms.InputControl()
        Me.icPWWAirIntakeTemperature = New CYSADEX.Core.Forms.InputControl()
        Me.icPWWAirRelHumidity = New CYSADEX.Core.Forms.InputControl()
        Me.lblPWWAirIntake = New DevExpress.XtraEditors.LabelControl()
        Me.lblPWWAirOutlet = New DevExpress.XtraEditors.LabelControl()
        Me.chkPWWTakeWRGData = New DevExpress.XtraEditors.CheckEdit()
        Me.grpPWWMedium = New DevExpress.XtraEditors.GroupControl()
        Me.mediaTableLayoutPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.icPWWMediumGlycolPart = New CYSADEX.Core.Forms.InputControl()
        Me.PWWmediaTempEInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.lblPWWMediumTemperature = New DevExpress.XtraEditors.LabelControl()
        Me.PWWmediaTempAInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.lblPWWMediumGlycolPart = New DevExpress.XtraEditors.LabelControl()
        Me.lblPWWMediumSeperator = New DevExpress.XtraEditors.LabelControl()
        Me.lblPWWMediumIntake = New DevExpress.XtraEditors.LabelControl()
        Me.lblPWWMediumOutlet = New DevExpress.XtraEditors.LabelControl()
        Me.grpCoolerPKWmodul = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.grpPKWMedium = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.PKWmediaTempEInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.lblPKWMediumTemperature = New DevExpress.XtraEditors.LabelControl()
        Me.PKWmediaTempAInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.icPKWMediumGlycolPart = New CYSADEX.Core.Forms.InputControl()
        Me.lblPKWMediumGlycolPart = New DevExpress.XtraEditors.LabelControl()
        Me.lblPKWMediumSeperator = New DevExpress.XtraEditors.LabelControl()
        Me.lblPKWMediumIntake = New DevExpress.XtraEditors.LabelControl()
        Me.lblPKWMediumOutlet = New DevExpress.XtraEditors.LabelControl()
        Me.chkPKWTakeWRGData = New DevExpress.XtraEditors.CheckEdit()
        Me.grpPKWAir = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblPKWAirTemperature = New DevExpress.XtraEditors.LabelControl()
        Me.lblPKWAirRelHumidity = New DevExpress.XtraEditors.LabelControl()
        Me.lblPKWAirSeperator = New DevExpress.XtraEditors.LabelControl()
        Me.icPKWAirOutletTemperature = New CYSADEX.Core.Forms.InputControl()
        Me.icPKWAirIntakeTemperature = New CYSADEX.Core.Forms.InputControl()
        Me.icPKWAirRelHumidity = New CYSADEX.Core.Forms.InputControl()
        Me.lblPKWAirIntake = New DevExpress.XtraEditors.LabelControl()
        Me.lblPKWAirOutlet = New DevExpress.XtraEditors.LabelControl()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkHeaterPWWCoolerPKW = New DevExpress.XtraEditors.CheckEdit()
        Me.chkNoHeater = New DevExpress.XtraEditors.CheckEdit()
        Me.chkHeaterPWWModul = New DevExpress.XtraEditors.CheckEdit()
        Me.chkElectroHeater = New DevExpress.XtraEditors.CheckEdit()
        Me.chkHeaterPWWDuct = New DevExpress.XtraEditors.CheckEdit()
        Me.tlpPanelHeater.SuspendLayout()
        CType(Me.grpHeaterPWW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHeaterPWW.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.grpPWWAir, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPWWAir.SuspendLayout()
        Me.downstreamTableLayoutPanel.SuspendLayout()
        CType(Me.chkPWWTakeWRGData.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpPWWMedium, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPWWMedium.SuspendLayout()
        Me.mediaTableLayoutPanel.SuspendLayout()
        CType(Me.grpCoolerPKWmodul, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCoolerPKWmodul.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.grpPKWMedium, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPKWMedium.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.chkPKWTakeWRGData.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpPKWAir, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpPKWAir.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.chkHeaterPWWCoolerPKW.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkNoHeater.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHeaterPWWModul.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkElectroHeater.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkHeaterPWWDuct.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpPanelHeater
        '
        Me.tlpPanelHeater.AutoSize = True
        Me.tlpPanelHeater.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpPanelHeater.ColumnCount = 3
        Me.tlpPanelHeater.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 131.0!))
        Me.tlpPanelHeater.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpPanelHeater.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpPanelHeater.Controls.Add(Me.grpHeaterPWW, 1, 1)
        Me.tlpPanelHeater.Controls.Add(Me.grpCoolerPKWmodul, 1, 2)
        Me.tlpPanelHeater.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.tlpPanelHeater.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpPanelHeater.Location = New System.Drawing.Point(0, 0)
        Me.tlpPanelHeater.Name = "tlpPanelHeater"
        Me.tlpPanelHeater.RowCount = 3
        Me.tlpPanelHeater.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPanelHeater.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPanelHeater.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpPanelHeater.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpPanelHeater.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpPanelHeater.Size = New System.Drawing.Size(671, 326)
        Me.tlpPanelHeater.TabIndex = 0
        '
        'grpHeaterPWW
        '
        Me.tlpPanelHeater.SetColumnSpan(Me.grpHeaterPWW, 2)
        Me.grpHeaterPWW.Controls.Add(Me.TableLayoutPanel4)
        Me.grpHeaterPWW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpHeaterPWW.Location = New System.Drawing.Point(134, 3)
        Me.grpHeaterPWW.Margin = New System.Windows.Forms.Padding(3, 3, 5, 3)
        Me.grpHeaterPWW.Name = "grpHeaterPWW"
        Me.grpHeaterPWW.Size = New System.Drawing.Size(532, 157)
        Me.grpHeaterPWW.TabIndex = 1
        Me.grpHeaterPWW.Text = "Heater PWW"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.grpPWWAir, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.chkPWWTakeWRGData, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.grpPWWMedium, 1, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(528, 134)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'grpPWWAir
        '
        Me.grpPWWAir.AutoSize = True
        Me.grpPWWAir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpPWWAir.Controls.Add(Me.downstreamTableLayoutPanel)
        Me.grpPWWAir.Location = New System.Drawing.Point(3, 28)
        Me.grpPWWAir.Name = "grpPWWAir"
        Me.grpPWWAir.Size = New System.Drawing.Size(258, 103)
        Me.grpPWWAir.TabIndex = 2
        Me.grpPWWAir.Text = "Luftseitig"
        '
        'downstreamTableLayoutPanel
        '
        Me.downstreamTableLayoutPanel.AutoSize = True
        Me.downstreamTableLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.downstreamTableLayoutPanel.ColumnCount = 4
        Me.downstreamTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.downstreamTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.downstreamTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.downstreamTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.downstreamTableLayoutPanel.Controls.Add(Me.lblPWWAirTemperature, 0, 1)
        Me.downstreamTableLayoutPanel.Controls.Add(Me.lblPWWAirRelHumidity, 0, 2)
        Me.downstreamTableLayoutPanel.Controls.Add(Me.lblPWWAirSeperator, 2, 1)
        Me.downstreamTableLayoutPanel.Controls.Add(Me.icPWWAirOutletTemperature, 3, 1)
        Me.downstreamTableLayoutPanel.Controls.Add(Me.icPWWAirIntakeTemperature, 1, 1)
        Me.downstreamTableLayoutPanel.Controls.Add(Me.icPWWAirRelHumidity, 1, 2)
        Me.downstreamTableLayoutPanel.Controls.Add(Me.lblPWWAirIntake, 1, 0)
        Me.downstreamTableLayoutPanel.Controls.Add(Me.lblPWWAirOutlet, 3, 0)
        Me.downstreamTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.downstreamTableLayoutPanel.Location = New System.Drawing.Point(2, 21)
        Me.downstreamTableLayoutPanel.MinimumSize = New System.Drawing.Size(0, 80)
        Me.downstreamTableLayoutPanel.Name = "downstreamTableLayoutPanel"
        Me.downstreamTableLayoutPanel.RowCount = 3
        Me.downstreamTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.downstreamTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.downstreamTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.downstreamTableLayoutPanel.Size = New System.Drawing.Size(254, 80)
        Me.downstreamTableLayoutPanel.TabIndex = 0
        '
        'lblPWWAirTemperature
        '
        Me.lblPWWAirTemperature.Location = New System.Drawing.Point(3, 22)
        Me.lblPWWAirTemperature.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblPWWAirTemperature.Name = "lblPWWAirTemperature"
        Me.lblPWWAirTemperature.Size = New System.Drawing.Size(68, 15)
        Me.lblPWWAirTemperature.TabIndex = 0
        Me.lblPWWAirTemperature.Text = "Temperaturen"
        '
        'lblPWWAirRelHumidity
        '
        Me.lblPWWAirRelHumidity.Location = New System.Drawing.Point(3, 52)
        Me.lblPWWAirRelHumidity.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblPWWAirRelHumidity.Name = "lblPWWAirRelHumidity"
        Me.lblPWWAirRelHumidity.Size = New System.Drawing.Size(58, 15)
        Me.lblPWWAirRelHumidity.TabIndex = 6
        Me.lblPWWAirRelHumidity.Text = "rel. Feuchte"
        '
        'lblPWWAirSeperator
        '
        Me.lblPWWAirSeperator.Location = New System.Drawing.Point(162, 22)
        Me.lblPWWAirSeperator.Name = "lblPWWAirSeperator"
        Me.lblPWWAirSeperator.Size = New System.Drawing.Size(4, 13)
        Me.lblPWWAirSeperator.TabIndex = 4
        Me.lblPWWAirSeperator.Text = "/"
        '
        'icPWWAirOutletTemperature
        '
        Me.icPWWAirOutletTemperature.AutoSize = True
        Me.icPWWAirOutletTemperature.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icPWWAirOutletTemperature.CommentID = ""
        Me.icPWWAirOutletTemperature.CommentImage = Nothing
        Me.icPWWAirOutletTemperature.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icPWWAirOutletTemperature.CustomDecimalPrecision = 1
        Me.icPWWAirOutletTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icPWWAirOutletTemperature.ExtendedRangeMax = Nothing
        Me.icPWWAirOutletTemperature.ExtendedRangeMin = Nothing
        Me.icPWWAirOutletTemperature.InputWidth = 50.0!
        Me.icPWWAirOutletTemperature.LabelID = ""
        Me.icPWWAirOutletTemperature.LabelIsVisible = False
        Me.icPWWAirOutletTemperature.LabelWidth = 0.0!
        Me.icPWWAirOutletTemperature.Location = New System.Drawing.Point(172, 22)
        Me.icPWWAirOutletTemperature.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icPWWAirOutletTemperature.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icPWWAirOutletTemperature.Name = "icPWWAirOutletTemperature"
        Me.icPWWAirOutletTemperature.NoValueProvidedText = ""
        Me.icPWWAirOutletTemperature.RangeIsVisible = False
        Me.icPWWAirOutletTemperature.RangeWidth = 75.0!
        Me.icPWWAirOutletTemperature.Size = New System.Drawing.Size(80, 24)
        Me.icPWWAirOutletTemperature.SpezChar = ""
        Me.icPWWAirOutletTemperature.StandardValues = Nothing
        Me.icPWWAirOutletTemperature.StandardValuesExclusive = False
        Me.icPWWAirOutletTemperature.TabIndex = 2
        Me.icPWWAirOutletTemperature.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icPWWAirOutletTemperature.Tooltip = ""
        Me.icPWWAirOutletTemperature.Unit = Tools.Interchange.clsUnits.eUnit.uTemperature
        Me.icPWWAirOutletTemperature.UnitWidth = 50.0!
        Me.icPWWAirOutletTemperature.ValidateWhenTextChanged = True
        '
        'icPWWAirIntakeTemperature
        '
        Me.icPWWAirIntakeTemperature.AutoSize = True
        Me.icPWWAirIntakeTemperature.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icPWWAirIntakeTemperature.CommentID = ""
        Me.icPWWAirIntakeTemperature.CommentImage = Nothing
        Me.icPWWAirIntakeTemperature.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icPWWAirIntakeTemperature.CustomDecimalPrecision = 1
        Me.icPWWAirIntakeTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icPWWAirIntakeTemperature.Enabled = False
        Me.icPWWAirIntakeTemperature.ExtendedRangeMax = Nothing
        Me.icPWWAirIntakeTemperature.ExtendedRangeMin = Nothing
        Me.icPWWAirIntakeTemperature.InputWidth = 50.0!
        Me.icPWWAirIntakeTemperature.IsOptional = True
        Me.icPWWAirIntakeTemperature.LabelID = ""
        Me.icPWWAirIntakeTemperature.LabelWidth = 0.0!
        Me.icPWWAirIntakeTemperature.Location = New System.Drawing.Point(77, 22)
        Me.icPWWAirIntakeTemperature.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icPWWAirIntakeTemperature.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icPWWAirIntakeTemperature.Name = "icPWWAirIntakeTemperature"
        Me.icPWWAirIntakeTemperature.NoValueProvidedText = ""
        Me.icPWWAirIntakeTemperature.RangeIsVisible = False
        Me.icPWWAirIntakeTemperature.RangeWidth = 0.0!
        Me.icPWWAirIntakeTemperature.Size = New System.Drawing.Size(80, 24)
        Me.icPWWAirIntakeTemperature.SpezChar = ""
        Me.icPWWAirIntakeTemperature.StandardValues = Nothing
        Me.icPWWAirIntakeTemperature.StandardValuesExclusive = False
        Me.icPWWAirIntakeTemperature.TabIndex = 0
        Me.icPWWAirIntakeTemperature.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icPWWAirIntakeTemperature.Tooltip = ""
        Me.icPWWAirIntakeTemperature.Unit = Tools.Interchange.clsUnits.eUnit.uTemperature
        Me.icPWWAirIntakeTemperature.UnitWidth = 50.0!
        Me.icPWWAirIntakeTemperature.ValidateWhenTextChanged = True
        '
        'icPWWAirRelHumidity
        '
        Me.icPWWAirRelHumidity.AutoSize = True
        Me.icPWWAirRelHumidity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icPWWAirRelHumidity.CommentID = ""
        Me.icPWWAirRelHumidity.CommentImage = Nothing
        Me.icPWWAirRelHumidity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icPWWAirRelHumidity.CustomDecimalPrecision = 0
        Me.icPWWAirRelHumidity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icPWWAirRelHumidity.Enabled = False
        Me.icPWWAirRelHumidity.ExtendedRangeMax = Nothing
        Me.icPWWAirRelHumidity.ExtendedRangeMin = Nothing
        Me.icPWWAirRelHumidity.InputWidth = 50.0!
        Me.icPWWAirRelHumidity.IsOptional = True
        Me.icPWWAirRelHumidity.LabelID = ""
        Me.icPWWAirRelHumidity.LabelWidth = 0.0!
        Me.icPWWAirRelHumidity.Location = New System.Drawing.Point(77, 52)
        Me.icPWWAirRelHumidity.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icPWWAirRelHumidity.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icPWWAirRelHumidity.Name = "icPWWAirRelHumidity"
        Me.icPWWAirRelHumidity.NoValueProvidedText = ""
        Me.icPWWAirRelHumidity.RangeIsVisible = False
        Me.icPWWAirRelHumidity.RangeWidth = 0.0!
        Me.icPWWAirRelHumidity.Size = New System.Drawing.Size(80, 24)
        Me.icPWWAirRelHumidity.SpezChar = ""
        Me.icPWWAirRelHumidity.StandardValues = Nothing
        Me.icPWWAirRelHumidity.StandardValuesExclusive = False
        Me.icPWWAirRelHumidity.TabIndex = 1
        Me.icPWWAirRelHumidity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icPWWAirRelHumidity.Tooltip = ""
        Me.icPWWAirRelHumidity.Unit = Tools.Interchange.clsUnits.eUnit.uRelFeuchte
        Me.icPWWAirRelHumidity.UnitWidth = 50.0!
        Me.icPWWAirRelHumidity.ValidateWhenTextChanged = True
        '
        'lblPWWAirIntake
        '
        Me.lblPWWAirIntake.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPWWAirIntake.Location = New System.Drawing.Point(77, 3)
        Me.lblPWWAirIntake.Name = "lblPWWAirIntake"
        Me.lblPWWAirIntake.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblPWWAirIntake.Size = New System.Drawing.Size(45, 13)
        Me.lblPWWAirIntake.TabIndex = 1
        Me.lblPWWAirIntake.Text = "Eintritt"
        '
        'lblPWWAirOutlet
        '
        Me.lblPWWAirOutlet.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPWWAirOutlet.Location = New System.Drawing.Point(172, 3)
        Me.lblPWWAirOutlet.Name = "lblPWWAirOutlet"
        Me.lblPWWAirOutlet.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblPWWAirOutlet.Size = New System.Drawing.Size(50, 13)
        Me.lblPWWAirOutlet.TabIndex = 3
        Me.lblPWWAirOutlet.Text = "Austritt"
        '
        'chkPWWTakeWRGData
        '
        Me.chkPWWTakeWRGData.AutoSizeInLayoutControl = True
        Me.chkPWWTakeWRGData.Location = New System.Drawing.Point(3, 3)
        Me.chkPWWTakeWRGData.MinimumSize = New System.Drawing.Size(120, 15)
        Me.chkPWWTakeWRGData.Name = "chkPWWTakeWRGData"
        Me.chkPWWTakeWRGData.Properties.Caption = "WRG Daten übernehmen"
        Me.chkPWWTakeWRGData.Size = New System.Drawing.Size(251, 19)
        Me.chkPWWTakeWRGData.TabIndex = 1
        '
        'grpPWWMedium
        '
        Me.grpPWWMedium.AutoSize = True
        Me.grpPWWMedium.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpPWWMedium.Controls.Add(Me.mediaTableLayoutPanel)
        Me.grpPWWMedium.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPWWMedium.Location = New System.Drawing.Point(267, 28)
        Me.grpPWWMedium.Name = "grpPWWMedium"
        Me.grpPWWMedium.Size = New System.Drawing.Size(258, 133)
        Me.grpPWWMedium.TabIndex = 2
        Me.grpPWWMedium.Text = "Mediumseitig"
        '
        'mediaTableLayoutPanel
        '
        Me.mediaTableLayoutPanel.AutoSize = True
        Me.mediaTableLayoutPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.mediaTableLayoutPanel.ColumnCount = 4
        Me.mediaTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mediaTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.mediaTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.mediaTableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.mediaTableLayoutPanel.Controls.Add(Me.icPWWMediumGlycolPart, 1, 2)
        Me.mediaTableLayoutPanel.Controls.Add(Me.PWWmediaTempEInputControl, 1, 1)
        Me.mediaTableLayoutPanel.Controls.Add(Me.lblPWWMediumTemperature, 0, 1)
        Me.mediaTableLayoutPanel.Controls.Add(Me.PWWmediaTempAInputControl, 3, 1)
        Me.mediaTableLayoutPanel.Controls.Add(Me.lblPWWMediumGlycolPart, 0, 2)
        Me.mediaTableLayoutPanel.Controls.Add(Me.lblPWWMediumSeperator, 2, 1)
        Me.mediaTableLayoutPanel.Controls.Add(Me.lblPWWMediumIntake, 1, 0)
        Me.mediaTableLayoutPanel.Controls.Add(Me.lblPWWMediumOutlet, 3, 0)
        Me.mediaTableLayoutPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mediaTableLayoutPanel.Location = New System.Drawing.Point(2, 21)
        Me.mediaTableLayoutPanel.MaximumSize = New System.Drawing.Size(254, 0)
        Me.mediaTableLayoutPanel.MinimumSize = New System.Drawing.Size(0, 80)
        Me.mediaTableLayoutPanel.Name = "mediaTableLayoutPanel"
        Me.mediaTableLayoutPanel.RowCount = 3
        Me.mediaTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mediaTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mediaTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.mediaTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.mediaTableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.mediaTableLayoutPanel.Size = New System.Drawing.Size(254, 110)
        Me.mediaTableLayoutPanel.TabIndex = 0
        '
        'icPWWMediumGlycolPart
        '
        Me.icPWWMediumGlycolPart.AutoSize = True
        Me.icPWWMediumGlycolPart.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icPWWMediumGlycolPart.CommentID = ""
        Me.icPWWMediumGlycolPart.CommentImage = Nothing
        Me.icPWWMediumGlycolPart.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icPWWMediumGlycolPart.ComparisonPrecisionMaxValue = 0.1R
        Me.icPWWMediumGlycolPart.ComparisonPrecisionMinValue = 0.1R
        Me.icPWWMediumGlycolPart.CustomDecimalPrecision = 0
        Me.icPWWMediumGlycolPart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icPWWMediumGlycolPart.ExtendedRangeMax = Nothing
        Me.icPWWMediumGlycolPart.ExtendedRangeMin = Nothing
        Me.icPWWMediumGlycolPart.InputWidth = 50.0!
        Me.icPWWMediumGlycolPart.LabelID = ""
        Me.icPWWMediumGlycolPart.LabelIsVisible = False
        Me.icPWWMediumGlycolPart.LabelWidth = 0.0!
        Me.icPWWMediumGlycolPart.Location = New System.Drawing.Point(77, 52)
        Me.icPWWMediumGlycolPart.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icPWWMediumGlycolPart.MaxValue = 50.0R
        Me.icPWWMediumGlycolPart.MinimumSize = New System.Drawing.Size(115, 24)
        Me.icPWWMediumGlycolPart.MinValue = 0.0R
        Me.icPWWMediumGlycolPart.Name = "icPWWMediumGlycolPart"
        Me.icPWWMediumGlycolPart.RangeWidth = 75.0!
        Me.mediaTableLayoutPanel.SetRowSpan(Me.icPWWMediumGlycolPart, 3)
        Me.icPWWMediumGlycolPart.Size = New System.Drawing.Size(115, 24)
        Me.icPWWMediumGlycolPart.SpezChar = ""
        Me.icPWWMediumGlycolPart.StandardValues = Nothing
        Me.icPWWMediumGlycolPart.StandardValuesExclusive = False
        Me.icPWWMediumGlycolPart.TabIndex = 5
        Me.icPWWMediumGlycolPart.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icPWWMediumGlycolPart.Tooltip = ""
        Me.icPWWMediumGlycolPart.Unit = Tools.Interchange.clsUnits.eUnit.uRelFeuchte
        Me.icPWWMediumGlycolPart.UnitWidth = 17.0!
        Me.icPWWMediumGlycolPart.ValidateWhenTextChanged = True
        '
        'PWWmediaTempEInputControl
        '
        Me.PWWmediaTempEInputControl.AutoSize = True
        Me.PWWmediaTempEInputControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PWWmediaTempEInputControl.CommentID = ""
        Me.PWWmediaTempEInputControl.CommentImage = Nothing
        Me.PWWmediaTempEInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.PWWmediaTempEInputControl.CustomDecimalPrecision = 1
        Me.PWWmediaTempEInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWWmediaTempEInputControl.ExtendedRangeMax = Nothing
        Me.PWWmediaTempEInputControl.ExtendedRangeMin = Nothing
        Me.PWWmediaTempEInputControl.InputWidth = 50.0!
        Me.PWWmediaTempEInputControl.LabelID = ""
        Me.PWWmediaTempEInputControl.LabelIsVisible = False
        Me.PWWmediaTempEInputControl.LabelWidth = 0.0!
        Me.PWWmediaTempEInputControl.Location = New System.Drawing.Point(77, 22)
        Me.PWWmediaTempEInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.PWWmediaTempEInputControl.MinimumSize = New System.Drawing.Size(80, 24)
        Me.PWWmediaTempEInputControl.Name = "PWWmediaTempEInputControl"
        Me.PWWmediaTempEInputControl.RangeIsVisible = False
        Me.PWWmediaTempEInputControl.RangeWidth = 75.0!
        Me.PWWmediaTempEInputControl.Size = New System.Drawing.Size(80, 24)
        Me.PWWmediaTempEInputControl.SpezChar = ""
        Me.PWWmediaTempEInputControl.StandardValues = Nothing
        Me.PWWmediaTempEInputControl.StandardValuesExclusive = False
        Me.PWWmediaTempEInputControl.TabIndex = 3
        Me.PWWmediaTempEInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.PWWmediaTempEInputControl.Tooltip = ""
        Me.PWWmediaTempEInputControl.Unit = Tools.Interchange.clsUnits.eUnit.uTemperature
        Me.PWWmediaTempEInputControl.UnitWidth = 50.0!
        Me.PWWmediaTempEInputControl.ValidateWhenTextChanged = True
        '
        'lblPWWMediumTemperature
        '
        Me.lblPWWMediumTemperature.Location = New System.Drawing.Point(3, 22)
        Me.lblPWWMediumTemperature.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblPWWMediumTemperature.Name = "lblPWWMediumTemperature"
        Me.lblPWWMediumTemperature.Size = New System.Drawing.Size(68, 15)
        Me.lblPWWMediumTemperature.TabIndex = 0
        Me.lblPWWMediumTemperature.Text = "Temperaturen"
        '
        'PWWmediaTempAInputControl
        '
        Me.PWWmediaTempAInputControl.AutoSize = True
        Me.PWWmediaTempAInputControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PWWmediaTempAInputControl.CommentID = ""
        Me.PWWmediaTempAInputControl.CommentImage = Nothing
        Me.PWWmediaTempAInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.PWWmediaTempAInputControl.CustomDecimalPrecision = 1
        Me.PWWmediaTempAInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PWWmediaTempAInputControl.ExtendedRangeMax = Nothing
        Me.PWWmediaTempAInputControl.ExtendedRangeMin = Nothing
        Me.PWWmediaTempAInputControl.InputWidth = 50.0!
        Me.PWWmediaTempAInputControl.LabelID = ""
        Me.PWWmediaTempAInputControl.LabelIsVisible = False
        Me.PWWmediaTempAInputControl.LabelWidth = 0.0!
        Me.PWWmediaTempAInputControl.Location = New System.Drawing.Point(172, 22)
        Me.PWWmediaTempAInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.PWWmediaTempAInputControl.MinimumSize = New System.Drawing.Size(80, 24)
        Me.PWWmediaTempAInputControl.Name = "PWWmediaTempAInputControl"
        Me.PWWmediaTempAInputControl.RangeIsVisible = False
        Me.PWWmediaTempAInputControl.RangeWidth = 75.0!
        Me.PWWmediaTempAInputControl.Size = New System.Drawing.Size(80, 24)
        Me.PWWmediaTempAInputControl.SpezChar = ""
        Me.PWWmediaTempAInputControl.StandardValues = Nothing
        Me.PWWmediaTempAInputControl.StandardValuesExclusive = False
        Me.PWWmediaTempAInputControl.TabIndex = 4
        Me.PWWmediaTempAInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.PWWmediaTempAInputControl.Tooltip = ""
        Me.PWWmediaTempAInputControl.Unit = Tools.Interchange.clsUnits.eUnit.uTemperature
        Me.PWWmediaTempAInputControl.UnitWidth = 45.0!
        Me.PWWmediaTempAInputControl.ValidateWhenTextChanged = True
        '
        'lblPWWMediumGlycolPart
        '
        Me.lblPWWMediumGlycolPart.Location = New System.Drawing.Point(3, 52)
        Me.lblPWWMediumGlycolPart.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblPWWMediumGlycolPart.Name = "lblPWWMediumGlycolPart"
        Me.lblPWWMediumGlycolPart.Size = New System.Drawing.Size(54, 15)
        Me.lblPWWMediumGlycolPart.TabIndex = 6
        Me.lblPWWMediumGlycolPart.Text = "Glycolanteil"
        '
        'lblPWWMediumSeperator
        '
        Me.lblPWWMediumSeperator.Location = New System.Drawing.Point(162, 22)
        Me.lblPWWMediumSeperator.Name = "lblPWWMediumSeperator"
        Me.lblPWWMediumSeperator.Size = New System.Drawing.Size(4, 13)
        Me.lblPWWMediumSeperator.TabIndex = 4
        Me.lblPWWMediumSeperator.Text = "/"
        '
        'lblPWWMediumIntake
        '
        Me.lblPWWMediumIntake.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPWWMediumIntake.Location = New System.Drawing.Point(77, 3)
        Me.lblPWWMediumIntake.Name = "lblPWWMediumIntake"
        Me.lblPWWMediumIntake.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblPWWMediumIntake.Size = New System.Drawing.Size(45, 13)
        Me.lblPWWMediumIntake.TabIndex = 1
        Me.lblPWWMediumIntake.Text = "Eintritt"
        '
        'lblPWWMediumOutlet
        '
        Me.lblPWWMediumOutlet.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPWWMediumOutlet.Location = New System.Drawing.Point(172, 3)
        Me.lblPWWMediumOutlet.Name = "lblPWWMediumOutlet"
        Me.lblPWWMediumOutlet.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblPWWMediumOutlet.Size = New System.Drawing.Size(50, 13)
        Me.lblPWWMediumOutlet.TabIndex = 3
        Me.lblPWWMediumOutlet.Text = "Austritt"
        '
        'grpCoolerPKWmodul
        '
        Me.tlpPanelHeater.SetColumnSpan(Me.grpCoolerPKWmodul, 2)
        Me.grpCoolerPKWmodul.Controls.Add(Me.TableLayoutPanel3)
        Me.grpCoolerPKWmodul.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpCoolerPKWmodul.Location = New System.Drawing.Point(134, 166)
        Me.grpCoolerPKWmodul.Margin = New System.Windows.Forms.Padding(3, 3, 5, 3)
        Me.grpCoolerPKWmodul.Name = "grpCoolerPKWmodul"
        Me.grpCoolerPKWmodul.Size = New System.Drawing.Size(532, 157)
        Me.grpCoolerPKWmodul.TabIndex = 2
        Me.grpCoolerPKWmodul.Text = "Cooler PKW modul"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.grpPKWMedium, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.chkPKWTakeWRGData, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.grpPKWAir, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(528, 134)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'grpPKWMedium
        '
        Me.grpPKWMedium.AutoSize = True
        Me.grpPKWMedium.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpPKWMedium.Controls.Add(Me.TableLayoutPanel5)
        Me.grpPKWMedium.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPKWMedium.Location = New System.Drawing.Point(267, 28)
        Me.grpPKWMedium.Name = "grpPKWMedium"
        Me.grpPKWMedium.Size = New System.Drawing.Size(258, 133)
        Me.grpPKWMedium.TabIndex = 2
        Me.grpPKWMedium.Text = "Mediumseitig"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.AutoSize = True
        Me.TableLayoutPanel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel5.ColumnCount = 4
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.PKWmediaTempEInputControl, 1, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.lblPKWMediumTemperature, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.PKWmediaTempAInputControl, 3, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.icPKWMediumGlycolPart, 1, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.lblPKWMediumGlycolPart, 0, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.lblPKWMediumSeperator, 2, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.lblPKWMediumIntake, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.lblPKWMediumOutlet, 3, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel5.MinimumSize = New System.Drawing.Size(0, 80)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 3
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(254, 110)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'PKWmediaTempEInputControl
        '
        Me.PKWmediaTempEInputControl.AutoSize = True
        Me.PKWmediaTempEInputControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PKWmediaTempEInputControl.CommentID = ""
        Me.PKWmediaTempEInputControl.CommentImage = Nothing
        Me.PKWmediaTempEInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.PKWmediaTempEInputControl.CustomDecimalPrecision = 1
        Me.PKWmediaTempEInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PKWmediaTempEInputControl.ExtendedRangeMax = Nothing
        Me.PKWmediaTempEInputControl.ExtendedRangeMin = Nothing
        Me.PKWmediaTempEInputControl.InputWidth = 50.0!
        Me.PKWmediaTempEInputControl.LabelID = ""
        Me.PKWmediaTempEInputControl.LabelIsVisible = False
        Me.PKWmediaTempEInputControl.LabelWidth = 0.0!
        Me.PKWmediaTempEInputControl.Location = New System.Drawing.Point(77, 22)
        Me.PKWmediaTempEInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.PKWmediaTempEInputControl.MinimumSize = New System.Drawing.Size(80, 24)
        Me.PKWmediaTempEInputControl.Name = "PKWmediaTempEInputControl"
        Me.PKWmediaTempEInputControl.NoValueProvidedText = ""
        Me.PKWmediaTempEInputControl.RangeIsVisible = False
        Me.PKWmediaTempEInputControl.RangeWidth = 75.0!
        Me.PKWmediaTempEInputControl.Size = New System.Drawing.Size(80, 24)
        Me.PKWmediaTempEInputControl.SpezChar = ""
        Me.PKWmediaTempEInputControl.StandardValues = Nothing
        Me.PKWmediaTempEInputControl.StandardValuesExclusive = False
        Me.PKWmediaTempEInputControl.TabIndex = 3
        Me.PKWmediaTempEInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.PKWmediaTempEInputControl.Tooltip = ""
        Me.PKWmediaTempEInputControl.Unit = Tools.Interchange.clsUnits.eUnit.uTemperature
        Me.PKWmediaTempEInputControl.UnitWidth = 50.0!
        Me.PKWmediaTempEInputControl.ValidateWhenTextChanged = True
        '
        'lblPKWMediumTemperature
        '
        Me.lblPKWMediumTemperature.Location = New System.Drawing.Point(3, 22)
        Me.lblPKWMediumTemperature.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblPKWMediumTemperature.Name = "lblPKWMediumTemperature"
        Me.lblPKWMediumTemperature.Size = New System.Drawing.Size(68, 15)
        Me.lblPKWMediumTemperature.TabIndex = 0
        Me.lblPKWMediumTemperature.Text = "Temperaturen"
        '
        'PKWmediaTempAInputControl
        '
        Me.PKWmediaTempAInputControl.AutoSize = True
        Me.PKWmediaTempAInputControl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PKWmediaTempAInputControl.CommentID = ""
        Me.PKWmediaTempAInputControl.CommentImage = Nothing
        Me.PKWmediaTempAInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.PKWmediaTempAInputControl.CustomDecimalPrecision = 1
        Me.PKWmediaTempAInputControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PKWmediaTempAInputControl.ExtendedRangeMax = Nothing
        Me.PKWmediaTempAInputControl.ExtendedRangeMin = Nothing
        Me.PKWmediaTempAInputControl.InputWidth = 50.0!
        Me.PKWmediaTempAInputControl.LabelID = ""
        Me.PKWmediaTempAInputControl.LabelIsVisible = False
        Me.PKWmediaTempAInputControl.LabelWidth = 0.0!
        Me.PKWmediaTempAInputControl.Location = New System.Drawing.Point(172, 22)
        Me.PKWmediaTempAInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.PKWmediaTempAInputControl.MinimumSize = New System.Drawing.Size(80, 24)
        Me.PKWmediaTempAInputControl.Name = "PKWmediaTempAInputControl"
        Me.PKWmediaTempAInputControl.NoValueProvidedText = ""
        Me.PKWmediaTempAInputControl.RangeIsVisible = False
        Me.PKWmediaTempAInputControl.RangeWidth = 75.0!
        Me.PKWmediaTempAInputControl.Size = New System.Drawing.Size(80, 24)
        Me.PKWmediaTempAInputControl.SpezChar = ""
        Me.PKWmediaTempAInputControl.StandardValues = Nothing
        Me.PKWmediaTempAInputControl.StandardValuesExclusive = False
        Me.PKWmediaTempAInputControl.TabIndex = 4
        Me.PKWmediaTempAInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.PKWmediaTempAInputControl.Tooltip = ""
        Me.PKWmediaTempAInputControl.Unit = Tools.Interchange.clsUnits.eUnit.uTemperature
        Me.PKWmediaTempAInputControl.UnitWidth = 50.0!
        Me.PKWmediaTempAInputControl.ValidateWhenTextChanged = True
        '
        'icPKWMediumGlycolPart
        '
        Me.icPKWMediumGlycolPart.AutoSize = True
        Me.icPKWMediumGlycolPart.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icPKWMediumGlycolPart.CommentID = ""
        Me.icPKWMediumGlycolPart.CommentImage = Nothing
        Me.icPKWMediumGlycolPart.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icPKWMediumGlycolPart.ComparisonPrecisionMaxValue = 0.1R
        Me.icPKWMediumGlycolPart.ComparisonPrecisionMinValue = 0.1R
        Me.icPKWMediumGlycolPart.CustomDecimalPrecision = 0
        Me.icPKWMediumGlycolPart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icPKWMediumGlycolPart.ExtendedRangeMax = Nothing
        Me.icPKWMediumGlycolPart.ExtendedRangeMin = Nothing
        Me.icPKWMediumGlycolPart.InputWidth = 50.0!
        Me.icPKWMediumGlycolPart.LabelID = ""
        Me.icPKWMediumGlycolPart.LabelIsVisible = False
        Me.icPKWMediumGlycolPart.LabelWidth = 0.0!
        Me.icPKWMediumGlycolPart.Location = New System.Drawing.Point(77, 52)
        Me.icPKWMediumGlycolPart.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icPKWMediumGlycolPart.MaxValue = 50.0R
        Me.icPKWMediumGlycolPart.MinimumSize = New System.Drawing.Size(115, 24)
        Me.icPKWMediumGlycolPart.MinValue = 0.0R
        Me.icPKWMediumGlycolPart.Name = "icPKWMediumGlycolPart"
        Me.icPKWMediumGlycolPart.NoValueProvidedText = ""
        Me.icPKWMediumGlycolPart.RangeWidth = 155.0!
        Me.TableLayoutPanel5.SetRowSpan(Me.icPKWMediumGlycolPart, 3)
        Me.icPKWMediumGlycolPart.Size = New System.Drawing.Size(115, 24)
        Me.icPKWMediumGlycolPart.SpezChar = ""
        Me.icPKWMediumGlycolPart.StandardValues = Nothing
        Me.icPKWMediumGlycolPart.StandardValuesExclusive = False
        Me.icPKWMediumGlycolPart.TabIndex = 5
        Me.icPKWMediumGlycolPart.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icPKWMediumGlycolPart.Tooltip = ""
        Me.icPKWMediumGlycolPart.Unit = Tools.Interchange.clsUnits.eUnit.uRelFeuchte
        Me.icPKWMediumGlycolPart.UnitWidth = 17.0!
        Me.icPKWMediumGlycolPart.ValidateWhenTextChanged = True
        '
        'lblPKWMediumGlycolPart
        '
        Me.lblPKWMediumGlycolPart.Location = New System.Drawing.Point(3, 52)
        Me.lblPKWMediumGlycolPart.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblPKWMediumGlycolPart.Name = "lblPKWMediumGlycolPart"
        Me.lblPKWMediumGlycolPart.Size = New System.Drawing.Size(54, 15)
        Me.lblPKWMediumGlycolPart.TabIndex = 6
        Me.lblPKWMediumGlycolPart.Text = "Glycolanteil"
        '
        'lblPKWMediumSeperator
        '
        Me.lblPKWMediumSeperator.Location = New System.Drawing.Point(162, 22)
        Me.lblPKWMediumSeperator.Name = "lblPKWMediumSeperator"
        Me.lblPKWMediumSeperator.Size = New System.Drawing.Size(4, 13)
        Me.lblPKWMediumSeperator.TabIndex = 4
        Me.lblPKWMediumSeperator.Text = "/"
        '
        'lblPKWMediumIntake
        '
        Me.lblPKWMediumIntake.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPKWMediumIntake.Location = New System.Drawing.Point(77, 3)
        Me.lblPKWMediumIntake.Name = "lblPKWMediumIntake"
        Me.lblPKWMediumIntake.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblPKWMediumIntake.Size = New System.Drawing.Size(45, 13)
        Me.lblPKWMediumIntake.TabIndex = 1
        Me.lblPKWMediumIntake.Text = "Eintritt"
        '
        'lblPKWMediumOutlet
        '
        Me.lblPKWMediumOutlet.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPKWMediumOutlet.Location = New System.Drawing.Point(172, 3)
        Me.lblPKWMediumOutlet.Name = "lblPKWMediumOutlet"
        Me.lblPKWMediumOutlet.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblPKWMediumOutlet.Size = New System.Drawing.Size(50, 13)
        Me.lblPKWMediumOutlet.TabIndex = 3
        Me.lblPKWMediumOutlet.Text = "Austritt"
        '
        'chkPKWTakeWRGData
        '
        Me.chkPKWTakeWRGData.AutoSizeInLayoutControl = True
        Me.chkPKWTakeWRGData.Location = New System.Drawing.Point(3, 3)
        Me.chkPKWTakeWRGData.MinimumSize = New System.Drawing.Size(120, 15)
        Me.chkPKWTakeWRGData.Name = "chkPKWTakeWRGData"
        Me.chkPKWTakeWRGData.Properties.Caption = "WRG Daten übernehmen"
        Me.chkPKWTakeWRGData.Size = New System.Drawing.Size(251, 19)
        Me.chkPKWTakeWRGData.TabIndex = 0
        '
        'grpPKWAir
        '
        Me.grpPKWAir.AutoSize = True
        Me.grpPKWAir.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpPKWAir.Controls.Add(Me.TableLayoutPanel1)
        Me.grpPKWAir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpPKWAir.Location = New System.Drawing.Point(3, 28)
        Me.grpPKWAir.Name = "grpPKWAir"
        Me.grpPKWAir.Size = New System.Drawing.Size(258, 133)
        Me.grpPKWAir.TabIndex = 1
        Me.grpPKWAir.Text = "Luftseitig"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblPKWAirTemperature, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPKWAirRelHumidity, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPKWAirSeperator, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.icPKWAirOutletTemperature, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.icPKWAirIntakeTemperature, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.icPKWAirRelHumidity, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPKWAirIntake, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPKWAirOutlet, 3, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel1.MinimumSize = New System.Drawing.Size(0, 80)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(254, 110)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'lblPKWAirTemperature
        '
        Me.lblPKWAirTemperature.Location = New System.Drawing.Point(3, 22)
        Me.lblPKWAirTemperature.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblPKWAirTemperature.Name = "lblPKWAirTemperature"
        Me.lblPKWAirTemperature.Size = New System.Drawing.Size(68, 15)
        Me.lblPKWAirTemperature.TabIndex = 0
        Me.lblPKWAirTemperature.Text = "Temperaturen"
        '
        'lblPKWAirRelHumidity
        '
        Me.lblPKWAirRelHumidity.Location = New System.Drawing.Point(3, 52)
        Me.lblPKWAirRelHumidity.MinimumSize = New System.Drawing.Size(50, 15)
        Me.lblPKWAirRelHumidity.Name = "lblPKWAirRelHumidity"
        Me.lblPKWAirRelHumidity.Size = New System.Drawing.Size(58, 15)
        Me.lblPKWAirRelHumidity.TabIndex = 6
        Me.lblPKWAirRelHumidity.Text = "rel. Feuchte"
        '
        'lblPKWAirSeperator
        '
        Me.lblPKWAirSeperator.Location = New System.Drawing.Point(162, 22)
        Me.lblPKWAirSeperator.Name = "lblPKWAirSeperator"
        Me.lblPKWAirSeperator.Size = New System.Drawing.Size(4, 13)
        Me.lblPKWAirSeperator.TabIndex = 4
        Me.lblPKWAirSeperator.Text = "/"
        '
        'icPKWAirOutletTemperature
        '
        Me.icPKWAirOutletTemperature.AutoSize = True
        Me.icPKWAirOutletTemperature.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icPKWAirOutletTemperature.CommentID = ""
        Me.icPKWAirOutletTemperature.CommentImage = Nothing
        Me.icPKWAirOutletTemperature.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icPKWAirOutletTemperature.CustomDecimalPrecision = 1
        Me.icPKWAirOutletTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icPKWAirOutletTemperature.ExtendedRangeMax = Nothing
        Me.icPKWAirOutletTemperature.ExtendedRangeMin = Nothing
        Me.icPKWAirOutletTemperature.InputWidth = 50.0!
        Me.icPKWAirOutletTemperature.LabelID = ""
        Me.icPKWAirOutletTemperature.LabelIsVisible = False
        Me.icPKWAirOutletTemperature.LabelWidth = 0.0!
        Me.icPKWAirOutletTemperature.Location = New System.Drawing.Point(172, 22)
        Me.icPKWAirOutletTemperature.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icPKWAirOutletTemperature.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icPKWAirOutletTemperature.Name = "icPKWAirOutletTemperature"
        Me.icPKWAirOutletTemperature.RangeIsVisible = False
        Me.icPKWAirOutletTemperature.RangeWidth = 75.0!
        Me.icPKWAirOutletTemperature.Size = New System.Drawing.Size(80, 24)
        Me.icPKWAirOutletTemperature.SpezChar = ""
        Me.icPKWAirOutletTemperature.StandardValues = Nothing
        Me.icPKWAirOutletTemperature.StandardValuesExclusive = False
        Me.icPKWAirOutletTemperature.TabIndex = 2
        Me.icPKWAirOutletTemperature.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icPKWAirOutletTemperature.Tooltip = ""
        Me.icPKWAirOutletTemperature.Unit = Tools.Interchange.clsUnits.eUnit.uTemperature
        Me.icPKWAirOutletTemperature.UnitWidth = 50.0!
        Me.icPKWAirOutletTemperature.ValidateWhenTextChanged = True
        '
        'icPKWAirIntakeTemperature
        '
        Me.icPKWAirIntakeTemperature.AutoSize = True
        Me.icPKWAirIntakeTemperature.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icPKWAirIntakeTemperature.CommentID = ""
        Me.icPKWAirIntakeTemperature.CommentImage = Nothing
        Me.icPKWAirIntakeTemperature.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icPKWAirIntakeTemperature.CustomDecimalPrecision = 1
        Me.icPKWAirIntakeTemperature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icPKWAirIntakeTemperature.Enabled = False
        Me.icPKWAirIntakeTemperature.ExtendedRangeMax = Nothing
        Me.icPKWAirIntakeTemperature.ExtendedRangeMin = Nothing
        Me.icPKWAirIntakeTemperature.InputWidth = 50.0!
        Me.icPKWAirIntakeTemperature.IsOptional = True
        Me.icPKWAirIntakeTemperature.LabelID = ""
        Me.icPKWAirIntakeTemperature.LabelWidth = 0.0!
        Me.icPKWAirIntakeTemperature.Location = New System.Drawing.Point(77, 22)
        Me.icPKWAirIntakeTemperature.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icPKWAirIntakeTemperature.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icPKWAirIntakeTemperature.Name = "icPKWAirIntakeTemperature"
        Me.icPKWAirIntakeTemperature.RangeIsVisible = False
        Me.icPKWAirIntakeTemperature.RangeWidth = 0.0!
        Me.icPKWAirIntakeTemperature.Size = New System.Drawing.Size(80, 24)
        Me.icPKWAirIntakeTemperature.SpezChar = ""
        Me.icPKWAirIntakeTemperature.StandardValues = Nothing
        Me.icPKWAirIntakeTemperature.StandardValuesExclusive = False
        Me.icPKWAirIntakeTemperature.TabIndex = 0
        Me.icPKWAirIntakeTemperature.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icPKWAirIntakeTemperature.Tooltip = ""
        Me.icPKWAirIntakeTemperature.Unit = Tools.Interchange.clsUnits.eUnit.uTemperature
        Me.icPKWAirIntakeTemperature.UnitWidth = 50.0!
        Me.icPKWAirIntakeTemperature.ValidateWhenTextChanged = True
        '
        'icPKWAirRelHumidity
        '
        Me.icPKWAirRelHumidity.AutoSize = True
        Me.icPKWAirRelHumidity.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.icPKWAirRelHumidity.CommentID = ""
        Me.icPKWAirRelHumidity.CommentImage = Nothing
        Me.icPKWAirRelHumidity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icPKWAirRelHumidity.CustomDecimalPrecision = 0
        Me.icPKWAirRelHumidity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.icPKWAirRelHumidity.Enabled = False
        Me.icPKWAirRelHumidity.ExtendedRangeMax = Nothing
        Me.icPKWAirRelHumidity.ExtendedRangeMin = Nothing
        Me.icPKWAirRelHumidity.InputWidth = 50.0!
        Me.icPKWAirRelHumidity.IsOptional = True
        Me.icPKWAirRelHumidity.LabelID = ""
        Me.icPKWAirRelHumidity.LabelWidth = 0.0!
        Me.icPKWAirRelHumidity.Location = New System.Drawing.Point(77, 52)
        Me.icPKWAirRelHumidity.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icPKWAirRelHumidity.MinimumSize = New System.Drawing.Size(80, 24)
        Me.icPKWAirRelHumidity.Name = "icPKWAirRelHumidity"
        Me.icPKWAirRelHumidity.RangeIsVisible = False
        Me.icPKWAirRelHumidity.RangeWidth = 0.0!
        Me.icPKWAirRelHumidity.Size = New System.Drawing.Size(80, 24)
        Me.icPKWAirRelHumidity.SpezChar = ""
        Me.icPKWAirRelHumidity.StandardValues = Nothing
        Me.icPKWAirRelHumidity.StandardValuesExclusive = False
        Me.icPKWAirRelHumidity.TabIndex = 1
        Me.icPKWAirRelHumidity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icPKWAirRelHumidity.Tooltip = ""
        Me.icPKWAirRelHumidity.Unit = Tools.Interchange.clsUnits.eUnit.uRelFeuchte
        Me.icPKWAirRelHumidity.UnitWidth = 50.0!
        Me.icPKWAirRelHumidity.ValidateWhenTextChanged = True
        '
        'lblPKWAirIntake
        '
        Me.lblPKWAirIntake.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPKWAirIntake.Location = New System.Drawing.Point(77, 3)
        Me.lblPKWAirIntake.Name = "lblPKWAirIntake"
        Me.lblPKWAirIntake.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblPKWAirIntake.Size = New System.Drawing.Size(45, 13)
        Me.lblPKWAirIntake.TabIndex = 1
        Me.lblPKWAirIntake.Text = "Eintritt"
        '
        'lblPKWAirOutlet
        '
        Me.lblPKWAirOutlet.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPKWAirOutlet.Location = New System.Drawing.Point(172, 3)
        Me.lblPKWAirOutlet.Name = "lblPKWAirOutlet"
        Me.lblPKWAirOutlet.Padding = New System.Windows.Forms.Padding(6, 0, 0, 0)
        Me.lblPKWAirOutlet.Size = New System.Drawing.Size(50, 13)
        Me.lblPKWAirOutlet.TabIndex = 3
        Me.lblPKWAirOutlet.Text = "Austritt"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.chkHeaterPWWCoolerPKW, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.chkNoHeater, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkHeaterPWWModul, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.chkElectroHeater, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.chkHeaterPWWDuct, 0, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(125, 157)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'chkHeaterPWWCoolerPKW
        '
        Me.chkHeaterPWWCoolerPKW.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkHeaterPWWCoolerPKW.Location = New System.Drawing.Point(3, 127)
        Me.chkHeaterPWWCoolerPKW.Name = "chkHeaterPWWCoolerPKW"
        Me.chkHeaterPWWCoolerPKW.Properties.Caption = "Erhitzer PWW / Kühler PKW Modul"
        Me.chkHeaterPWWCoolerPKW.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.chkHeaterPWWCoolerPKW.Properties.RadioGroupIndex = 1
        Me.chkHeaterPWWCoolerPKW.Size = New System.Drawing.Size(119, 19)
        Me.chkHeaterPWWCoolerPKW.TabIndex = 4
        Me.chkHeaterPWWCoolerPKW.TabStop = False
        '
        'chkNoHeater
        '
        Me.chkNoHeater.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkNoHeater.EditValue = True
        Me.chkNoHeater.Location = New System.Drawing.Point(3, 3)
        Me.chkNoHeater.Name = "chkNoHeater"
        Me.chkNoHeater.Properties.Caption = "Kein Erhitzer"
        Me.chkNoHeater.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.chkNoHeater.Properties.RadioGroupIndex = 1
        Me.chkNoHeater.Size = New System.Drawing.Size(119, 19)
        Me.chkNoHeater.TabIndex = 0
        '
        'chkHeaterPWWModul
        '
        Me.chkHeaterPWWModul.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkHeaterPWWModul.Location = New System.Drawing.Point(3, 96)
        Me.chkHeaterPWWModul.Name = "chkHeaterPWWModul"
        Me.chkHeaterPWWModul.Properties.Caption = "Erhitzer PWW Modul"
        Me.chkHeaterPWWModul.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.chkHeaterPWWModul.Properties.RadioGroupIndex = 1
        Me.chkHeaterPWWModul.Size = New System.Drawing.Size(119, 19)
        Me.chkHeaterPWWModul.TabIndex = 3
        Me.chkHeaterPWWModul.TabStop = False
        '
        'chkElectroHeater
        '
        Me.chkElectroHeater.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkElectroHeater.Location = New System.Drawing.Point(3, 34)
        Me.chkElectroHeater.Name = "chkElectroHeater"
        Me.chkElectroHeater.Properties.Caption = "Elektro-Erhitzer"
        Me.chkElectroHeater.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.chkElectroHeater.Properties.RadioGroupIndex = 1
        Me.chkElectroHeater.Size = New System.Drawing.Size(119, 19)
        Me.chkElectroHeater.TabIndex = 1
        Me.chkElectroHeater.TabStop = False
        '
        'chkHeaterPWWDuct
        '
        Me.chkHeaterPWWDuct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkHeaterPWWDuct.Location = New System.Drawing.Point(3, 65)
        Me.chkHeaterPWWDuct.Name = "chkHeaterPWWDuct"
        Me.chkHeaterPWWDuct.Properties.Caption = "Erhitzer PWW Kanal"
        Me.chkHeaterPWWDuct.Properties.CheckStyle = CType(-1, DevExpress.XtraEditors.Controls.CheckStyles)
        Me.chkHeaterPWWDuct.Properties.RadioGroupIndex = 1
        Me.chkHeaterPWWDuct.Size = New System.Drawing.Size(119, 19)
        Me.chkHeaterPWWDuct.TabIndex = 2
        Me.chkHeaterPWWDuct.TabStop = False
        '
        'PanelHeaterCooler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.tlpPanelHeater)
        Me.Name = "PanelHeaterCooler"
        Me.Size = New System.Drawing.Size(671, 326)
        Me.tlpPanelHeater.ResumeLayout(False)
        CType(Me.grpHeaterPWW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHeaterPWW.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        CType(Me.grpPWWAir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPWWAir.ResumeLayout(False)
        Me.grpPWWAir.PerformLayout()
        Me.downstreamTableLayoutPanel.ResumeLayout(False)
        Me.downstreamTableLayoutPanel.PerformLayout()
        CType(Me.chkPWWTakeWRGData.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpPWWMedium, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPWWMedium.ResumeLayout(False)
        Me.grpPWWMedium.PerformLayout()
        Me.mediaTableLayoutPanel.ResumeLayout(False)
        Me.mediaTableLayoutPanel.PerformLayout()
        CType(Me.grpCoolerPKWmodul, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCoolerPKWmodul.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.grpPKWMedium, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPKWMedium.ResumeLayout(False)
        Me.grpPKWMedium.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        CType(Me.chkPKWTakeWRGData.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpPKWAir, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpPKWAir.ResumeLayout(False)
        Me.grpPKWAir.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.chkHeaterPWWCoolerPKW.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkNoHeater.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHeaterPWWModul.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkElectroHeater.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkHeaterPWWDuct.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkPWWTakeWRGData As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents icPWWMediumGlycolPart As Core.Forms.InputControl
    Friend WithEvents PWWmediaTempEInputControl As Core.Forms.InputControl
    Friend WithEvents lblPWWMediumTemperature As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PWWmediaTempAInputControl As Core.Forms.InputControl
    Friend WithEvents lblPWWMediumGlycolPart As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPWWMediumSeperator As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPWWMediumIntake As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPWWMediumOutlet As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPWWAirSeperator As DevExpress.XtraEditors.LabelControl
    Friend WithEvents icPWWAirOutletTemperature As Core.Forms.InputControl
    Friend WithEvents icPWWAirIntakeTemperature As Core.Forms.InputControl
    Friend WithEvents icPWWAirRelHumidity As Core.Forms.InputControl
    Friend WithEvents lblPWWAirIntake As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPWWAirOutlet As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPWWAirTemperature As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPWWAirRelHumidity As DevExpress.XtraEditors.LabelControl
    Private WithEvents grpPWWMedium As DevExpress.XtraEditors.GroupControl
    Private WithEvents mediaTableLayoutPanel As TableLayoutPanel
    Private WithEvents grpPWWAir As DevExpress.XtraEditors.GroupControl
    Private WithEvents downstreamTableLayoutPanel As TableLayoutPanel
    Private WithEvents tlpPanelHeater As TableLayoutPanel
    Friend WithEvents chkPKWTakeWRGData As DevExpress.XtraEditors.CheckEdit
    Private WithEvents grpPKWAir As DevExpress.XtraEditors.GroupControl
    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblPKWAirTemperature As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPKWAirRelHumidity As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPKWAirSeperator As DevExpress.XtraEditors.LabelControl
    Friend WithEvents icPKWAirOutletTemperature As Core.Forms.InputControl
    Friend WithEvents icPKWAirIntakeTemperature As Core.Forms.InputControl
    Friend WithEvents icPKWAirRelHumidity As Core.Forms.InputControl
    Friend WithEvents lblPKWAirIntake As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPKWAirOutlet As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpCoolerPKWmodul As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpHeaterPWW As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Private WithEvents grpPKWMedium As DevExpress.XtraEditors.GroupControl
    Private WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents icPKWMediumGlycolPart As Core.Forms.InputControl
    Friend WithEvents PKWmediaTempEInputControl As Core.Forms.InputControl
    Friend WithEvents lblPKWMediumTemperature As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PKWmediaTempAInputControl As Core.Forms.InputControl
    Friend WithEvents lblPKWMediumGlycolPart As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPKWMediumSeperator As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPKWMediumIntake As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPKWMediumOutlet As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkHeaterPWWCoolerPKW As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkHeaterPWWModul As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkHeaterPWWDuct As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkElectroHeater As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkNoHeater As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel

End Class
