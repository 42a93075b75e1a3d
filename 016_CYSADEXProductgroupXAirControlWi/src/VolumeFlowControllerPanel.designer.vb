<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VolumeFlowControllerPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                Dim notifyService As CYSADEX.Core.INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.INotificationService)

                If notifyService IsNot Nothing Then
                    notifyService.RemoveSubscriber(Me)
                End If

                If components IsNot Nothing Then
                    components.Dispose()
                End If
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
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.icVolumeFlowMax = New CYSADEX.Core.Forms.InputControl()
        Me.icVolumeFlowMin = New CYSADEX.Core.Forms.InputControl()
        Me.Root = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.txeOrdercode = New DevExpress.XtraEditors.TextEdit()
        Me.gridVolumeflowControllers = New DevExpress.XtraGrid.GridControl()
        Me.gridViewVolumeflowControllers = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colSeries = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDimension = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeflowMin = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeFlowMax = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeFlowMinMin = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeFlowMaxMin = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeFlowMinMax = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colVolumeFlowMaxMax = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colGeneratedNoise = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colRadiatedNoise = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPrice = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colSortSize = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.rgCladding = New DevExpress.XtraEditors.RadioGroup()
        Me.rgSilencer = New DevExpress.XtraEditors.RadioGroup()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciresultGrid = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgSilencerCladdingFilter = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcifilterSilencer = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciFilterCladding = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem5 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.RepPicWarning = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.Root, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txeOrdercode.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridVolumeflowControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewVolumeflowControllers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rgCladding.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rgSilencer.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciresultGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgSilencerCladdingFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcifilterSilencer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciFilterCladding, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepPicWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcMain
        '
        Me.lcMain.AllowCustomization = False
        Me.lcMain.Controls.Add(Me.LayoutControl1)
        Me.lcMain.Controls.Add(Me.txeOrdercode)
        Me.lcMain.Controls.Add(Me.gridVolumeflowControllers)
        Me.lcMain.Controls.Add(Me.rgCladding)
        Me.lcMain.Controls.Add(Me.rgSilencer)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(998, 373, 705, 518)
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(930, 599)
        Me.lcMain.TabIndex = 6
        Me.lcMain.Text = "LayoutControl1"
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.icVolumeFlowMax)
        Me.LayoutControl1.Controls.Add(Me.icVolumeFlowMin)
        Me.LayoutControl1.Location = New System.Drawing.Point(14, 32)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1074, 463, 650, 400)
        Me.LayoutControl1.Root = Me.Root
        Me.LayoutControl1.Size = New System.Drawing.Size(301, 76)
        Me.LayoutControl1.TabIndex = 8
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'icVolumeFlowMax
        '
        Me.icVolumeFlowMax.CommentID = ""
        Me.icVolumeFlowMax.CommentImage = Nothing
        Me.icVolumeFlowMax.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icVolumeFlowMax.CommentIsVisible = True
        Me.icVolumeFlowMax.ExtendedRangeMax = Nothing
        Me.icVolumeFlowMax.ExtendedRangeMin = Nothing
        Me.icVolumeFlowMax.InputWidth = 60.0!
        Me.icVolumeFlowMax.InternalValue = Double.NaN
        Me.icVolumeFlowMax.IsOptional = True
        Me.icVolumeFlowMax.LabelID = "Volume flow max"
        Me.icVolumeFlowMax.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.icVolumeFlowMax.LabelWidth = 115.0!
        Me.icVolumeFlowMax.Location = New System.Drawing.Point(12, 40)
        Me.icVolumeFlowMax.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icVolumeFlowMax.MinimumSize = New System.Drawing.Size(0, 24)
        Me.icVolumeFlowMax.Name = "icVolumeFlowMax"
        Me.icVolumeFlowMax.RangeWidth = 75.0!
        Me.icVolumeFlowMax.Size = New System.Drawing.Size(277, 24)
        Me.icVolumeFlowMax.SpezChar = ""
        Me.icVolumeFlowMax.StandardValues = Nothing
        Me.icVolumeFlowMax.StandardValuesExclusive = False
        Me.icVolumeFlowMax.TabIndex = 5
        Me.icVolumeFlowMax.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icVolumeFlowMax.Tooltip = ""
        Me.icVolumeFlowMax.Unit = Tools.Interchange.clsUnits.eUnit.None
        Me.icVolumeFlowMax.UnitWidth = 50.0!
        '
        'icVolumeFlowMin
        '
        Me.icVolumeFlowMin.CommentID = ""
        Me.icVolumeFlowMin.CommentImage = Nothing
        Me.icVolumeFlowMin.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.icVolumeFlowMin.ExtendedRangeMax = Nothing
        Me.icVolumeFlowMin.ExtendedRangeMin = Nothing
        Me.icVolumeFlowMin.InputWidth = 60.0!
        Me.icVolumeFlowMin.InternalValue = Double.NaN
        Me.icVolumeFlowMin.IsOptional = True
        Me.icVolumeFlowMin.LabelID = "Volume flow min"
        Me.icVolumeFlowMin.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.icVolumeFlowMin.LabelWidth = 115.0!
        Me.icVolumeFlowMin.Location = New System.Drawing.Point(12, 12)
        Me.icVolumeFlowMin.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.icVolumeFlowMin.MinimumSize = New System.Drawing.Size(0, 24)
        Me.icVolumeFlowMin.Name = "icVolumeFlowMin"
        Me.icVolumeFlowMin.RangeWidth = 75.0!
        Me.icVolumeFlowMin.Size = New System.Drawing.Size(277, 24)
        Me.icVolumeFlowMin.SpezChar = ""
        Me.icVolumeFlowMin.StandardValues = Nothing
        Me.icVolumeFlowMin.StandardValuesExclusive = False
        Me.icVolumeFlowMin.TabIndex = 4
        Me.icVolumeFlowMin.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.icVolumeFlowMin.Tooltip = ""
        Me.icVolumeFlowMin.Unit = Tools.Interchange.clsUnits.eUnit.None
        Me.icVolumeFlowMin.UnitWidth = 50.0!
        '
        'Root
        '
        Me.Root.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.Root.GroupBordersVisible = False
        Me.Root.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem3, Me.LayoutControlItem4})
        Me.Root.Name = "Root"
        Me.Root.Size = New System.Drawing.Size(301, 76)
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.icVolumeFlowMin
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(281, 28)
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.icVolumeFlowMax
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 28)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(281, 28)
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextVisible = False
        '
        'txeOrdercode
        '
        Me.txeOrdercode.EditValue = "TVLK-FL/250-100/GK/ELAB/FH-VS/TZS/200/500 m³/h"
        Me.txeOrdercode.Location = New System.Drawing.Point(101, 577)
        Me.txeOrdercode.Name = "txeOrdercode"
        Me.txeOrdercode.Properties.ReadOnly = True
        Me.txeOrdercode.Size = New System.Drawing.Size(827, 20)
        Me.txeOrdercode.StyleController = Me.lcMain
        Me.txeOrdercode.TabIndex = 0
        '
        'gridVolumeflowControllers
        '
        Me.gridVolumeflowControllers.Cursor = System.Windows.Forms.Cursors.Default
        Me.gridVolumeflowControllers.Location = New System.Drawing.Point(2, 124)
        Me.gridVolumeflowControllers.MainView = Me.gridViewVolumeflowControllers
        Me.gridVolumeflowControllers.Margin = New System.Windows.Forms.Padding(1)
        Me.gridVolumeflowControllers.MinimumSize = New System.Drawing.Size(0, 150)
        Me.gridVolumeflowControllers.Name = "gridVolumeflowControllers"
        Me.gridVolumeflowControllers.Size = New System.Drawing.Size(926, 449)
        Me.gridVolumeflowControllers.TabIndex = 1
        Me.gridVolumeflowControllers.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewVolumeflowControllers})
        '
        'gridViewVolumeflowControllers
        '
        Me.gridViewVolumeflowControllers.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colSeries, Me.colDimension, Me.colVolumeflowMin, Me.colVolumeFlowMax, Me.colVolumeFlowMinMin, Me.colVolumeFlowMaxMin, Me.colVolumeFlowMinMax, Me.colVolumeFlowMaxMax, Me.colGeneratedNoise, Me.colRadiatedNoise, Me.colPrice, Me.colSortSize})
        Me.gridViewVolumeflowControllers.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gridViewVolumeflowControllers.GridControl = Me.gridVolumeflowControllers
        Me.gridViewVolumeflowControllers.Name = "gridViewVolumeflowControllers"
        Me.gridViewVolumeflowControllers.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewVolumeflowControllers.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewVolumeflowControllers.OptionsBehavior.Editable = False
        Me.gridViewVolumeflowControllers.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewVolumeflowControllers.OptionsCustomization.AllowFilter = False
        Me.gridViewVolumeflowControllers.OptionsMenu.EnableColumnMenu = False
        Me.gridViewVolumeflowControllers.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewVolumeflowControllers.OptionsView.ShowGroupPanel = False
        '
        'colSeries
        '
        Me.colSeries.FieldName = "Serie"
        Me.colSeries.Name = "colSeries"
        Me.colSeries.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colSeries.Visible = True
        Me.colSeries.VisibleIndex = 0
        Me.colSeries.Width = 96
        '
        'colDimension
        '
        Me.colDimension.FieldName = "Size"
        Me.colDimension.Name = "colDimension"
        Me.colDimension.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colDimension.Visible = True
        Me.colDimension.VisibleIndex = 1
        Me.colDimension.Width = 101
        '
        'colVolumeflowMin
        '
        Me.colVolumeflowMin.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeflowMin.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeflowMin.FieldName = "VMinVon"
        Me.colVolumeflowMin.Name = "colVolumeflowMin"
        Me.colVolumeflowMin.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeflowMin.Visible = True
        Me.colVolumeflowMin.VisibleIndex = 2
        Me.colVolumeflowMin.Width = 101
        '
        'colVolumeFlowMax
        '
        Me.colVolumeFlowMax.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeFlowMax.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeFlowMax.FieldName = "VMaxBis"
        Me.colVolumeFlowMax.Name = "colVolumeFlowMax"
        Me.colVolumeFlowMax.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeFlowMax.Visible = True
        Me.colVolumeFlowMax.VisibleIndex = 3
        Me.colVolumeFlowMax.Width = 101
        '
        'colVolumeFlowMinMin
        '
        Me.colVolumeFlowMinMin.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeFlowMinMin.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeFlowMinMin.FieldName = "Vminmin"
        Me.colVolumeFlowMinMin.Name = "colVolumeFlowMinMin"
        Me.colVolumeFlowMinMin.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeFlowMinMin.Width = 101
        '
        'colVolumeFlowMaxMin
        '
        Me.colVolumeFlowMaxMin.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeFlowMaxMin.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeFlowMaxMin.FieldName = "Vmaxmin"
        Me.colVolumeFlowMaxMin.Name = "colVolumeFlowMaxMin"
        Me.colVolumeFlowMaxMin.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeFlowMaxMin.Width = 101
        '
        'colVolumeFlowMinMax
        '
        Me.colVolumeFlowMinMax.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeFlowMinMax.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeFlowMinMax.FieldName = "Vminmax"
        Me.colVolumeFlowMinMax.Name = "colVolumeFlowMinMax"
        Me.colVolumeFlowMinMax.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeFlowMinMax.Width = 101
        '
        'colVolumeFlowMaxMax
        '
        Me.colVolumeFlowMaxMax.AppearanceCell.Options.UseTextOptions = True
        Me.colVolumeFlowMaxMax.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colVolumeFlowMaxMax.FieldName = "Vmaxmax"
        Me.colVolumeFlowMaxMax.Name = "colVolumeFlowMaxMax"
        Me.colVolumeFlowMaxMax.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colVolumeFlowMaxMax.Width = 101
        '
        'colGeneratedNoise
        '
        Me.colGeneratedNoise.AppearanceCell.Options.UseTextOptions = True
        Me.colGeneratedNoise.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colGeneratedNoise.DisplayFormat.FormatString = "N0"
        Me.colGeneratedNoise.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colGeneratedNoise.FieldName = "GenLP"
        Me.colGeneratedNoise.Name = "colGeneratedNoise"
        Me.colGeneratedNoise.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colGeneratedNoise.Visible = True
        Me.colGeneratedNoise.VisibleIndex = 4
        Me.colGeneratedNoise.Width = 101
        '
        'colRadiatedNoise
        '
        Me.colRadiatedNoise.AppearanceCell.Options.UseTextOptions = True
        Me.colRadiatedNoise.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colRadiatedNoise.DisplayFormat.FormatString = "N0"
        Me.colRadiatedNoise.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colRadiatedNoise.FieldName = "RadLP"
        Me.colRadiatedNoise.Name = "colRadiatedNoise"
        Me.colRadiatedNoise.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colRadiatedNoise.Visible = True
        Me.colRadiatedNoise.VisibleIndex = 5
        Me.colRadiatedNoise.Width = 101
        '
        'colPrice
        '
        Me.colPrice.AppearanceCell.Options.UseTextOptions = True
        Me.colPrice.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colPrice.FieldName = "Price"
        Me.colPrice.Name = "colPrice"
        Me.colPrice.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        Me.colPrice.Visible = True
        Me.colPrice.VisibleIndex = 6
        Me.colPrice.Width = 107
        '
        'colSortSize
        '
        Me.colSortSize.FieldName = "SortSize"
        Me.colSortSize.Name = "colSortSize"
        Me.colSortSize.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[True]
        '
        'rgCladding
        '
        Me.rgCladding.EditValue = CType(0, Short)
        Me.rgCladding.Location = New System.Drawing.Point(418, 75)
        Me.rgCladding.Name = "rgCladding"
        Me.rgCladding.Properties.Columns = 3
        Me.rgCladding.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(0, Short), "With/Without cladding"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(2, Short), "With cladding"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1, Short), "Without cladding")})
        Me.rgCladding.Size = New System.Drawing.Size(498, 33)
        Me.rgCladding.StyleController = Me.lcMain
        Me.rgCladding.TabIndex = 6
        '
        'rgSilencer
        '
        Me.rgSilencer.EditValue = "o,m|CS| 1000| 50"
        Me.rgSilencer.Location = New System.Drawing.Point(418, 32)
        Me.rgSilencer.Name = "rgSilencer"
        Me.rgSilencer.Properties.Columns = 3
        Me.rgSilencer.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("o,m|CS| 1000| 50", "With/Without silencer"), New DevExpress.XtraEditors.Controls.RadioGroupItem("m|CS|1000| 50", "With silencer"), New DevExpress.XtraEditors.Controls.RadioGroupItem("o", "Without silencer")})
        Me.rgSilencer.Size = New System.Drawing.Size(498, 39)
        Me.rgSilencer.StyleController = Me.lcMain
        Me.rgSilencer.TabIndex = 7
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciresultGrid, Me.LayoutControlItem1, Me.lcgSilencerCladdingFilter})
        Me.lcgMain.Name = "Root"
        Me.lcgMain.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.lcgMain.Size = New System.Drawing.Size(930, 599)
        Me.lcgMain.TextVisible = False
        '
        'lciresultGrid
        '
        Me.lciresultGrid.Control = Me.gridVolumeflowControllers
        Me.lciresultGrid.Location = New System.Drawing.Point(0, 122)
        Me.lciresultGrid.Name = "lciresultGrid"
        Me.lciresultGrid.Size = New System.Drawing.Size(930, 453)
        Me.lciresultGrid.TextSize = New System.Drawing.Size(0, 0)
        Me.lciresultGrid.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.txeOrdercode
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 575)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(930, 24)
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(96, 13)
        Me.LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'lcgSilencerCladdingFilter
        '
        Me.lcgSilencerCladdingFilter.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcifilterSilencer, Me.lciFilterCladding, Me.LayoutControlItem2})
        Me.lcgSilencerCladdingFilter.Location = New System.Drawing.Point(0, 0)
        Me.lcgSilencerCladdingFilter.Name = "lcgSilencerCladdingFilter"
        Me.lcgSilencerCladdingFilter.Size = New System.Drawing.Size(930, 122)
        '
        'lcifilterSilencer
        '
        Me.lcifilterSilencer.Control = Me.rgSilencer
        Me.lcifilterSilencer.Location = New System.Drawing.Point(305, 0)
        Me.lcifilterSilencer.Name = "lcifilterSilencer"
        Me.lcifilterSilencer.Size = New System.Drawing.Size(601, 43)
        Me.lcifilterSilencer.TextSize = New System.Drawing.Size(96, 13)
        '
        'lciFilterCladding
        '
        Me.lciFilterCladding.Control = Me.rgCladding
        Me.lciFilterCladding.Location = New System.Drawing.Point(305, 43)
        Me.lciFilterCladding.Name = "lciFilterCladding"
        Me.lciFilterCladding.Size = New System.Drawing.Size(601, 37)
        Me.lciFilterCladding.TextSize = New System.Drawing.Size(96, 13)
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.LayoutControl1
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(305, 80)
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem5
        '
        Me.LayoutControlItem5.Control = Me.txeOrdercode
        Me.LayoutControlItem5.Location = New System.Drawing.Point(0, 513)
        Me.LayoutControlItem5.Name = "LayoutControlItem5"
        Me.LayoutControlItem5.Size = New System.Drawing.Size(886, 24)
        Me.LayoutControlItem5.TextSize = New System.Drawing.Size(96, 13)
        '
        'RepPicWarning
        '
        Me.RepPicWarning.Name = "RepPicWarning"
        '
        'VolumeFlowControllerPanel
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "VolumeFlowControllerPanel"
        Me.Size = New System.Drawing.Size(930, 599)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.Root, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txeOrdercode.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridVolumeflowControllers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewVolumeflowControllers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rgCladding.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rgSilencer.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciresultGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgSilencerCladdingFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcifilterSilencer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciFilterCladding, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepPicWarning, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RepPicWarning As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents txeOrdercode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents gridVolumeflowControllers As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridViewVolumeflowControllers As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colSeries As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDimension As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colVolumeflowMin As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colVolumeFlowMax As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colVolumeFlowMinMin As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colVolumeFlowMaxMin As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colVolumeFlowMinMax As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colVolumeFlowMaxMax As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colGeneratedNoise As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colRadiatedNoise As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPrice As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents rgCladding As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents rgSilencer As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents lciresultGrid As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgSilencerCladdingFilter As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcifilterSilencer As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciFilterCladding As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents icVolumeFlowMax As Core.Forms.InputControl
    Friend WithEvents icVolumeFlowMin As Core.Forms.InputControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents colSortSize As DevExpress.XtraGrid.Columns.GridColumn
End Class
