<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SettingsUI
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.grpRoom = New DevExpress.XtraEditors.GroupControl()
        Me.RasterInput = New CYSADEX.Core.Forms.InputControl()
        Me.RoomWidthInput = New CYSADEX.Core.Forms.InputControl()
        Me.RoomLengthInput = New CYSADEX.Core.Forms.InputControl()
        Me.RoomHeightInput = New CYSADEX.Core.Forms.InputControl()
        Me.grpResults = New DevExpress.XtraEditors.GroupControl()
        Me.roomCategoriesPopupContainerControl = New DevExpress.XtraEditors.PopupContainerControl()
        Me.roomCategoryTreeList = New DevExpress.XtraTreeList.TreeList()
        Me.nameTreeListColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.ResultCountInput = New CYSADEX.Core.Forms.InputControl()
        Me.grpComfortData = New DevExpress.XtraEditors.GroupControl()
        Me.MaxAirVelocityInput = New CYSADEX.Core.Forms.InputControl()
        Me.SoundPowerLevelInput = New CYSADEX.Core.Forms.InputControl()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.roomTypePopupContainerEdit = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.lblRoomType = New DevExpress.XtraEditors.LabelControl()
        Me.cboNorm = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblNorm = New DevExpress.XtraEditors.LabelControl()
        Me.SupplyAirTemperatureInput = New CYSADEX.Core.Forms.InputControl()
        Me.RoomAirTemperatureInput = New CYSADEX.Core.Forms.InputControl()
        Me.AirChangeRateInput = New CYSADEX.Core.Forms.InputControl()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.btnReset = New DevExpress.XtraEditors.SimpleButton()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.grpRoom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRoom.SuspendLayout()
        CType(Me.grpResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResults.SuspendLayout()
        CType(Me.roomCategoriesPopupContainerControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.roomCategoriesPopupContainerControl.SuspendLayout()
        CType(Me.roomCategoryTreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpComfortData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpComfortData.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.roomTypePopupContainerEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cboNorm.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 366.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.grpRoom, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.grpResults, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.grpComfortData, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupControl1, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 139.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(675, 415)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'grpRoom
        '
        Me.grpRoom.Controls.Add(Me.RasterInput)
        Me.grpRoom.Controls.Add(Me.RoomWidthInput)
        Me.grpRoom.Controls.Add(Me.RoomLengthInput)
        Me.grpRoom.Controls.Add(Me.RoomHeightInput)
        Me.grpRoom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRoom.Location = New System.Drawing.Point(2, 2)
        Me.grpRoom.Margin = New System.Windows.Forms.Padding(2)
        Me.grpRoom.Name = "grpRoom"
        Me.grpRoom.Padding = New System.Windows.Forms.Padding(2, 2, 0, 0)
        Me.grpRoom.Size = New System.Drawing.Size(362, 135)
        Me.grpRoom.TabIndex = 10
        Me.grpRoom.Text = "GroupControl1"
        '
        'RasterInput
        '
        Me.RasterInput.CommentID = ""
        Me.RasterInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.RasterInput.ExtendedRangeMax = Nothing
        Me.RasterInput.ExtendedRangeMin = Nothing
        Me.RasterInput.InputWidth = 80.0!
        Me.RasterInput.IsOptional = True
        Me.RasterInput.LabelID = "Raster"
        Me.RasterInput.LabelWidth = 140.0!
        Me.RasterInput.Location = New System.Drawing.Point(4, 95)
        Me.RasterInput.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.RasterInput.MinimumSize = New System.Drawing.Size(0, 24)
        Me.RasterInput.Name = "RasterInput"
        Me.RasterInput.NoValueProvidedText = "n. def."
        Me.RasterInput.RangeWidth = 70.0!
        Me.RasterInput.Size = New System.Drawing.Size(356, 24)
        Me.RasterInput.SpezChar = ""
        Me.RasterInput.StandardValues = New Double() {0.6R, 0.625R}
        Me.RasterInput.StandardValuesExclusive = False
        Me.RasterInput.TabIndex = 14
        Me.RasterInput.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.RasterInput.Tooltip = ""
        Me.RasterInput.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.RasterInput.Unit = Tools.Interchange.clsUnits.eUnit.mm
        Me.RasterInput.UnitWidth = 40.0!
        '
        'RoomWidthInput
        '
        Me.RoomWidthInput.CommentID = ""
        Me.RoomWidthInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.RoomWidthInput.ExtendedRangeMax = Nothing
        Me.RoomWidthInput.ExtendedRangeMin = Nothing
        Me.RoomWidthInput.InputWidth = 80.0!
        Me.RoomWidthInput.LabelID = "Room width"
        Me.RoomWidthInput.LabelWidth = 140.0!
        Me.RoomWidthInput.Location = New System.Drawing.Point(4, 71)
        Me.RoomWidthInput.Margin = New System.Windows.Forms.Padding(2)
        Me.RoomWidthInput.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.RoomWidthInput.MaxValue = 12.0R
        Me.RoomWidthInput.MinimumSize = New System.Drawing.Size(0, 24)
        Me.RoomWidthInput.MinValue = 1.2R
        Me.RoomWidthInput.Name = "RoomWidthInput"
        Me.RoomWidthInput.RangeWidth = 70.0!
        Me.RoomWidthInput.Size = New System.Drawing.Size(356, 24)
        Me.RoomWidthInput.SpezChar = ""
        Me.RoomWidthInput.StandardValues = Nothing
        Me.RoomWidthInput.StandardValuesExclusive = False
        Me.RoomWidthInput.TabIndex = 13
        Me.RoomWidthInput.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.RoomWidthInput.Tooltip = ""
        Me.RoomWidthInput.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.RoomWidthInput.Unit = Tools.Interchange.clsUnits.eUnit.m
        Me.RoomWidthInput.UnitWidth = 40.0!
        '
        'RoomLengthInput
        '
        Me.RoomLengthInput.CommentID = ""
        Me.RoomLengthInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.RoomLengthInput.ExtendedRangeMax = Nothing
        Me.RoomLengthInput.ExtendedRangeMin = Nothing
        Me.RoomLengthInput.InputWidth = 80.0!
        Me.RoomLengthInput.LabelID = "Room length"
        Me.RoomLengthInput.LabelWidth = 140.0!
        Me.RoomLengthInput.Location = New System.Drawing.Point(4, 47)
        Me.RoomLengthInput.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.RoomLengthInput.MaxValue = 50.0R
        Me.RoomLengthInput.MinimumSize = New System.Drawing.Size(0, 24)
        Me.RoomLengthInput.MinValue = 3.0R
        Me.RoomLengthInput.Name = "RoomLengthInput"
        Me.RoomLengthInput.RangeWidth = 70.0!
        Me.RoomLengthInput.Size = New System.Drawing.Size(356, 24)
        Me.RoomLengthInput.SpezChar = ""
        Me.RoomLengthInput.StandardValues = Nothing
        Me.RoomLengthInput.StandardValuesExclusive = False
        Me.RoomLengthInput.TabIndex = 12
        Me.RoomLengthInput.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.RoomLengthInput.Tooltip = ""
        Me.RoomLengthInput.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.RoomLengthInput.Unit = Tools.Interchange.clsUnits.eUnit.m
        Me.RoomLengthInput.UnitWidth = 40.0!
        '
        'RoomHeightInput
        '
        Me.RoomHeightInput.CommentID = ""
        Me.RoomHeightInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.RoomHeightInput.ExtendedRangeMax = Nothing
        Me.RoomHeightInput.ExtendedRangeMin = Nothing
        Me.RoomHeightInput.InputWidth = 80.0!
        Me.RoomHeightInput.LabelID = "Room height"
        Me.RoomHeightInput.LabelWidth = 140.0!
        Me.RoomHeightInput.Location = New System.Drawing.Point(4, 23)
        Me.RoomHeightInput.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.RoomHeightInput.MaxValue = 3.8R
        Me.RoomHeightInput.MinimumSize = New System.Drawing.Size(0, 24)
        Me.RoomHeightInput.MinValue = 2.6R
        Me.RoomHeightInput.Name = "RoomHeightInput"
        Me.RoomHeightInput.NoValueProvidedText = ""
        Me.RoomHeightInput.RangeWidth = 70.0!
        Me.RoomHeightInput.Size = New System.Drawing.Size(356, 24)
        Me.RoomHeightInput.SpezChar = ""
        Me.RoomHeightInput.StandardValues = Nothing
        Me.RoomHeightInput.StandardValuesExclusive = False
        Me.RoomHeightInput.TabIndex = 11
        Me.RoomHeightInput.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.RoomHeightInput.Tooltip = ""
        Me.RoomHeightInput.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.RoomHeightInput.Unit = Tools.Interchange.clsUnits.eUnit.m
        Me.RoomHeightInput.UnitWidth = 40.0!
        '
        'grpResults
        '
        Me.grpResults.Controls.Add(Me.roomCategoriesPopupContainerControl)
        Me.grpResults.Controls.Add(Me.ResultCountInput)
        Me.grpResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpResults.Location = New System.Drawing.Point(366, 2)
        Me.grpResults.Margin = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.grpResults.Name = "grpResults"
        Me.grpResults.Padding = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel1.SetRowSpan(Me.grpResults, 2)
        Me.grpResults.Size = New System.Drawing.Size(307, 366)
        Me.grpResults.TabIndex = 30
        Me.grpResults.Text = "GroupControl2"
        '
        'roomCategoriesPopupContainerControl
        '
        Me.roomCategoriesPopupContainerControl.Controls.Add(Me.roomCategoryTreeList)
        Me.roomCategoriesPopupContainerControl.Location = New System.Drawing.Point(-2, 159)
        Me.roomCategoriesPopupContainerControl.Name = "roomCategoriesPopupContainerControl"
        Me.roomCategoriesPopupContainerControl.Size = New System.Drawing.Size(306, 203)
        Me.roomCategoriesPopupContainerControl.TabIndex = 33
        '
        'roomCategoryTreeList
        '
        Me.roomCategoryTreeList.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.nameTreeListColumn})
        Me.roomCategoryTreeList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.roomCategoryTreeList.Location = New System.Drawing.Point(0, 0)
        Me.roomCategoryTreeList.Name = "roomCategoryTreeList"
        Me.roomCategoryTreeList.OptionsBehavior.Editable = False
        Me.roomCategoryTreeList.OptionsBehavior.ImmediateEditor = False
        Me.roomCategoryTreeList.OptionsView.ShowColumns = False
        Me.roomCategoryTreeList.OptionsView.ShowIndicator = False
        Me.roomCategoryTreeList.OptionsView.ShowVertLines = False
        Me.roomCategoryTreeList.Size = New System.Drawing.Size(306, 203)
        Me.roomCategoryTreeList.TabIndex = 32
        '
        'nameTreeListColumn
        '
        Me.nameTreeListColumn.Caption = "Name"
        Me.nameTreeListColumn.FieldName = "Name"
        Me.nameTreeListColumn.Name = "nameTreeListColumn"
        Me.nameTreeListColumn.Visible = True
        Me.nameTreeListColumn.VisibleIndex = 0
        '
        'ResultCountInput
        '
        Me.ResultCountInput.CommentID = ""
        Me.ResultCountInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.ResultCountInput.ExtendedRangeMax = Nothing
        Me.ResultCountInput.ExtendedRangeMin = Nothing
        Me.ResultCountInput.InputWidth = 80.0!
        Me.ResultCountInput.IsOptional = True
        Me.ResultCountInput.LabelID = "Products displayed per Series"
        Me.ResultCountInput.LabelWidth = 180.0!
        Me.ResultCountInput.Location = New System.Drawing.Point(4, 23)
        Me.ResultCountInput.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.ResultCountInput.MinimumSize = New System.Drawing.Size(0, 24)
        Me.ResultCountInput.Name = "ResultCountInput"
        Me.ResultCountInput.NoValueProvidedText = ""
        Me.ResultCountInput.RangeWidth = 70.0!
        Me.ResultCountInput.Size = New System.Drawing.Size(299, 24)
        Me.ResultCountInput.SpezChar = ""
        Me.ResultCountInput.StandardValues = New Double() {0.6R, 0.625R}
        Me.ResultCountInput.StandardValuesExclusive = True
        Me.ResultCountInput.TabIndex = 31
        Me.ResultCountInput.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.ResultCountInput.Tooltip = ""
        Me.ResultCountInput.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.ResultCountInput.Unit = Tools.Interchange.clsUnits.eUnit.None
        Me.ResultCountInput.UnitWidth = 50.0!
        '
        'grpComfortData
        '
        Me.grpComfortData.Controls.Add(Me.MaxAirVelocityInput)
        Me.grpComfortData.Controls.Add(Me.SoundPowerLevelInput)
        Me.grpComfortData.Controls.Add(Me.TableLayoutPanel2)
        Me.grpComfortData.Controls.Add(Me.SupplyAirTemperatureInput)
        Me.grpComfortData.Controls.Add(Me.RoomAirTemperatureInput)
        Me.grpComfortData.Controls.Add(Me.AirChangeRateInput)
        Me.grpComfortData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpComfortData.Location = New System.Drawing.Point(2, 139)
        Me.grpComfortData.Margin = New System.Windows.Forms.Padding(2, 0, 2, 2)
        Me.grpComfortData.Name = "grpComfortData"
        Me.grpComfortData.Padding = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.grpComfortData.Size = New System.Drawing.Size(362, 229)
        Me.grpComfortData.TabIndex = 20
        Me.grpComfortData.Text = "GroupControl3"
        '
        'MaxAirVelocityInput
        '
        Me.MaxAirVelocityInput.CommentID = ""
        Me.MaxAirVelocityInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.MaxAirVelocityInput.ExtendedRangeMax = Nothing
        Me.MaxAirVelocityInput.ExtendedRangeMin = Nothing
        Me.MaxAirVelocityInput.InputWidth = 80.0!
        Me.MaxAirVelocityInput.LabelID = "Air velocity Max."
        Me.MaxAirVelocityInput.LabelWidth = 140.0!
        Me.MaxAirVelocityInput.Location = New System.Drawing.Point(4, 173)
        Me.MaxAirVelocityInput.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.MaxAirVelocityInput.MaxValue = 0.21R
        Me.MaxAirVelocityInput.MinimumSize = New System.Drawing.Size(0, 24)
        Me.MaxAirVelocityInput.MinValue = 0.15R
        Me.MaxAirVelocityInput.Name = "MaxAirVelocityInput"
        Me.MaxAirVelocityInput.NoValueProvidedText = ""
        Me.MaxAirVelocityInput.RangeWidth = 70.0!
        Me.MaxAirVelocityInput.Size = New System.Drawing.Size(356, 24)
        Me.MaxAirVelocityInput.SpezChar = ""
        Me.MaxAirVelocityInput.StandardValues = Nothing
        Me.MaxAirVelocityInput.StandardValuesExclusive = False
        Me.MaxAirVelocityInput.TabIndex = 28
        Me.MaxAirVelocityInput.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.MaxAirVelocityInput.Tooltip = ""
        Me.MaxAirVelocityInput.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.MaxAirVelocityInput.Unit = Tools.Interchange.clsUnits.eUnit.m_s
        Me.MaxAirVelocityInput.UnitWidth = 40.0!
        '
        'SoundPowerLevelInput
        '
        Me.SoundPowerLevelInput.CommentID = ""
        Me.SoundPowerLevelInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.SoundPowerLevelInput.ExtendedRangeMax = Nothing
        Me.SoundPowerLevelInput.ExtendedRangeMin = Nothing
        Me.SoundPowerLevelInput.InputWidth = 80.0!
        Me.SoundPowerLevelInput.LabelID = "Sound power level"
        Me.SoundPowerLevelInput.LabelWidth = 140.0!
        Me.SoundPowerLevelInput.Location = New System.Drawing.Point(4, 149)
        Me.SoundPowerLevelInput.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.SoundPowerLevelInput.MaxValue = 50.0R
        Me.SoundPowerLevelInput.MinimumSize = New System.Drawing.Size(0, 24)
        Me.SoundPowerLevelInput.MinValue = 40.0R
        Me.SoundPowerLevelInput.Name = "SoundPowerLevelInput"
        Me.SoundPowerLevelInput.NoValueProvidedText = ""
        Me.SoundPowerLevelInput.RangeWidth = 70.0!
        Me.SoundPowerLevelInput.Size = New System.Drawing.Size(356, 24)
        Me.SoundPowerLevelInput.SpezChar = ""
        Me.SoundPowerLevelInput.StandardValues = Nothing
        Me.SoundPowerLevelInput.StandardValuesExclusive = False
        Me.SoundPowerLevelInput.TabIndex = 27
        Me.SoundPowerLevelInput.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.SoundPowerLevelInput.Tooltip = ""
        Me.SoundPowerLevelInput.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.SoundPowerLevelInput.Unit = Tools.Interchange.clsUnits.eUnit.dBA
        Me.SoundPowerLevelInput.UnitWidth = 40.0!
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 142.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.roomTypePopupContainerEdit, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblRoomType, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cboNorm, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblNorm, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(4, 95)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(356, 54)
        Me.TableLayoutPanel2.TabIndex = 24
        '
        'roomTypePopupContainerEdit
        '
        Me.roomTypePopupContainerEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.roomTypePopupContainerEdit.Location = New System.Drawing.Point(145, 3)
        Me.roomTypePopupContainerEdit.Name = "roomTypePopupContainerEdit"
        Me.roomTypePopupContainerEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.roomTypePopupContainerEdit.Properties.PopupControl = Me.roomCategoriesPopupContainerControl
        Me.roomTypePopupContainerEdit.Properties.PopupSizeable = False
        Me.roomTypePopupContainerEdit.Properties.ShowPopupCloseButton = False
        Me.roomTypePopupContainerEdit.Size = New System.Drawing.Size(208, 20)
        Me.roomTypePopupContainerEdit.TabIndex = 25
        '
        'lblRoomType
        '
        Me.lblRoomType.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblRoomType.Location = New System.Drawing.Point(3, 3)
        Me.lblRoomType.Name = "lblRoomType"
        Me.lblRoomType.Size = New System.Drawing.Size(132, 20)
        Me.lblRoomType.TabIndex = 25
        Me.lblRoomType.Text = "Norm"
        '
        'cboNorm
        '
        Me.cboNorm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboNorm.Location = New System.Drawing.Point(145, 29)
        Me.cboNorm.Name = "cboNorm"
        Me.cboNorm.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboNorm.Properties.NullText = ""
        Me.cboNorm.Properties.PopupSizeable = False
        Me.cboNorm.Properties.ShowFooter = False
        Me.cboNorm.Properties.ShowHeader = False
        Me.cboNorm.Size = New System.Drawing.Size(208, 20)
        Me.cboNorm.TabIndex = 26
        '
        'lblNorm
        '
        Me.lblNorm.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.lblNorm.Location = New System.Drawing.Point(3, 29)
        Me.lblNorm.Name = "lblNorm"
        Me.lblNorm.Size = New System.Drawing.Size(132, 20)
        Me.lblNorm.TabIndex = 26
        Me.lblNorm.Text = "EN 15251"
        '
        'SupplyAirTemperatureInput
        '
        Me.SupplyAirTemperatureInput.CommentID = ""
        Me.SupplyAirTemperatureInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.SupplyAirTemperatureInput.ExtendedRangeMax = Nothing
        Me.SupplyAirTemperatureInput.ExtendedRangeMin = Nothing
        Me.SupplyAirTemperatureInput.InputWidth = 80.0!
        Me.SupplyAirTemperatureInput.LabelID = "Supply air temperature"
        Me.SupplyAirTemperatureInput.LabelWidth = 140.0!
        Me.SupplyAirTemperatureInput.Location = New System.Drawing.Point(4, 71)
        Me.SupplyAirTemperatureInput.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.SupplyAirTemperatureInput.MaxValue = 28.0R
        Me.SupplyAirTemperatureInput.MinimumSize = New System.Drawing.Size(0, 24)
        Me.SupplyAirTemperatureInput.MinValue = 14.0R
        Me.SupplyAirTemperatureInput.Name = "SupplyAirTemperatureInput"
        Me.SupplyAirTemperatureInput.NoValueProvidedText = ""
        Me.SupplyAirTemperatureInput.RangeWidth = 70.0!
        Me.SupplyAirTemperatureInput.Size = New System.Drawing.Size(356, 24)
        Me.SupplyAirTemperatureInput.SpezChar = ""
        Me.SupplyAirTemperatureInput.StandardValues = Nothing
        Me.SupplyAirTemperatureInput.StandardValuesExclusive = False
        Me.SupplyAirTemperatureInput.TabIndex = 23
        Me.SupplyAirTemperatureInput.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.SupplyAirTemperatureInput.Tooltip = ""
        Me.SupplyAirTemperatureInput.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.SupplyAirTemperatureInput.Unit = Tools.Interchange.clsUnits.eUnit.TemperatureRelativ
        Me.SupplyAirTemperatureInput.UnitWidth = 40.0!
        '
        'RoomAirTemperatureInput
        '
        Me.RoomAirTemperatureInput.CommentID = ""
        Me.RoomAirTemperatureInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.RoomAirTemperatureInput.ExtendedRangeMax = Nothing
        Me.RoomAirTemperatureInput.ExtendedRangeMin = Nothing
        Me.RoomAirTemperatureInput.InputWidth = 80.0!
        Me.RoomAirTemperatureInput.LabelID = "Room air temperature"
        Me.RoomAirTemperatureInput.LabelWidth = 140.0!
        Me.RoomAirTemperatureInput.Location = New System.Drawing.Point(4, 47)
        Me.RoomAirTemperatureInput.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.RoomAirTemperatureInput.MaxValue = 27.0R
        Me.RoomAirTemperatureInput.MinimumSize = New System.Drawing.Size(0, 24)
        Me.RoomAirTemperatureInput.MinValue = 19.0R
        Me.RoomAirTemperatureInput.Name = "RoomAirTemperatureInput"
        Me.RoomAirTemperatureInput.NoValueProvidedText = ""
        Me.RoomAirTemperatureInput.RangeWidth = 70.0!
        Me.RoomAirTemperatureInput.Size = New System.Drawing.Size(356, 24)
        Me.RoomAirTemperatureInput.SpezChar = ""
        Me.RoomAirTemperatureInput.StandardValues = Nothing
        Me.RoomAirTemperatureInput.StandardValuesExclusive = False
        Me.RoomAirTemperatureInput.TabIndex = 22
        Me.RoomAirTemperatureInput.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.RoomAirTemperatureInput.Tooltip = ""
        Me.RoomAirTemperatureInput.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.RoomAirTemperatureInput.Unit = Tools.Interchange.clsUnits.eUnit.TemperatureRelativ
        Me.RoomAirTemperatureInput.UnitWidth = 40.0!
        '
        'AirChangeRateInput
        '
        Me.AirChangeRateInput.CommentID = ""
        Me.AirChangeRateInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.AirChangeRateInput.ExtendedRangeMax = Nothing
        Me.AirChangeRateInput.ExtendedRangeMin = Nothing
        Me.AirChangeRateInput.InputWidth = 80.0!
        Me.AirChangeRateInput.LabelID = "Air change rate"
        Me.AirChangeRateInput.LabelWidth = 140.0!
        Me.AirChangeRateInput.Location = New System.Drawing.Point(4, 23)
        Me.AirChangeRateInput.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.AirChangeRateInput.MaxValue = 35.0R
        Me.AirChangeRateInput.MinimumSize = New System.Drawing.Size(0, 24)
        Me.AirChangeRateInput.MinValue = 1.0R
        Me.AirChangeRateInput.Name = "AirChangeRateInput"
        Me.AirChangeRateInput.NoValueProvidedText = ""
        Me.AirChangeRateInput.RangeWidth = 70.0!
        Me.AirChangeRateInput.Size = New System.Drawing.Size(356, 24)
        Me.AirChangeRateInput.SpezChar = ""
        Me.AirChangeRateInput.StandardValues = Nothing
        Me.AirChangeRateInput.StandardValuesExclusive = False
        Me.AirChangeRateInput.TabIndex = 21
        Me.AirChangeRateInput.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.AirChangeRateInput.Tooltip = ""
        Me.AirChangeRateInput.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        Me.AirChangeRateInput.Unit = Tools.Interchange.clsUnits.eUnit._1_Jahr
        Me.AirChangeRateInput.UnitWidth = 40.0!
        '
        'GroupControl1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.GroupControl1, 2)
        Me.GroupControl1.Controls.Add(Me.btnReset)
        Me.GroupControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupControl1.Location = New System.Drawing.Point(2, 370)
        Me.GroupControl1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 2)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.ShowCaption = False
        Me.GroupControl1.Size = New System.Drawing.Size(671, 43)
        Me.GroupControl1.TabIndex = 40
        Me.GroupControl1.Text = "GroupControl1"
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnReset.Image = Global.CYSADEX.Productgroup.AirDiffuser.My.Resources.Resources.Edit_UndoHS
        Me.btnReset.Location = New System.Drawing.Point(9, 7)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(162, 28)
        Me.btnReset.TabIndex = 41
        Me.btnReset.Text = "SimpleButton1"
        '
        'SettingsUI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "SettingsUI"
        Me.Size = New System.Drawing.Size(675, 415)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.grpRoom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRoom.ResumeLayout(False)
        CType(Me.grpResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResults.ResumeLayout(False)
        CType(Me.roomCategoriesPopupContainerControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.roomCategoriesPopupContainerControl.ResumeLayout(False)
        CType(Me.roomCategoryTreeList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpComfortData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpComfortData.ResumeLayout(False)
        Me.grpComfortData.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.roomTypePopupContainerEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cboNorm.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents grpRoom As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpResults As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpComfortData As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnReset As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RasterInput As Core.Forms.InputControl
    Friend WithEvents RoomWidthInput As Core.Forms.InputControl
    Friend WithEvents RoomLengthInput As Core.Forms.InputControl
    Friend WithEvents RoomHeightInput As Core.Forms.InputControl
    Friend WithEvents ResultCountInput As Core.Forms.InputControl
    Friend WithEvents SupplyAirTemperatureInput As Core.Forms.InputControl
    Friend WithEvents RoomAirTemperatureInput As Core.Forms.InputControl
    Friend WithEvents AirChangeRateInput As Core.Forms.InputControl
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents lblRoomType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MaxAirVelocityInput As Core.Forms.InputControl
    Friend WithEvents SoundPowerLevelInput As Core.Forms.InputControl
    Friend WithEvents roomCategoriesPopupContainerControl As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents roomCategoryTreeList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents nameTreeListColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents roomTypePopupContainerEdit As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents lblNorm As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cboNorm As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
End Class
