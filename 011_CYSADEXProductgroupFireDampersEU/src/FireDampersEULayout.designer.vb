Imports DevExpress

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FireDampersEULayout
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not _disposed Then
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
                If _BindingData IsNot Nothing Then
                    _BindingData.Dispose()
                End If
                _BindingData = Nothing
            End If
            _disposed = True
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
        Me.components = New System.ComponentModel.Container()
        Dim AppearanceObject3 As DevExpress.Utils.AppearanceObject = New DevExpress.Utils.AppearanceObject()
        Dim AppearanceObject1 As DevExpress.Utils.AppearanceObject = New DevExpress.Utils.AppearanceObject()
        Me.tlpInput = New System.Windows.Forms.TableLayoutPanel()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.grpCtrlCoverGrilleInstEnd = New DevExpress.XtraEditors.GroupControl()
        Me.rgpCoverGrilleInstEnd = New DevExpress.XtraEditors.RadioGroup()
        Me.grpThreshold = New DevExpress.XtraEditors.GroupControl()
        Me.tlpTresholds = New System.Windows.Forms.TableLayoutPanel()
        Me.iptUpstreamVelocityMin = New CYSADEX.Core.Forms.InputControl()
        Me.iptUpstreamVelocityMax = New CYSADEX.Core.Forms.InputControl()
        Me.lblMin = New DevExpress.XtraEditors.LabelControl()
        Me.lblMax = New DevExpress.XtraEditors.LabelControl()
        Me.iptPressureDropMin = New CYSADEX.Core.Forms.InputControl()
        Me.iptPressureDropMax = New CYSADEX.Core.Forms.InputControl()
        Me.iptSoundPowerMin = New CYSADEX.Core.Forms.InputControl()
        Me.iptSoundPowerMax = New CYSADEX.Core.Forms.InputControl()
        Me.grpInput = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.iptUpstreamVelocity = New CYSADEX.Core.Forms.InputControl()
        Me.iptVolumeflow = New CYSADEX.Core.Forms.InputControl()
        Me.chkUpstreamVelocity = New DevExpress.XtraEditors.CheckEdit()
        Me.chkVolumeflow = New DevExpress.XtraEditors.CheckEdit()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.SplitterItem1 = New DevExpress.XtraLayout.SplitterItem()
        Me.grpMediaControl = New DevExpress.XtraEditors.GroupControl()
        Me.MediaViewer1 = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.grpResultTab = New DevExpress.XtraEditors.GroupControl()
        Me.tabSelection = New DevExpress.XtraTab.XtraTabControl()
        Me.tpVolumeflow = New DevExpress.XtraTab.XtraTabPage()
        Me.gridTechnicalData = New CYSADEX.Core.Forms.MatrixGridControl()
        Me.gridViewTechnicalData = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tpUpstreamVelocity = New DevExpress.XtraTab.XtraTabPage()
        Me.tpPressureDrop = New DevExpress.XtraTab.XtraTabPage()
        Me.tpSoundPowerLevel = New DevExpress.XtraTab.XtraTabPage()
        Me.tpWeight = New DevExpress.XtraTab.XtraTabPage()
        Me.tpEffectiveFreeProfile = New DevExpress.XtraTab.XtraTabPage()
        Me.grpResult = New DevExpress.XtraEditors.GroupControl()
        Me.AcousticDataCtrl = New CYSADEX.Productgroup.FireDampersEU.AcousticDataCtrl()
        Me.TTCombo = New System.Windows.Forms.ToolTip(Me.components)
        Me.tlpInput.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.grpCtrlCoverGrilleInstEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpCtrlCoverGrilleInstEnd.SuspendLayout()
        CType(Me.rgpCoverGrilleInstEnd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpThreshold, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpThreshold.SuspendLayout()
        Me.tlpTresholds.SuspendLayout()
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInput.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.chkUpstreamVelocity.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkVolumeflow.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpMediaControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMediaControl.SuspendLayout()
        CType(Me.grpResultTab, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResultTab.SuspendLayout()
        CType(Me.tabSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSelection.SuspendLayout()
        Me.tpVolumeflow.SuspendLayout()
        CType(Me.gridTechnicalData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewTechnicalData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResult.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpInput
        '
        Me.tlpInput.ColumnCount = 2
        Me.tlpInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpInput.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 322.0!))
        Me.tlpInput.Controls.Add(Me.LayoutControl1, 0, 0)
        Me.tlpInput.Controls.Add(Me.grpMediaControl, 1, 0)
        Me.tlpInput.Controls.Add(Me.grpResultTab, 0, 2)
        Me.tlpInput.Controls.Add(Me.grpResult, 1, 2)
        Me.tlpInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpInput.Location = New System.Drawing.Point(0, 0)
        Me.tlpInput.Name = "tlpInput"
        Me.tlpInput.RowCount = 3
        Me.tlpInput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.tlpInput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 173.0!))
        Me.tlpInput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpInput.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpInput.Size = New System.Drawing.Size(955, 626)
        Me.tlpInput.TabIndex = 0
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.grpCtrlCoverGrilleInstEnd)
        Me.LayoutControl1.Controls.Add(Me.grpThreshold)
        Me.LayoutControl1.Controls.Add(Me.grpInput)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1298, 137, 250, 350)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.tlpInput.SetRowSpan(Me.LayoutControl1, 2)
        Me.LayoutControl1.Size = New System.Drawing.Size(633, 266)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'grpCtrlCoverGrilleInstEnd
        '
        Me.grpCtrlCoverGrilleInstEnd.Controls.Add(Me.rgpCoverGrilleInstEnd)
        Me.grpCtrlCoverGrilleInstEnd.Location = New System.Drawing.Point(430, 2)
        Me.grpCtrlCoverGrilleInstEnd.Name = "grpCtrlCoverGrilleInstEnd"
        Me.grpCtrlCoverGrilleInstEnd.Size = New System.Drawing.Size(201, 81)
        Me.grpCtrlCoverGrilleInstEnd.TabIndex = 4
        Me.grpCtrlCoverGrilleInstEnd.Text = "Cover grille installation end"
        '
        'rgpCoverGrilleInstEnd
        '
        Me.rgpCoverGrilleInstEnd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rgpCoverGrilleInstEnd.EditValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.rgpCoverGrilleInstEnd.Location = New System.Drawing.Point(2, 21)
        Me.rgpCoverGrilleInstEnd.Name = "rgpCoverGrilleInstEnd"
        Me.rgpCoverGrilleInstEnd.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rgpCoverGrilleInstEnd.Properties.Appearance.Options.UseBackColor = True
        Me.rgpCoverGrilleInstEnd.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rgpCoverGrilleInstEnd.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(New Decimal(New Integer() {1, 0, 0, 0}), "supply"), New DevExpress.XtraEditors.Controls.RadioGroupItem(New Decimal(New Integer() {2, 0, 0, 0}), "extract")})
        Me.rgpCoverGrilleInstEnd.Size = New System.Drawing.Size(197, 58)
        Me.rgpCoverGrilleInstEnd.TabIndex = 4
        '
        'grpThreshold
        '
        Me.grpThreshold.Controls.Add(Me.tlpTresholds)
        Me.grpThreshold.Location = New System.Drawing.Point(2, 87)
        Me.grpThreshold.Name = "grpThreshold"
        Me.grpThreshold.Padding = New System.Windows.Forms.Padding(4)
        Me.grpThreshold.Size = New System.Drawing.Size(629, 177)
        Me.grpThreshold.TabIndex = 1
        Me.grpThreshold.Text = "Thresholds"
        '
        'tlpTresholds
        '
        Me.tlpTresholds.ColumnCount = 4
        Me.tlpTresholds.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 172.0!))
        Me.tlpTresholds.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 106.0!))
        Me.tlpTresholds.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 106.0!))
        Me.tlpTresholds.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTresholds.Controls.Add(Me.iptUpstreamVelocityMin, 0, 1)
        Me.tlpTresholds.Controls.Add(Me.iptUpstreamVelocityMax, 2, 1)
        Me.tlpTresholds.Controls.Add(Me.lblMin, 1, 0)
        Me.tlpTresholds.Controls.Add(Me.lblMax, 2, 0)
        Me.tlpTresholds.Controls.Add(Me.iptPressureDropMin, 0, 2)
        Me.tlpTresholds.Controls.Add(Me.iptPressureDropMax, 2, 2)
        Me.tlpTresholds.Controls.Add(Me.iptSoundPowerMin, 0, 3)
        Me.tlpTresholds.Controls.Add(Me.iptSoundPowerMax, 2, 3)
        Me.tlpTresholds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTresholds.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.FixedSize
        Me.tlpTresholds.Location = New System.Drawing.Point(6, 25)
        Me.tlpTresholds.Name = "tlpTresholds"
        Me.tlpTresholds.RowCount = 4
        Me.tlpTresholds.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24.0!))
        Me.tlpTresholds.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTresholds.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTresholds.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTresholds.Size = New System.Drawing.Size(617, 146)
        Me.tlpTresholds.TabIndex = 0
        '
        'iptUpstreamVelocityMin
        '
        Me.tlpTresholds.SetColumnSpan(Me.iptUpstreamVelocityMin, 2)
        Me.iptUpstreamVelocityMin.CommentID = ""
        Me.iptUpstreamVelocityMin.CommentImage = Nothing
        Me.iptUpstreamVelocityMin.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptUpstreamVelocityMin.ExtendedRangeMax = Nothing
        Me.iptUpstreamVelocityMin.ExtendedRangeMin = Nothing
        Me.iptUpstreamVelocityMin.InputWidth = 60.0!
        Me.iptUpstreamVelocityMin.LabelID = "Duct velocity"
        Me.iptUpstreamVelocityMin.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.iptUpstreamVelocityMin.LabelWidth = 172.0!
        Me.iptUpstreamVelocityMin.Location = New System.Drawing.Point(3, 27)
        Me.iptUpstreamVelocityMin.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptUpstreamVelocityMin.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptUpstreamVelocityMin.Name = "iptUpstreamVelocityMin"
        Me.iptUpstreamVelocityMin.NoValueProvidedText = ""
        Me.iptUpstreamVelocityMin.RangeIsVisible = False
        Me.iptUpstreamVelocityMin.RangeWidth = 70.0!
        Me.iptUpstreamVelocityMin.Size = New System.Drawing.Size(272, 23)
        Me.iptUpstreamVelocityMin.SpezChar = ""
        Me.iptUpstreamVelocityMin.StandardValues = Nothing
        Me.iptUpstreamVelocityMin.StandardValuesExclusive = False
        Me.iptUpstreamVelocityMin.TabIndex = 0
        Me.iptUpstreamVelocityMin.Tag = "DuctVelocityMin"
        Me.iptUpstreamVelocityMin.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.iptUpstreamVelocityMin.Tooltip = ""
        Me.iptUpstreamVelocityMin.Unit = Tools.Interchange.clsUnits.eUnit.m_s
        Me.iptUpstreamVelocityMin.UnitWidth = 40.0!
        '
        'iptUpstreamVelocityMax
        '
        Me.iptUpstreamVelocityMax.CommentID = ""
        Me.iptUpstreamVelocityMax.CommentImage = Nothing
        Me.iptUpstreamVelocityMax.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptUpstreamVelocityMax.ExtendedRangeMax = Nothing
        Me.iptUpstreamVelocityMax.ExtendedRangeMin = Nothing
        Me.iptUpstreamVelocityMax.InputWidth = 60.0!
        Me.iptUpstreamVelocityMax.LabelID = "Duct velocity"
        Me.iptUpstreamVelocityMax.LabelIsVisible = False
        Me.iptUpstreamVelocityMax.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.iptUpstreamVelocityMax.LabelWidth = 0.0!
        Me.iptUpstreamVelocityMax.Location = New System.Drawing.Point(281, 27)
        Me.iptUpstreamVelocityMax.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptUpstreamVelocityMax.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptUpstreamVelocityMax.Name = "iptUpstreamVelocityMax"
        Me.iptUpstreamVelocityMax.NoValueProvidedText = ""
        Me.iptUpstreamVelocityMax.RangeIsVisible = False
        Me.iptUpstreamVelocityMax.RangeWidth = 70.0!
        Me.iptUpstreamVelocityMax.Size = New System.Drawing.Size(100, 23)
        Me.iptUpstreamVelocityMax.SpezChar = ""
        Me.iptUpstreamVelocityMax.StandardValues = Nothing
        Me.iptUpstreamVelocityMax.StandardValuesExclusive = False
        Me.iptUpstreamVelocityMax.TabIndex = 1
        Me.iptUpstreamVelocityMax.Tag = "DuctVelocityMax"
        Me.iptUpstreamVelocityMax.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.iptUpstreamVelocityMax.Tooltip = ""
        Me.iptUpstreamVelocityMax.Unit = Tools.Interchange.clsUnits.eUnit.m_s
        Me.iptUpstreamVelocityMax.UnitWidth = 40.0!
        '
        'lblMin
        '
        Me.lblMin.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblMin.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblMin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMin.Location = New System.Drawing.Point(175, 3)
        Me.lblMin.Name = "lblMin"
        Me.lblMin.Padding = New System.Windows.Forms.Padding(0, 0, 40, 0)
        Me.lblMin.Size = New System.Drawing.Size(100, 18)
        Me.lblMin.TabIndex = 6
        Me.lblMin.Text = "Min."
        '
        'lblMax
        '
        Me.lblMax.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.lblMax.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblMax.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMax.Location = New System.Drawing.Point(281, 3)
        Me.lblMax.Name = "lblMax"
        Me.lblMax.Padding = New System.Windows.Forms.Padding(0, 0, 40, 0)
        Me.lblMax.Size = New System.Drawing.Size(100, 18)
        Me.lblMax.TabIndex = 7
        Me.lblMax.Text = "Max."
        '
        'iptPressureDropMin
        '
        Me.tlpTresholds.SetColumnSpan(Me.iptPressureDropMin, 2)
        Me.iptPressureDropMin.CommentID = ""
        Me.iptPressureDropMin.CommentImage = Nothing
        Me.iptPressureDropMin.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptPressureDropMin.ExtendedRangeMax = Nothing
        Me.iptPressureDropMin.ExtendedRangeMin = Nothing
        Me.iptPressureDropMin.InputWidth = 60.0!
        Me.iptPressureDropMin.LabelID = "Pressure drop"
        Me.iptPressureDropMin.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.iptPressureDropMin.LabelWidth = 172.0!
        Me.iptPressureDropMin.Location = New System.Drawing.Point(3, 56)
        Me.iptPressureDropMin.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptPressureDropMin.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptPressureDropMin.Name = "iptPressureDropMin"
        Me.iptPressureDropMin.NoValueProvidedText = ""
        Me.iptPressureDropMin.RangeIsVisible = False
        Me.iptPressureDropMin.RangeWidth = 70.0!
        Me.iptPressureDropMin.Size = New System.Drawing.Size(272, 23)
        Me.iptPressureDropMin.SpezChar = ""
        Me.iptPressureDropMin.StandardValues = Nothing
        Me.iptPressureDropMin.StandardValuesExclusive = False
        Me.iptPressureDropMin.TabIndex = 2
        Me.iptPressureDropMin.Tag = "PressureDropMin"
        Me.iptPressureDropMin.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.iptPressureDropMin.Tooltip = ""
        Me.iptPressureDropMin.Unit = Tools.Interchange.clsUnits.eUnit.Pa
        Me.iptPressureDropMin.UnitWidth = 40.0!
        '
        'iptPressureDropMax
        '
        Me.iptPressureDropMax.CommentID = ""
        Me.iptPressureDropMax.CommentImage = Nothing
        Me.iptPressureDropMax.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptPressureDropMax.ExtendedRangeMax = Nothing
        Me.iptPressureDropMax.ExtendedRangeMin = Nothing
        Me.iptPressureDropMax.InputWidth = 60.0!
        Me.iptPressureDropMax.LabelID = "Duct velocity"
        Me.iptPressureDropMax.LabelIsVisible = False
        Me.iptPressureDropMax.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.iptPressureDropMax.LabelWidth = 0.0!
        Me.iptPressureDropMax.Location = New System.Drawing.Point(281, 56)
        Me.iptPressureDropMax.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptPressureDropMax.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptPressureDropMax.Name = "iptPressureDropMax"
        Me.iptPressureDropMax.NoValueProvidedText = ""
        Me.iptPressureDropMax.RangeIsVisible = False
        Me.iptPressureDropMax.RangeWidth = 70.0!
        Me.iptPressureDropMax.Size = New System.Drawing.Size(100, 23)
        Me.iptPressureDropMax.SpezChar = ""
        Me.iptPressureDropMax.StandardValues = Nothing
        Me.iptPressureDropMax.StandardValuesExclusive = False
        Me.iptPressureDropMax.TabIndex = 3
        Me.iptPressureDropMax.Tag = "PressureDropMax"
        Me.iptPressureDropMax.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.iptPressureDropMax.Tooltip = ""
        Me.iptPressureDropMax.Unit = Tools.Interchange.clsUnits.eUnit.Pa
        Me.iptPressureDropMax.UnitWidth = 40.0!
        '
        'iptSoundPowerMin
        '
        Me.tlpTresholds.SetColumnSpan(Me.iptSoundPowerMin, 2)
        Me.iptSoundPowerMin.CommentID = ""
        Me.iptSoundPowerMin.CommentImage = Nothing
        Me.iptSoundPowerMin.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptSoundPowerMin.ExtendedRangeMax = Nothing
        Me.iptSoundPowerMin.ExtendedRangeMin = Nothing
        Me.iptSoundPowerMin.InputWidth = 60.0!
        Me.iptSoundPowerMin.LabelID = "Sound power level"
        Me.iptSoundPowerMin.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.iptSoundPowerMin.LabelWidth = 172.0!
        Me.iptSoundPowerMin.Location = New System.Drawing.Point(3, 85)
        Me.iptSoundPowerMin.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptSoundPowerMin.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptSoundPowerMin.Name = "iptSoundPowerMin"
        Me.iptSoundPowerMin.NoValueProvidedText = ""
        Me.iptSoundPowerMin.RangeIsVisible = False
        Me.iptSoundPowerMin.RangeWidth = 70.0!
        Me.iptSoundPowerMin.Size = New System.Drawing.Size(272, 23)
        Me.iptSoundPowerMin.SpezChar = ""
        Me.iptSoundPowerMin.StandardValues = Nothing
        Me.iptSoundPowerMin.StandardValuesExclusive = False
        Me.iptSoundPowerMin.TabIndex = 4
        Me.iptSoundPowerMin.Tag = "SoundPowerLevelMin"
        Me.iptSoundPowerMin.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.iptSoundPowerMin.Tooltip = ""
        Me.iptSoundPowerMin.Unit = Tools.Interchange.clsUnits.eUnit.dbA
        Me.iptSoundPowerMin.UnitWidth = 40.0!
        '
        'iptSoundPowerMax
        '
        Me.iptSoundPowerMax.CommentID = ""
        Me.iptSoundPowerMax.CommentImage = Nothing
        Me.iptSoundPowerMax.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptSoundPowerMax.ExtendedRangeMax = Nothing
        Me.iptSoundPowerMax.ExtendedRangeMin = Nothing
        Me.iptSoundPowerMax.InputWidth = 60.0!
        Me.iptSoundPowerMax.LabelID = "Duct velocity"
        Me.iptSoundPowerMax.LabelIsVisible = False
        Me.iptSoundPowerMax.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.iptSoundPowerMax.LabelWidth = 0.0!
        Me.iptSoundPowerMax.Location = New System.Drawing.Point(281, 85)
        Me.iptSoundPowerMax.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptSoundPowerMax.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptSoundPowerMax.Name = "iptSoundPowerMax"
        Me.iptSoundPowerMax.NoValueProvidedText = ""
        Me.iptSoundPowerMax.RangeIsVisible = False
        Me.iptSoundPowerMax.RangeWidth = 70.0!
        Me.iptSoundPowerMax.Size = New System.Drawing.Size(100, 23)
        Me.iptSoundPowerMax.SpezChar = ""
        Me.iptSoundPowerMax.StandardValues = Nothing
        Me.iptSoundPowerMax.StandardValuesExclusive = False
        Me.iptSoundPowerMax.TabIndex = 5
        Me.iptSoundPowerMax.Tag = "SoundPowerLevelMax"
        Me.iptSoundPowerMax.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.iptSoundPowerMax.Tooltip = ""
        Me.iptSoundPowerMax.Unit = Tools.Interchange.clsUnits.eUnit.dbA
        Me.iptSoundPowerMax.UnitWidth = 40.0!
        '
        'grpInput
        '
        Me.grpInput.Controls.Add(Me.TableLayoutPanel2)
        Me.grpInput.Location = New System.Drawing.Point(2, 2)
        Me.grpInput.Name = "grpInput"
        Me.grpInput.Size = New System.Drawing.Size(419, 81)
        Me.grpInput.TabIndex = 0
        Me.grpInput.Text = "Input"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 172.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 220.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.iptUpstreamVelocity, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.iptVolumeflow, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkUpstreamVelocity, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.chkVolumeflow, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(415, 58)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'iptUpstreamVelocity
        '
        Me.iptUpstreamVelocity.CommentID = ""
        Me.iptUpstreamVelocity.CommentImage = Nothing
        Me.iptUpstreamVelocity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptUpstreamVelocity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.iptUpstreamVelocity.Enabled = False
        Me.iptUpstreamVelocity.ExtendedRangeMax = Nothing
        Me.iptUpstreamVelocity.ExtendedRangeMin = Nothing
        Me.iptUpstreamVelocity.InputWidth = 60.0!
        Me.iptUpstreamVelocity.LabelID = "Duct velocity"
        Me.iptUpstreamVelocity.LabelIsVisible = False
        Me.iptUpstreamVelocity.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.iptUpstreamVelocity.LabelWidth = 0.0!
        Me.iptUpstreamVelocity.Location = New System.Drawing.Point(175, 32)
        Me.iptUpstreamVelocity.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptUpstreamVelocity.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptUpstreamVelocity.Name = "iptUpstreamVelocity"
        Me.iptUpstreamVelocity.NoValueProvidedText = ""
        Me.iptUpstreamVelocity.RangeWidth = 70.0!
        Me.iptUpstreamVelocity.Size = New System.Drawing.Size(214, 23)
        Me.iptUpstreamVelocity.SpezChar = ""
        Me.iptUpstreamVelocity.StandardValues = Nothing
        Me.iptUpstreamVelocity.StandardValuesExclusive = False
        Me.iptUpstreamVelocity.TabIndex = 0
        Me.iptUpstreamVelocity.Tag = "DuctVelocityDef"
        Me.iptUpstreamVelocity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.iptUpstreamVelocity.Tooltip = ""
        Me.iptUpstreamVelocity.Unit = Tools.Interchange.clsUnits.eUnit.m_s
        Me.iptUpstreamVelocity.UnitWidth = 30.0!
        '
        'iptVolumeflow
        '
        Me.iptVolumeflow.CommentID = ""
        Me.iptVolumeflow.CommentImage = Nothing
        Me.iptVolumeflow.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.iptVolumeflow.ComparisonPrecisionMaxValue = 0.1R
        Me.iptVolumeflow.ComparisonPrecisionMinValue = 0.13R
        Me.iptVolumeflow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.iptVolumeflow.ExtendedRangeMax = Nothing
        Me.iptVolumeflow.ExtendedRangeMin = Nothing
        Me.iptVolumeflow.InputWidth = 60.0!
        Me.iptVolumeflow.LabelID = "Duct velocity"
        Me.iptVolumeflow.LabelIsVisible = False
        Me.iptVolumeflow.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.iptVolumeflow.LabelWidth = 0.0!
        Me.iptVolumeflow.Location = New System.Drawing.Point(175, 3)
        Me.iptVolumeflow.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.iptVolumeflow.MinimumSize = New System.Drawing.Size(0, 23)
        Me.iptVolumeflow.Name = "iptVolumeflow"
        Me.iptVolumeflow.NoValueProvidedText = ""
        Me.iptVolumeflow.RangeWidth = 70.0!
        Me.iptVolumeflow.Size = New System.Drawing.Size(214, 23)
        Me.iptVolumeflow.SpezChar = ""
        Me.iptVolumeflow.StandardValues = Nothing
        Me.iptVolumeflow.StandardValuesExclusive = False
        Me.iptVolumeflow.TabIndex = 3
        Me.iptVolumeflow.Tag = "VolumeFlowMax"
        Me.iptVolumeflow.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.iptVolumeflow.Tooltip = ""
        Me.iptVolumeflow.Unit = Tools.Interchange.clsUnits.eUnit.m_h
        Me.iptVolumeflow.UnitWidth = 40.0!
        '
        'chkUpstreamVelocity
        '
        Me.chkUpstreamVelocity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkUpstreamVelocity.Location = New System.Drawing.Point(3, 32)
        Me.chkUpstreamVelocity.Name = "chkUpstreamVelocity"
        Me.chkUpstreamVelocity.Properties.Caption = "Upstream velocity"
        Me.chkUpstreamVelocity.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.chkUpstreamVelocity.Properties.RadioGroupIndex = 1
        Me.chkUpstreamVelocity.Size = New System.Drawing.Size(166, 19)
        Me.chkUpstreamVelocity.TabIndex = 2
        Me.chkUpstreamVelocity.TabStop = False
        '
        'chkVolumeflow
        '
        Me.chkVolumeflow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkVolumeflow.EditValue = True
        Me.chkVolumeflow.Location = New System.Drawing.Point(3, 3)
        Me.chkVolumeflow.Name = "chkVolumeflow"
        Me.chkVolumeflow.Properties.Caption = "Volume flow"
        Me.chkVolumeflow.Properties.CheckStyle = DevExpress.XtraEditors.Controls.CheckStyles.Radio
        Me.chkVolumeflow.Properties.RadioGroupIndex = 1
        Me.chkVolumeflow.Size = New System.Drawing.Size(166, 19)
        Me.chkVolumeflow.TabIndex = 1
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem4, Me.LayoutControlItem1, Me.LayoutControlItem2, Me.SplitterItem1})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(633, 266)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.grpInput
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(423, 85)
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.grpCtrlCoverGrilleInstEnd
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(428, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(205, 85)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.grpThreshold
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 85)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(633, 181)
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'SplitterItem1
        '
        Me.SplitterItem1.AllowHotTrack = True
        Me.SplitterItem1.CustomizationFormText = "SplitterItem1"
        Me.SplitterItem1.Location = New System.Drawing.Point(423, 0)
        Me.SplitterItem1.Name = "SplitterItem1"
        Me.SplitterItem1.Size = New System.Drawing.Size(5, 85)
        '
        'grpMediaControl
        '
        Me.grpMediaControl.Controls.Add(Me.MediaViewer1)
        Me.grpMediaControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpMediaControl.Location = New System.Drawing.Point(637, 3)
        Me.grpMediaControl.Margin = New System.Windows.Forms.Padding(4, 3, 3, 3)
        Me.grpMediaControl.Name = "grpMediaControl"
        Me.grpMediaControl.Padding = New System.Windows.Forms.Padding(4)
        Me.tlpInput.SetRowSpan(Me.grpMediaControl, 2)
        Me.grpMediaControl.Size = New System.Drawing.Size(315, 260)
        Me.grpMediaControl.TabIndex = 0
        Me.grpMediaControl.Text = "grpMediaControl"
        '
        'MediaViewer1
        '
        Me.MediaViewer1.BackColor = System.Drawing.Color.Transparent
        Me.MediaViewer1.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.MediaViewer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MediaViewer1.Location = New System.Drawing.Point(6, 25)
        Me.MediaViewer1.Name = "MediaViewer1"
        Me.MediaViewer1.ShowAll = False
        Me.MediaViewer1.Size = New System.Drawing.Size(303, 229)
        Me.MediaViewer1.TabIndex = 0
        Me.MediaViewer1.TabStop = False
        '
        'grpResultTab
        '
        Me.grpResultTab.Controls.Add(Me.tabSelection)
        Me.grpResultTab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpResultTab.Location = New System.Drawing.Point(3, 269)
        Me.grpResultTab.Name = "grpResultTab"
        Me.grpResultTab.Padding = New System.Windows.Forms.Padding(3)
        Me.grpResultTab.Size = New System.Drawing.Size(627, 354)
        Me.grpResultTab.TabIndex = 2
        Me.grpResultTab.Text = "Fire Dampers"
        '
        'tabSelection
        '
        Me.tabSelection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabSelection.Location = New System.Drawing.Point(5, 24)
        Me.tabSelection.Name = "tabSelection"
        Me.tabSelection.SelectedTabPage = Me.tpVolumeflow
        Me.tabSelection.Size = New System.Drawing.Size(617, 325)
        Me.tabSelection.TabIndex = 0
        Me.tabSelection.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpVolumeflow, Me.tpUpstreamVelocity, Me.tpPressureDrop, Me.tpSoundPowerLevel, Me.tpWeight, Me.tpEffectiveFreeProfile})
        '
        'tpVolumeflow
        '
        Me.tpVolumeflow.Controls.Add(Me.gridTechnicalData)
        Me.tpVolumeflow.Name = "tpVolumeflow"
        Me.tpVolumeflow.Size = New System.Drawing.Size(611, 297)
        Me.tpVolumeflow.Text = "Volume flow"
        '
        'gridTechnicalData
        '
        AppearanceObject3.Options.UseTextOptions = True
        AppearanceObject3.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridTechnicalData.AppearanceCell = AppearanceObject3
        AppearanceObject1.Options.UseTextOptions = True
        AppearanceObject1.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.gridTechnicalData.AppearanceHeader = AppearanceObject1
        Me.gridTechnicalData.CellErrorBinding = "VolumeflowWarningMessages"
        Me.gridTechnicalData.CellSelectableBinding = "IsSelectable"
        Me.gridTechnicalData.CellSpecialBackgroundBinding = "LipSealRegionColor"
        Me.gridTechnicalData.CellValueBinding = "Volumeflow"
        Me.gridTechnicalData.ColumnHeaderBinding = "Width"
        Me.gridTechnicalData.ColumnMinWidth = 50
        Me.gridTechnicalData.CrossHeader = "B / H"
        Me.gridTechnicalData.Cursor = System.Windows.Forms.Cursors.Default
        Me.gridTechnicalData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridTechnicalData.Location = New System.Drawing.Point(0, 0)
        Me.gridTechnicalData.MainView = Me.gridViewTechnicalData
        Me.gridTechnicalData.Name = "gridTechnicalData"
        Me.gridTechnicalData.RowHeaderBinding = "Height"
        Me.gridTechnicalData.SelectedValue = Nothing
        Me.gridTechnicalData.Size = New System.Drawing.Size(611, 297)
        Me.gridTechnicalData.TabIndex = 0
        Me.gridTechnicalData.TabStop = False
        Me.gridTechnicalData.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewTechnicalData})
        Me.gridTechnicalData.WarningIcon = My.Resources.Resources._109_AllAnnotations_Warning_16x16_72
        '
        'gridViewTechnicalData
        '
        Me.gridViewTechnicalData.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(51, Byte), Integer), CType(CType(153, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.gridViewTechnicalData.Appearance.FocusedCell.Options.UseBackColor = True
        Me.gridViewTechnicalData.GridControl = Me.gridTechnicalData
        Me.gridViewTechnicalData.IndicatorWidth = 50
        Me.gridViewTechnicalData.Name = "gridViewTechnicalData"
        Me.gridViewTechnicalData.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewTechnicalData.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewTechnicalData.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewTechnicalData.OptionsBehavior.Editable = False
        Me.gridViewTechnicalData.OptionsBehavior.ReadOnly = True
        Me.gridViewTechnicalData.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewTechnicalData.OptionsCustomization.AllowColumnResizing = False
        Me.gridViewTechnicalData.OptionsCustomization.AllowFilter = False
        Me.gridViewTechnicalData.OptionsCustomization.AllowGroup = False
        Me.gridViewTechnicalData.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridViewTechnicalData.OptionsCustomization.AllowSort = False
        Me.gridViewTechnicalData.OptionsDetail.AllowZoomDetail = False
        Me.gridViewTechnicalData.OptionsMenu.EnableColumnMenu = False
        Me.gridViewTechnicalData.OptionsMenu.EnableFooterMenu = False
        Me.gridViewTechnicalData.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridViewTechnicalData.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gridViewTechnicalData.OptionsSelection.EnableAppearanceHideSelection = False
        Me.gridViewTechnicalData.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CellSelect
        Me.gridViewTechnicalData.OptionsSelection.UseIndicatorForSelection = False
        Me.gridViewTechnicalData.OptionsView.ShowGroupPanel = False
        '
        'tpUpstreamVelocity
        '
        Me.tpUpstreamVelocity.Name = "tpUpstreamVelocity"
        Me.tpUpstreamVelocity.Size = New System.Drawing.Size(611, 297)
        Me.tpUpstreamVelocity.Text = "Upstream Velocity"
        '
        'tpPressureDrop
        '
        Me.tpPressureDrop.Name = "tpPressureDrop"
        Me.tpPressureDrop.Size = New System.Drawing.Size(611, 297)
        Me.tpPressureDrop.Text = "Pressure drop"
        '
        'tpSoundPowerLevel
        '
        Me.tpSoundPowerLevel.Name = "tpSoundPowerLevel"
        Me.tpSoundPowerLevel.Size = New System.Drawing.Size(611, 297)
        Me.tpSoundPowerLevel.Text = "Sound power level"
        '
        'tpWeight
        '
        Me.tpWeight.Name = "tpWeight"
        Me.tpWeight.Size = New System.Drawing.Size(611, 297)
        Me.tpWeight.Text = "Weight"
        '
        'tpEffectiveFreeProfile
        '
        Me.tpEffectiveFreeProfile.Name = "tpEffectiveFreeProfile"
        Me.tpEffectiveFreeProfile.Size = New System.Drawing.Size(611, 297)
        Me.tpEffectiveFreeProfile.Text = "Effektiv freier Querschnitt"
        '
        'grpResult
        '
        Me.grpResult.Controls.Add(Me.AcousticDataCtrl)
        Me.grpResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpResult.Location = New System.Drawing.Point(636, 269)
        Me.grpResult.Name = "grpResult"
        Me.grpResult.Padding = New System.Windows.Forms.Padding(4)
        Me.grpResult.Size = New System.Drawing.Size(316, 354)
        Me.grpResult.TabIndex = 4
        Me.grpResult.Text = "Results"
        '
        'AcousticDataCtrl
        '
        Me.AcousticDataCtrl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AcousticDataCtrl.FrequencyLWValues = Nothing
        Me.AcousticDataCtrl.Location = New System.Drawing.Point(6, 25)
        Me.AcousticDataCtrl.Name = "AcousticDataCtrl"
        Me.AcousticDataCtrl.OutputFields = Nothing
        Me.AcousticDataCtrl.OutputValues = Nothing
        Me.AcousticDataCtrl.Size = New System.Drawing.Size(304, 323)
        Me.AcousticDataCtrl.TabIndex = 0
        '
        'TTCombo
        '
        Me.TTCombo.AutomaticDelay = 1000
        '
        'FireDampersEULayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpInput)
        Me.Name = "FireDampersEULayout"
        Me.Size = New System.Drawing.Size(955, 626)
        Me.tlpInput.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.grpCtrlCoverGrilleInstEnd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpCtrlCoverGrilleInstEnd.ResumeLayout(False)
        CType(Me.rgpCoverGrilleInstEnd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpThreshold, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpThreshold.ResumeLayout(False)
        Me.tlpTresholds.ResumeLayout(False)
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInput.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.chkUpstreamVelocity.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkVolumeflow.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitterItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpMediaControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMediaControl.ResumeLayout(False)
        CType(Me.grpResultTab, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResultTab.ResumeLayout(False)
        CType(Me.tabSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSelection.ResumeLayout(False)
        Me.tpVolumeflow.ResumeLayout(False)
        CType(Me.gridTechnicalData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewTechnicalData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResult.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpInput As TableLayoutPanel
    Friend WithEvents grpMediaControl As XtraEditors.GroupControl
    Friend WithEvents TTCombo As ToolTip
    Friend WithEvents grpInput As XtraEditors.GroupControl
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents iptUpstreamVelocity As Core.Forms.InputControl
    Friend WithEvents iptVolumeflow As Core.Forms.InputControl
    Friend WithEvents chkUpstreamVelocity As XtraEditors.CheckEdit
    Friend WithEvents chkVolumeflow As XtraEditors.CheckEdit
    Friend WithEvents grpResultTab As XtraEditors.GroupControl
    Friend WithEvents grpThreshold As XtraEditors.GroupControl
    Friend WithEvents tlpTresholds As TableLayoutPanel
    Friend WithEvents iptUpstreamVelocityMin As Core.Forms.InputControl
    Friend WithEvents iptUpstreamVelocityMax As Core.Forms.InputControl
    Friend WithEvents lblMin As XtraEditors.LabelControl
    Friend WithEvents lblMax As XtraEditors.LabelControl
    Friend WithEvents iptPressureDropMin As Core.Forms.InputControl
    Friend WithEvents iptPressureDropMax As Core.Forms.InputControl
    Friend WithEvents iptSoundPowerMin As Core.Forms.InputControl
    Friend WithEvents iptSoundPowerMax As Core.Forms.InputControl
    Friend WithEvents tabSelection As XtraTab.XtraTabControl
    Friend WithEvents tpWeight As XtraTab.XtraTabPage
    Friend WithEvents tpVolumeflow As XtraTab.XtraTabPage
    Friend WithEvents tpPressureDrop As XtraTab.XtraTabPage
    Friend WithEvents tpSoundPowerLevel As XtraTab.XtraTabPage
    Friend WithEvents grpResult As XtraEditors.GroupControl
    Friend WithEvents tpEffectiveFreeProfile As XtraTab.XtraTabPage
    Friend WithEvents MediaViewer1 As Core.Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents tpUpstreamVelocity As XtraTab.XtraTabPage
    Friend WithEvents gridTechnicalData As Core.Forms.MatrixGridControl
    Friend WithEvents gridViewTechnicalData As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents AcousticDataCtrl As AcousticDataCtrl
    Friend WithEvents LayoutControl1 As XtraLayout.LayoutControl
    Friend WithEvents rgpCoverGrilleInstEnd As XtraEditors.RadioGroup
    Friend WithEvents LayoutControlGroup1 As XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem4 As XtraLayout.LayoutControlItem
    Friend WithEvents grpCtrlCoverGrilleInstEnd As XtraEditors.GroupControl
    Friend WithEvents LayoutControlItem1 As XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As XtraLayout.LayoutControlItem
    Friend WithEvents SplitterItem1 As XtraLayout.SplitterItem
End Class
