<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AcousticDataCtrl
    Inherits System.Windows.Forms.UserControl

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
        Dim XyDiagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim CustomAxisLabel2 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel3 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel4 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel5 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel6 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel7 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel8 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim CustomAxisLabel9 As DevExpress.XtraCharts.CustomAxisLabel = New DevExpress.XtraCharts.CustomAxisLabel()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesLabel1 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim SideBySideBarSeriesView1 As DevExpress.XtraCharts.SideBySideBarSeriesView = New DevExpress.XtraCharts.SideBySideBarSeriesView()
        Dim SideBySideBarSeriesLabel2 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim ChartTitle1 As DevExpress.XtraCharts.ChartTitle = New DevExpress.XtraCharts.ChartTitle()
        Me.tbcAcousticData = New DevExpress.XtraTab.XtraTabControl()
        Me.tpData = New DevExpress.XtraTab.XtraTabPage()
        Me.tlpResults = New System.Windows.Forms.TableLayoutPanel()
        Me.lblFreeAreaUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblVolumeflowResult = New DevExpress.XtraEditors.LabelControl()
        Me.txtVolumeflowResult = New DevExpress.XtraEditors.TextEdit()
        Me.lblVolumeflowUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblUpstreamVelocityResult = New DevExpress.XtraEditors.LabelControl()
        Me.txtUpstreamVelocityResult = New DevExpress.XtraEditors.TextEdit()
        Me.lblUpstreamVelocityUnit = New DevExpress.XtraEditors.LabelControl()
        Me.txtPressureDrop = New DevExpress.XtraEditors.TextEdit()
        Me.txtSoundPowerLevel = New DevExpress.XtraEditors.TextEdit()
        Me.txtWeight = New DevExpress.XtraEditors.TextEdit()
        Me.lblPressureDrop = New DevExpress.XtraEditors.LabelControl()
        Me.lblSoundPowerLevel = New DevExpress.XtraEditors.LabelControl()
        Me.lblWeight = New DevExpress.XtraEditors.LabelControl()
        Me.lblPressureDropUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblSoundPowerLevelUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblWeightUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblFreeArea = New DevExpress.XtraEditors.LabelControl()
        Me.txtFreeArea = New DevExpress.XtraEditors.TextEdit()
        Me.lblInfoCoverGrill = New DevExpress.XtraEditors.LabelControl()
        Me.OctaveBandData = New DevExpress.XtraGrid.GridControl()
        Me.OctaveBandDataView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tpGraphics = New DevExpress.XtraTab.XtraTabPage()
        Me.ChartControl1 = New DevExpress.XtraCharts.ChartControl()
        CType(Me.tbcAcousticData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbcAcousticData.SuspendLayout()
        Me.tpData.SuspendLayout()
        Me.tlpResults.SuspendLayout()
        CType(Me.txtVolumeflowResult.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUpstreamVelocityResult.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPressureDrop.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSoundPowerLevel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtWeight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFreeArea.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OctaveBandData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OctaveBandDataView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGraphics.SuspendLayout()
        CType(Me.ChartControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbcAcousticData
        '
        Me.tbcAcousticData.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.tbcAcousticData.Appearance.Options.UseBackColor = True
        Me.tbcAcousticData.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.tbcAcousticData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbcAcousticData.Location = New System.Drawing.Point(0, 0)
        Me.tbcAcousticData.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.tbcAcousticData.Name = "tbcAcousticData"
        Me.tbcAcousticData.SelectedTabPage = Me.tpData
        Me.tbcAcousticData.Size = New System.Drawing.Size(619, 266)
        Me.tbcAcousticData.TabIndex = 0
        Me.tbcAcousticData.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpData, Me.tpGraphics})
        '
        'tpData
        '
        Me.tpData.Controls.Add(Me.tlpResults)
        Me.tpData.Controls.Add(Me.OctaveBandData)
        Me.tpData.Name = "tpData"
        Me.tpData.Size = New System.Drawing.Size(613, 238)
        Me.tpData.Text = "Acoustic data"
        '
        'tlpResults
        '
        Me.tlpResults.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpResults.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.tlpResults.ColumnCount = 3
        Me.tlpResults.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpResults.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpResults.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.tlpResults.Controls.Add(Me.lblFreeAreaUnit, 2, 5)
        Me.tlpResults.Controls.Add(Me.lblVolumeflowResult, 0, 0)
        Me.tlpResults.Controls.Add(Me.txtVolumeflowResult, 1, 0)
        Me.tlpResults.Controls.Add(Me.lblVolumeflowUnit, 2, 0)
        Me.tlpResults.Controls.Add(Me.lblUpstreamVelocityResult, 0, 1)
        Me.tlpResults.Controls.Add(Me.txtUpstreamVelocityResult, 1, 1)
        Me.tlpResults.Controls.Add(Me.lblUpstreamVelocityUnit, 2, 1)
        Me.tlpResults.Controls.Add(Me.txtPressureDrop, 1, 2)
        Me.tlpResults.Controls.Add(Me.txtSoundPowerLevel, 1, 3)
        Me.tlpResults.Controls.Add(Me.txtWeight, 1, 4)
        Me.tlpResults.Controls.Add(Me.lblPressureDrop, 0, 2)
        Me.tlpResults.Controls.Add(Me.lblSoundPowerLevel, 0, 3)
        Me.tlpResults.Controls.Add(Me.lblWeight, 0, 4)
        Me.tlpResults.Controls.Add(Me.lblPressureDropUnit, 2, 2)
        Me.tlpResults.Controls.Add(Me.lblSoundPowerLevelUnit, 2, 3)
        Me.tlpResults.Controls.Add(Me.lblWeightUnit, 2, 4)
        Me.tlpResults.Controls.Add(Me.lblFreeArea, 0, 5)
        Me.tlpResults.Controls.Add(Me.txtFreeArea, 1, 5)
        Me.tlpResults.Controls.Add(Me.lblInfoCoverGrill, 0, 7)
        Me.tlpResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpResults.Location = New System.Drawing.Point(0, 46)
        Me.tlpResults.Name = "tlpResults"
        Me.tlpResults.RowCount = 9
        Me.tlpResults.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpResults.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpResults.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpResults.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpResults.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpResults.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpResults.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpResults.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpResults.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpResults.Size = New System.Drawing.Size(613, 192)
        Me.tlpResults.TabIndex = 3
        '
        'lblFreeAreaUnit
        '
        Me.lblFreeAreaUnit.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblFreeAreaUnit.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblFreeAreaUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFreeAreaUnit.Location = New System.Drawing.Point(562, 128)
        Me.lblFreeAreaUnit.Name = "lblFreeAreaUnit"
        Me.lblFreeAreaUnit.Size = New System.Drawing.Size(48, 19)
        Me.lblFreeAreaUnit.TabIndex = 8
        Me.lblFreeAreaUnit.Text = "m²"
        '
        'lblVolumeflowResult
        '
        Me.lblVolumeflowResult.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblVolumeflowResult.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblVolumeflowResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVolumeflowResult.Location = New System.Drawing.Point(5, 3)
        Me.lblVolumeflowResult.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.lblVolumeflowResult.Name = "lblVolumeflowResult"
        Me.lblVolumeflowResult.Size = New System.Drawing.Size(471, 19)
        Me.lblVolumeflowResult.TabIndex = 0
        Me.lblVolumeflowResult.Text = "Volume flow"
        '
        'txtVolumeflowResult
        '
        Me.txtVolumeflowResult.Location = New System.Drawing.Point(482, 3)
        Me.txtVolumeflowResult.Name = "txtVolumeflowResult"
        Me.txtVolumeflowResult.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.txtVolumeflowResult.Properties.Appearance.Options.UseBackColor = True
        Me.txtVolumeflowResult.Properties.Appearance.Options.UseTextOptions = True
        Me.txtVolumeflowResult.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtVolumeflowResult.Properties.AppearanceDisabled.Options.UseTextOptions = True
        Me.txtVolumeflowResult.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtVolumeflowResult.Properties.ReadOnly = True
        Me.txtVolumeflowResult.Size = New System.Drawing.Size(74, 18)
        Me.txtVolumeflowResult.TabIndex = 1
        '
        'lblVolumeflowUnit
        '
        Me.lblVolumeflowUnit.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblVolumeflowUnit.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblVolumeflowUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblVolumeflowUnit.Location = New System.Drawing.Point(562, 3)
        Me.lblVolumeflowUnit.Name = "lblVolumeflowUnit"
        Me.lblVolumeflowUnit.Size = New System.Drawing.Size(48, 19)
        Me.lblVolumeflowUnit.TabIndex = 0
        Me.lblVolumeflowUnit.Text = "l/s"
        '
        'lblUpstreamVelocityResult
        '
        Me.lblUpstreamVelocityResult.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblUpstreamVelocityResult.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblUpstreamVelocityResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUpstreamVelocityResult.Location = New System.Drawing.Point(5, 28)
        Me.lblUpstreamVelocityResult.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.lblUpstreamVelocityResult.Name = "lblUpstreamVelocityResult"
        Me.lblUpstreamVelocityResult.Size = New System.Drawing.Size(471, 19)
        Me.lblUpstreamVelocityResult.TabIndex = 0
        Me.lblUpstreamVelocityResult.Text = "Upstream Velovity"
        '
        'txtUpstreamVelocityResult
        '
        Me.txtUpstreamVelocityResult.Location = New System.Drawing.Point(482, 28)
        Me.txtUpstreamVelocityResult.Name = "txtUpstreamVelocityResult"
        Me.txtUpstreamVelocityResult.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.txtUpstreamVelocityResult.Properties.Appearance.Options.UseBackColor = True
        Me.txtUpstreamVelocityResult.Properties.Appearance.Options.UseTextOptions = True
        Me.txtUpstreamVelocityResult.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtUpstreamVelocityResult.Properties.AppearanceDisabled.Options.UseTextOptions = True
        Me.txtUpstreamVelocityResult.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtUpstreamVelocityResult.Properties.ReadOnly = True
        Me.txtUpstreamVelocityResult.Size = New System.Drawing.Size(74, 18)
        Me.txtUpstreamVelocityResult.TabIndex = 2
        '
        'lblUpstreamVelocityUnit
        '
        Me.lblUpstreamVelocityUnit.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblUpstreamVelocityUnit.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblUpstreamVelocityUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblUpstreamVelocityUnit.Location = New System.Drawing.Point(562, 28)
        Me.lblUpstreamVelocityUnit.Name = "lblUpstreamVelocityUnit"
        Me.lblUpstreamVelocityUnit.Size = New System.Drawing.Size(48, 19)
        Me.lblUpstreamVelocityUnit.TabIndex = 0
        Me.lblUpstreamVelocityUnit.Text = "m/s"
        '
        'txtPressureDrop
        '
        Me.txtPressureDrop.Location = New System.Drawing.Point(482, 53)
        Me.txtPressureDrop.Name = "txtPressureDrop"
        Me.txtPressureDrop.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.txtPressureDrop.Properties.Appearance.Options.UseBackColor = True
        Me.txtPressureDrop.Properties.Appearance.Options.UseTextOptions = True
        Me.txtPressureDrop.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtPressureDrop.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtPressureDrop.Properties.ReadOnly = True
        Me.txtPressureDrop.Size = New System.Drawing.Size(74, 18)
        Me.txtPressureDrop.TabIndex = 3
        '
        'txtSoundPowerLevel
        '
        Me.txtSoundPowerLevel.Location = New System.Drawing.Point(482, 78)
        Me.txtSoundPowerLevel.Name = "txtSoundPowerLevel"
        Me.txtSoundPowerLevel.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.txtSoundPowerLevel.Properties.Appearance.Options.UseBackColor = True
        Me.txtSoundPowerLevel.Properties.Appearance.Options.UseTextOptions = True
        Me.txtSoundPowerLevel.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtSoundPowerLevel.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtSoundPowerLevel.Properties.ReadOnly = True
        Me.txtSoundPowerLevel.Size = New System.Drawing.Size(74, 18)
        Me.txtSoundPowerLevel.TabIndex = 4
        '
        'txtWeight
        '
        Me.txtWeight.Location = New System.Drawing.Point(482, 103)
        Me.txtWeight.Name = "txtWeight"
        Me.txtWeight.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.txtWeight.Properties.Appearance.Options.UseBackColor = True
        Me.txtWeight.Properties.Appearance.Options.UseTextOptions = True
        Me.txtWeight.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtWeight.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtWeight.Properties.ReadOnly = True
        Me.txtWeight.Size = New System.Drawing.Size(74, 18)
        Me.txtWeight.TabIndex = 5
        '
        'lblPressureDrop
        '
        Me.lblPressureDrop.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblPressureDrop.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblPressureDrop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPressureDrop.Location = New System.Drawing.Point(5, 53)
        Me.lblPressureDrop.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.lblPressureDrop.Name = "lblPressureDrop"
        Me.lblPressureDrop.Size = New System.Drawing.Size(471, 19)
        Me.lblPressureDrop.TabIndex = 0
        Me.lblPressureDrop.Text = "Pressure drop"
        '
        'lblSoundPowerLevel
        '
        Me.lblSoundPowerLevel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblSoundPowerLevel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblSoundPowerLevel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSoundPowerLevel.Location = New System.Drawing.Point(5, 78)
        Me.lblSoundPowerLevel.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.lblSoundPowerLevel.Name = "lblSoundPowerLevel"
        Me.lblSoundPowerLevel.Size = New System.Drawing.Size(471, 19)
        Me.lblSoundPowerLevel.TabIndex = 0
        Me.lblSoundPowerLevel.Text = "Sound power level"
        '
        'lblWeight
        '
        Me.lblWeight.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblWeight.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblWeight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeight.Location = New System.Drawing.Point(5, 103)
        Me.lblWeight.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.lblWeight.Name = "lblWeight"
        Me.lblWeight.Size = New System.Drawing.Size(471, 19)
        Me.lblWeight.TabIndex = 0
        Me.lblWeight.Text = "Weight"
        '
        'lblPressureDropUnit
        '
        Me.lblPressureDropUnit.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblPressureDropUnit.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblPressureDropUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPressureDropUnit.Location = New System.Drawing.Point(562, 53)
        Me.lblPressureDropUnit.Name = "lblPressureDropUnit"
        Me.lblPressureDropUnit.Size = New System.Drawing.Size(48, 19)
        Me.lblPressureDropUnit.TabIndex = 0
        Me.lblPressureDropUnit.Text = "Pa"
        '
        'lblSoundPowerLevelUnit
        '
        Me.lblSoundPowerLevelUnit.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblSoundPowerLevelUnit.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblSoundPowerLevelUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSoundPowerLevelUnit.Location = New System.Drawing.Point(562, 78)
        Me.lblSoundPowerLevelUnit.Name = "lblSoundPowerLevelUnit"
        Me.lblSoundPowerLevelUnit.Size = New System.Drawing.Size(48, 19)
        Me.lblSoundPowerLevelUnit.TabIndex = 0
        Me.lblSoundPowerLevelUnit.Text = "dB(A)"
        '
        'lblWeightUnit
        '
        Me.lblWeightUnit.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.lblWeightUnit.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblWeightUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblWeightUnit.Location = New System.Drawing.Point(562, 103)
        Me.lblWeightUnit.Name = "lblWeightUnit"
        Me.lblWeightUnit.Size = New System.Drawing.Size(48, 19)
        Me.lblWeightUnit.TabIndex = 0
        Me.lblWeightUnit.Text = "kg"
        '
        'lblFreeArea
        '
        Me.lblFreeArea.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblFreeArea.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFreeArea.Location = New System.Drawing.Point(5, 128)
        Me.lblFreeArea.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.lblFreeArea.Name = "lblFreeArea"
        Me.lblFreeArea.Size = New System.Drawing.Size(471, 19)
        Me.lblFreeArea.TabIndex = 6
        Me.lblFreeArea.Text = "EffectiveFreeProfile"
        '
        'txtFreeArea
        '
        Me.txtFreeArea.Location = New System.Drawing.Point(482, 128)
        Me.txtFreeArea.Name = "txtFreeArea"
        Me.txtFreeArea.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.txtFreeArea.Properties.Appearance.Options.UseBackColor = True
        Me.txtFreeArea.Properties.Appearance.Options.UseTextOptions = True
        Me.txtFreeArea.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.txtFreeArea.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtFreeArea.Size = New System.Drawing.Size(74, 18)
        Me.txtFreeArea.TabIndex = 7
        '
        'lblInfoCoverGrill
        '
        Me.lblInfoCoverGrill.Appearance.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.lblInfoCoverGrill.Appearance.ForeColor = System.Drawing.Color.Black
        Me.lblInfoCoverGrill.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.lblInfoCoverGrill.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.tlpResults.SetColumnSpan(Me.lblInfoCoverGrill, 3)
        Me.lblInfoCoverGrill.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfoCoverGrill.Location = New System.Drawing.Point(5, 153)
        Me.lblInfoCoverGrill.Margin = New System.Windows.Forms.Padding(5, 3, 3, 3)
        Me.lblInfoCoverGrill.Name = "lblInfoCoverGrill"
        Me.tlpResults.SetRowSpan(Me.lblInfoCoverGrill, 2)
        Me.lblInfoCoverGrill.Size = New System.Drawing.Size(605, 36)
        Me.lblInfoCoverGrill.TabIndex = 9
        '
        'OctaveBandData
        '
        Me.OctaveBandData.Dock = System.Windows.Forms.DockStyle.Top
        Me.OctaveBandData.Location = New System.Drawing.Point(0, 0)
        Me.OctaveBandData.MainView = Me.OctaveBandDataView
        Me.OctaveBandData.Name = "OctaveBandData"
        Me.OctaveBandData.Size = New System.Drawing.Size(613, 46)
        Me.OctaveBandData.TabIndex = 0
        Me.OctaveBandData.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.OctaveBandDataView})
        '
        'OctaveBandDataView
        '
        Me.OctaveBandDataView.Appearance.FocusedCell.BackColor = System.Drawing.Color.White
        Me.OctaveBandDataView.Appearance.FocusedCell.ForeColor = System.Drawing.Color.Black
        Me.OctaveBandDataView.Appearance.FocusedCell.Options.UseBackColor = True
        Me.OctaveBandDataView.Appearance.FocusedCell.Options.UseForeColor = True
        Me.OctaveBandDataView.Appearance.FocusedRow.BackColor = System.Drawing.Color.White
        Me.OctaveBandDataView.Appearance.FocusedRow.ForeColor = System.Drawing.Color.Black
        Me.OctaveBandDataView.Appearance.FocusedRow.Options.UseBackColor = True
        Me.OctaveBandDataView.Appearance.FocusedRow.Options.UseForeColor = True
        Me.OctaveBandDataView.Appearance.SelectedRow.BackColor = System.Drawing.Color.White
        Me.OctaveBandDataView.Appearance.SelectedRow.ForeColor = System.Drawing.Color.Black
        Me.OctaveBandDataView.Appearance.SelectedRow.Options.UseBackColor = True
        Me.OctaveBandDataView.Appearance.SelectedRow.Options.UseForeColor = True
        Me.OctaveBandDataView.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.OctaveBandDataView.GridControl = Me.OctaveBandData
        Me.OctaveBandDataView.Name = "OctaveBandDataView"
        Me.OctaveBandDataView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.OctaveBandDataView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.OctaveBandDataView.OptionsBehavior.Editable = False
        Me.OctaveBandDataView.OptionsCustomization.AllowColumnMoving = False
        Me.OctaveBandDataView.OptionsCustomization.AllowFilter = False
        Me.OctaveBandDataView.OptionsCustomization.AllowGroup = False
        Me.OctaveBandDataView.OptionsCustomization.AllowQuickHideColumns = False
        Me.OctaveBandDataView.OptionsCustomization.AllowSort = False
        Me.OctaveBandDataView.OptionsFilter.AllowColumnMRUFilterList = False
        Me.OctaveBandDataView.OptionsFilter.AllowFilterEditor = False
        Me.OctaveBandDataView.OptionsFilter.AllowMRUFilterList = False
        Me.OctaveBandDataView.OptionsHint.ShowCellHints = False
        Me.OctaveBandDataView.OptionsHint.ShowColumnHeaderHints = False
        Me.OctaveBandDataView.OptionsHint.ShowFooterHints = False
        Me.OctaveBandDataView.OptionsMenu.EnableColumnMenu = False
        Me.OctaveBandDataView.OptionsMenu.EnableFooterMenu = False
        Me.OctaveBandDataView.OptionsMenu.EnableGroupPanelMenu = False
        Me.OctaveBandDataView.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.OctaveBandDataView.OptionsNavigation.AutoMoveRowFocus = False
        Me.OctaveBandDataView.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CellSelect
        Me.OctaveBandDataView.OptionsSelection.UseIndicatorForSelection = False
        Me.OctaveBandDataView.OptionsView.ShowDetailButtons = False
        Me.OctaveBandDataView.OptionsView.ShowGroupExpandCollapseButtons = False
        Me.OctaveBandDataView.OptionsView.ShowGroupPanel = False
        Me.OctaveBandDataView.OptionsView.ShowIndicator = False
        Me.OctaveBandDataView.ViewCaption = "Octave-Band"
        '
        'tpGraphics
        '
        Me.tpGraphics.Controls.Add(Me.ChartControl1)
        Me.tpGraphics.Name = "tpGraphics"
        Me.tpGraphics.Size = New System.Drawing.Size(613, 238)
        Me.tpGraphics.Text = "Graphics"
        '
        'ChartControl1
        '
        CustomAxisLabel2.AxisValueSerializable = "1"
        CustomAxisLabel2.Name = "63"
        CustomAxisLabel3.AxisValueSerializable = "2"
        CustomAxisLabel3.Name = "125"
        CustomAxisLabel4.AxisValueSerializable = "3"
        CustomAxisLabel4.Name = "250"
        CustomAxisLabel5.AxisValueSerializable = "4"
        CustomAxisLabel5.Name = "500"
        CustomAxisLabel6.AxisValueSerializable = "5"
        CustomAxisLabel6.Name = "1K"
        CustomAxisLabel7.AxisValueSerializable = "6"
        CustomAxisLabel7.Name = "2K"
        CustomAxisLabel8.AxisValueSerializable = "7"
        CustomAxisLabel8.Name = "4K"
        CustomAxisLabel9.AxisValueSerializable = "8"
        CustomAxisLabel9.Name = "8K"
        XyDiagram1.AxisX.CustomLabels.AddRange(New DevExpress.XtraCharts.CustomAxisLabel() {CustomAxisLabel2, CustomAxisLabel3, CustomAxisLabel4, CustomAxisLabel5, CustomAxisLabel6, CustomAxisLabel7, CustomAxisLabel8, CustomAxisLabel9})
        XyDiagram1.AxisX.DateTimeScaleOptions.AutoGrid = False
        XyDiagram1.AxisX.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram1.AxisX.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram1.AxisX.Label.TextPattern = "{A:N0}"
        XyDiagram1.AxisX.NumericScaleOptions.AutoGrid = False
        XyDiagram1.AxisX.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        XyDiagram1.AxisX.Title.Text = "f [Hz]"
        XyDiagram1.AxisX.Title.Visible = True
        XyDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisX.WholeRange.Auto = False
        XyDiagram1.AxisX.WholeRange.AutoSideMargins = False
        XyDiagram1.AxisX.WholeRange.MaxValueSerializable = "8"
        XyDiagram1.AxisX.WholeRange.MinValueSerializable = "1"
        XyDiagram1.AxisX.WholeRange.SideMarginsValue = 0.5R
        XyDiagram1.AxisY.Label.EnableAntialiasing = DevExpress.Utils.DefaultBoolean.[True]
        XyDiagram1.AxisY.Label.Font = New System.Drawing.Font("Tahoma", 7.0!)
        XyDiagram1.AxisY.Title.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        XyDiagram1.AxisY.Title.Text = "Lw-lin [dB]"
        XyDiagram1.AxisY.Title.Visible = True
        XyDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.WholeRange.AutoSideMargins = True
        XyDiagram1.DefaultPane.ScrollBarOptions.BarThickness = 3
        XyDiagram1.EnableAxisXScrolling = True
        XyDiagram1.EnableAxisXZooming = True
        XyDiagram1.EnableAxisYScrolling = True
        XyDiagram1.EnableAxisYZooming = True
        Me.ChartControl1.Diagram = XyDiagram1
        Me.ChartControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartControl1.EmptyChartText.Text = ""
        Me.ChartControl1.Location = New System.Drawing.Point(0, 0)
        Me.ChartControl1.Name = "ChartControl1"
        SideBySideBarSeriesLabel1.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        SideBySideBarSeriesLabel1.ResolveOverlappingMode = DevExpress.XtraCharts.ResolveOverlappingMode.HideOverlapped
        SideBySideBarSeriesLabel1.ShowForZeroValues = True
        Series1.Label = SideBySideBarSeriesLabel1
        Series1.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[False]
        Series1.Name = "Octave"
        Series1.ShowInLegend = False
        Series1.TopNOptions.Count = 8
        SideBySideBarSeriesView1.BarWidth = 0.5R
        SideBySideBarSeriesView1.FillStyle.FillMode = DevExpress.XtraCharts.FillMode.Solid
        Series1.View = SideBySideBarSeriesView1
        Me.ChartControl1.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1}
        SideBySideBarSeriesLabel2.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Me.ChartControl1.SeriesTemplate.Label = SideBySideBarSeriesLabel2
        Me.ChartControl1.SideBySideBarDistanceFixed = 2
        Me.ChartControl1.SideBySideBarDistanceVariable = 0.1R
        Me.ChartControl1.Size = New System.Drawing.Size(613, 238)
        Me.ChartControl1.SmallChartText.Text = "Increase the chart's size," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to view its layout." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    "
        Me.ChartControl1.TabIndex = 1
        ChartTitle1.Text = "Chart Title"
        ChartTitle1.Visible = False
        Me.ChartControl1.Titles.AddRange(New DevExpress.XtraCharts.ChartTitle() {ChartTitle1})
        '
        'AcousticDataCtrl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbcAcousticData)
        Me.Name = "AcousticDataCtrl"
        Me.Size = New System.Drawing.Size(619, 266)
        CType(Me.tbcAcousticData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbcAcousticData.ResumeLayout(False)
        Me.tpData.ResumeLayout(False)
        Me.tlpResults.ResumeLayout(False)
        CType(Me.txtVolumeflowResult.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUpstreamVelocityResult.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPressureDrop.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSoundPowerLevel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtWeight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFreeArea.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OctaveBandData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OctaveBandDataView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpGraphics.ResumeLayout(False)
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected Friend WithEvents tpData As DevExpress.XtraTab.XtraTabPage
    Protected Friend WithEvents tpGraphics As DevExpress.XtraTab.XtraTabPage
    Protected Friend WithEvents OctaveBandDataView As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents tbcAcousticData As DevExpress.XtraTab.XtraTabControl
    Protected Friend WithEvents OctaveBandData As DevExpress.XtraGrid.GridControl
    Protected Friend WithEvents ChartControl1 As DevExpress.XtraCharts.ChartControl
    Friend WithEvents tlpResults As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblFreeAreaUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblVolumeflowResult As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtVolumeflowResult As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblVolumeflowUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblUpstreamVelocityResult As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtUpstreamVelocityResult As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblUpstreamVelocityUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPressureDrop As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtSoundPowerLevel As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtWeight As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPressureDrop As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSoundPowerLevel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblWeight As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPressureDropUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSoundPowerLevelUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblWeightUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFreeArea As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtFreeArea As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblInfoCoverGrill As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RepositoryItemRichTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit
End Class
