Imports CommonServiceLocator
Imports CYSADEX.Core

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultGridPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then
                Dim notificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
                notificationService?.RemoveSubscriber(Me)
                If disposing Then
                    If Not (components Is Nothing) Then
                        components.Dispose()
                    End If
                End If
                _bindingData = Nothing
            End If
            myRessourcesDisposed = True
        Catch ex As Exception
            Log.Error(ex)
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResultGridPanel))
        Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
        Me.grpSilencer = New DevExpress.XtraEditors.GroupControl()
        Me.chkGenericResults = New DevExpress.XtraEditors.CheckEdit()
        Me.panelRecalculate = New DevExpress.XtraEditors.PanelControl()
        Me.cmdCalculateNew = New DevExpress.XtraEditors.SimpleButton()
        Me.lcProductDialog = New DevExpress.XtraLayout.LayoutControl()
        Me.cbAnz = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cbCasing = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.gcSilencer = New DevExpress.XtraGrid.GridControl()
        Me.gvSilencer = New DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView()
        Me.colOrdercode = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colSize = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colAnz = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colWeight = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colNominalSize = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colWidth = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colHeight = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colLength = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colPa = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colLWA = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colvs = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.col63 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.col125 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.col250 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.col500 = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.col1k = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.col2k = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.col4k = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.col8k = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colTotalPrice = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colSerie = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colIndex = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colKey = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.colPriceKey = New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn()
        Me.cbType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lcgrpSilencer = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciResultGrid = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lcgFilter = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciNumberOfResults = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciType = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciCasing = New DevExpress.XtraLayout.LayoutControlItem()
        Me.spaceAfterType = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.spaceAfterCasing = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.bndOC = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.bndAnz = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.bndWeight = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.bndSize = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.bndPt = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.bndLWA = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.bndHeader = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.bndHz = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.bndTotalPrice = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.bndSerie = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        CType(Me.grpSilencer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpSilencer.SuspendLayout()
        CType(Me.chkGenericResults.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.panelRecalculate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelRecalculate.SuspendLayout()
        CType(Me.lcProductDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcProductDialog.SuspendLayout()
        CType(Me.cbAnz.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCasing.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gcSilencer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvSilencer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbType.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgrpSilencer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciResultGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciNumberOfResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCasing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spaceAfterType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spaceAfterCasing, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpSilencer
        '
        Me.grpSilencer.Controls.Add(Me.chkGenericResults)
        Me.grpSilencer.Controls.Add(Me.panelRecalculate)
        Me.grpSilencer.Controls.Add(Me.lcProductDialog)
        Me.grpSilencer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSilencer.Location = New System.Drawing.Point(0, 0)
        Me.grpSilencer.Name = "grpSilencer"
        Me.grpSilencer.Size = New System.Drawing.Size(878, 360)
        Me.grpSilencer.TabIndex = 0
        Me.grpSilencer.Text = "Silencers"
        '
        'chkGenericResults
        '
        Me.chkGenericResults.EditValue = True
        Me.chkGenericResults.Location = New System.Drawing.Point(283, 0)
        Me.chkGenericResults.Name = "chkGenericResults"
        Me.chkGenericResults.Properties.Caption = "Generic products"
        Me.chkGenericResults.Size = New System.Drawing.Size(136, 19)
        Me.chkGenericResults.TabIndex = 14
        Me.chkGenericResults.Visible = False
        '
        'panelRecalculate
        '
        Me.panelRecalculate.Controls.Add(Me.cmdCalculateNew)
        Me.panelRecalculate.Location = New System.Drawing.Point(120, 0)
        Me.panelRecalculate.Name = "panelRecalculate"
        Me.panelRecalculate.Size = New System.Drawing.Size(136, 19)
        Me.panelRecalculate.TabIndex = 13
        '
        'cmdCalculateNew
        '
        Me.cmdCalculateNew.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmdCalculateNew.ImageOptions.Image = CType(resources.GetObject("cmdCalculateNew.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdCalculateNew.Location = New System.Drawing.Point(2, 2)
        Me.cmdCalculateNew.Name = "cmdCalculateNew"
        Me.cmdCalculateNew.Size = New System.Drawing.Size(132, 15)
        Me.cmdCalculateNew.TabIndex = 4
        Me.cmdCalculateNew.TabStop = False
        Me.cmdCalculateNew.Text = "Recalculate"
        '
        'lcProductDialog
        '
        Me.lcProductDialog.AutoScroll = False
        Me.lcProductDialog.Controls.Add(Me.cbAnz)
        Me.lcProductDialog.Controls.Add(Me.cbCasing)
        Me.lcProductDialog.Controls.Add(Me.gcSilencer)
        Me.lcProductDialog.Controls.Add(Me.cbType)
        Me.lcProductDialog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcProductDialog.Location = New System.Drawing.Point(2, 20)
        Me.lcProductDialog.Name = "lcProductDialog"
        Me.lcProductDialog.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(694, 5, 1085, 979)
        Me.lcProductDialog.OptionsFocus.EnableAutoTabOrder = False
        Me.lcProductDialog.Root = Me.lcgrpSilencer
        Me.lcProductDialog.Size = New System.Drawing.Size(874, 338)
        Me.lcProductDialog.TabIndex = 0
        Me.lcProductDialog.Text = "LayoutControl4"
        '
        'cbAnz
        '
        Me.cbAnz.Location = New System.Drawing.Point(783, 34)
        Me.cbAnz.Name = "cbAnz"
        Me.cbAnz.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbAnz.Properties.DropDownRows = 5
        Me.cbAnz.Properties.Items.AddRange(New Object() {"mit", "ohne"})
        Me.cbAnz.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbAnz.Size = New System.Drawing.Size(75, 20)
        Me.cbAnz.StyleController = Me.lcProductDialog
        Me.cbAnz.TabIndex = 3
        Me.cbAnz.ToolTip = "Show maximum number of solutions per model sorted by weight ascending"
        '
        'cbCasing
        '
        Me.cbCasing.Location = New System.Drawing.Point(454, 34)
        Me.cbCasing.Name = "cbCasing"
        Me.cbCasing.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbCasing.Properties.DropDownRows = 3
        Me.cbCasing.Properties.Items.AddRange(New Object() {"mit", "ohne"})
        Me.cbCasing.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbCasing.Size = New System.Drawing.Size(197, 20)
        Me.cbCasing.StyleController = Me.lcProductDialog
        Me.cbCasing.TabIndex = 2
        '
        'gcSilencer
        '
        GridLevelNode1.RelationName = "Level1"
        Me.gcSilencer.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1})
        Me.gcSilencer.Location = New System.Drawing.Point(4, 70)
        Me.gcSilencer.MainView = Me.gvSilencer
        Me.gcSilencer.Name = "gcSilencer"
        Me.gcSilencer.Size = New System.Drawing.Size(866, 264)
        Me.gcSilencer.TabIndex = 5
        Me.gcSilencer.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvSilencer})
        '
        'gvSilencer
        '
        Me.gvSilencer.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.bndOC, Me.bndAnz, Me.bndWeight, Me.bndSize, Me.bndPt, Me.bndLWA, Me.bndHeader, Me.bndHz, Me.bndTotalPrice, Me.bndSerie})
        Me.gvSilencer.Columns.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn() {Me.colOrdercode, Me.colSize, Me.colAnz, Me.colNominalSize, Me.colWidth, Me.colHeight, Me.colLength, Me.colWeight, Me.colPa, Me.colLWA, Me.colvs, Me.col63, Me.col125, Me.col250, Me.col500, Me.col1k, Me.col2k, Me.col4k, Me.col8k, Me.colTotalPrice, Me.colIndex, Me.colSerie, Me.colKey, Me.colPriceKey})
        Me.gvSilencer.CustomizationFormBounds = New System.Drawing.Rectangle(1058, 507, 222, 214)
        Me.gvSilencer.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvSilencer.GridControl = Me.gcSilencer
        Me.gvSilencer.Name = "gvSilencer"
        Me.gvSilencer.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvSilencer.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvSilencer.OptionsBehavior.Editable = False
        Me.gvSilencer.OptionsBehavior.ReadOnly = True
        Me.gvSilencer.OptionsCustomization.AllowColumnMoving = False
        Me.gvSilencer.OptionsCustomization.AllowFilter = False
        Me.gvSilencer.OptionsCustomization.AllowGroup = False
        Me.gvSilencer.OptionsCustomization.AllowQuickHideColumns = False
        Me.gvSilencer.OptionsMenu.EnableColumnMenu = False
        Me.gvSilencer.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvSilencer.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gvSilencer.OptionsMenu.ShowDateTimeGroupIntervalItems = False
        Me.gvSilencer.OptionsMenu.ShowGroupSortSummaryItems = False
        Me.gvSilencer.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvSilencer.OptionsView.ColumnAutoWidth = True
        Me.gvSilencer.OptionsView.ShowDetailButtons = False
        Me.gvSilencer.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvSilencer.OptionsView.ShowGroupPanel = False
        '
        'colOrdercode
        '
        Me.colOrdercode.AppearanceCell.Options.UseTextOptions = True
        Me.colOrdercode.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.colOrdercode.AppearanceHeader.Options.UseTextOptions = True
        Me.colOrdercode.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.colOrdercode.Caption = "Order code"
        Me.colOrdercode.FieldName = "Ordercode"
        Me.colOrdercode.MinWidth = 120
        Me.colOrdercode.Name = "colOrdercode"
        Me.colOrdercode.OptionsColumn.AllowEdit = False
        Me.colOrdercode.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colOrdercode.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colOrdercode.OptionsColumn.AllowMove = False
        Me.colOrdercode.OptionsColumn.AllowShowHide = False
        Me.colOrdercode.OptionsColumn.AllowSize = False
        Me.colOrdercode.OptionsColumn.ReadOnly = True
        Me.colOrdercode.OptionsFilter.AllowFilter = False
        Me.colOrdercode.Visible = True
        Me.colOrdercode.Width = 120
        '
        'colSize
        '
        Me.colSize.AppearanceCell.Options.UseTextOptions = True
        Me.colSize.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colSize.AppearanceHeader.Options.UseTextOptions = True
        Me.colSize.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colSize.Caption = "T"
        Me.colSize.FieldName = "SplThickness"
        Me.colSize.MinWidth = 30
        Me.colSize.Name = "colSize"
        Me.colSize.OptionsColumn.AllowEdit = False
        Me.colSize.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colSize.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colSize.OptionsColumn.AllowMove = False
        Me.colSize.OptionsColumn.AllowShowHide = False
        Me.colSize.OptionsColumn.AllowSize = False
        Me.colSize.OptionsColumn.ReadOnly = True
        Me.colSize.OptionsFilter.AllowFilter = False
        Me.colSize.Visible = True
        Me.colSize.Width = 48
        '
        'colAnz
        '
        Me.colAnz.AppearanceCell.Options.UseTextOptions = True
        Me.colAnz.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colAnz.AppearanceHeader.Options.UseTextOptions = True
        Me.colAnz.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colAnz.Caption = "n"
        Me.colAnz.FieldName = "SplAmount"
        Me.colAnz.MinWidth = 30
        Me.colAnz.Name = "colAnz"
        Me.colAnz.OptionsColumn.AllowEdit = False
        Me.colAnz.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colAnz.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colAnz.OptionsColumn.AllowMove = False
        Me.colAnz.OptionsColumn.AllowShowHide = False
        Me.colAnz.OptionsColumn.AllowSize = False
        Me.colAnz.OptionsColumn.ReadOnly = True
        Me.colAnz.OptionsFilter.AllowFilter = False
        Me.colAnz.Visible = True
        Me.colAnz.Width = 60
        '
        'colWeight
        '
        Me.colWeight.AppearanceCell.Options.UseTextOptions = True
        Me.colWeight.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colWeight.AppearanceHeader.Options.UseTextOptions = True
        Me.colWeight.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colWeight.Caption = "[kg]"
        Me.colWeight.FieldName = "Weight"
        Me.colWeight.MinWidth = 30
        Me.colWeight.Name = "colWeight"
        Me.colWeight.OptionsColumn.AllowEdit = False
        Me.colWeight.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colWeight.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colWeight.OptionsColumn.AllowMove = False
        Me.colWeight.OptionsColumn.AllowShowHide = False
        Me.colWeight.OptionsColumn.AllowSize = False
        Me.colWeight.OptionsColumn.ReadOnly = True
        Me.colWeight.OptionsFilter.AllowFilter = False
        Me.colWeight.Visible = True
        Me.colWeight.Width = 30
        '
        'colNominalSize
        '
        Me.colNominalSize.Caption = "Nominal size"
        Me.colNominalSize.FieldName = "NominalSize"
        Me.colNominalSize.Name = "colNominalSize"
        Me.colNominalSize.OptionsFilter.AllowFilter = False
        Me.colNominalSize.Width = 20
        '
        'colWidth
        '
        Me.colWidth.AppearanceCell.Options.UseTextOptions = True
        Me.colWidth.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colWidth.AppearanceHeader.Options.UseTextOptions = True
        Me.colWidth.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colWidth.Caption = "B"
        Me.colWidth.FieldName = "Width"
        Me.colWidth.MinWidth = 30
        Me.colWidth.Name = "colWidth"
        Me.colWidth.OptionsColumn.AllowEdit = False
        Me.colWidth.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colWidth.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colWidth.OptionsColumn.AllowMove = False
        Me.colWidth.OptionsColumn.AllowShowHide = False
        Me.colWidth.OptionsColumn.AllowSize = False
        Me.colWidth.OptionsColumn.ReadOnly = True
        Me.colWidth.OptionsFilter.AllowFilter = False
        Me.colWidth.Visible = True
        Me.colWidth.Width = 30
        '
        'colHeight
        '
        Me.colHeight.AppearanceCell.Options.UseTextOptions = True
        Me.colHeight.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colHeight.AppearanceHeader.Options.UseTextOptions = True
        Me.colHeight.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colHeight.Caption = "H"
        Me.colHeight.FieldName = "Height"
        Me.colHeight.MinWidth = 30
        Me.colHeight.Name = "colHeight"
        Me.colHeight.OptionsColumn.AllowEdit = False
        Me.colHeight.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colHeight.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colHeight.OptionsColumn.AllowMove = False
        Me.colHeight.OptionsColumn.AllowShowHide = False
        Me.colHeight.OptionsColumn.AllowSize = False
        Me.colHeight.OptionsColumn.ReadOnly = True
        Me.colHeight.OptionsFilter.AllowFilter = False
        Me.colHeight.Visible = True
        Me.colHeight.Width = 30
        '
        'colLength
        '
        Me.colLength.AppearanceCell.Options.UseTextOptions = True
        Me.colLength.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colLength.AppearanceHeader.Options.UseTextOptions = True
        Me.colLength.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colLength.Caption = "L"
        Me.colLength.FieldName = "Length"
        Me.colLength.MinWidth = 30
        Me.colLength.Name = "colLength"
        Me.colLength.OptionsColumn.AllowEdit = False
        Me.colLength.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colLength.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colLength.OptionsColumn.AllowMove = False
        Me.colLength.OptionsColumn.AllowShowHide = False
        Me.colLength.OptionsColumn.AllowSize = False
        Me.colLength.OptionsColumn.ReadOnly = True
        Me.colLength.OptionsFilter.AllowFilter = False
        Me.colLength.Visible = True
        Me.colLength.Width = 30
        '
        'colPa
        '
        Me.colPa.AppearanceCell.Options.UseTextOptions = True
        Me.colPa.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colPa.AppearanceHeader.Options.UseTextOptions = True
        Me.colPa.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colPa.Caption = "[Pa]"
        Me.colPa.FieldName = "PressureDrop"
        Me.colPa.MinWidth = 30
        Me.colPa.Name = "colPa"
        Me.colPa.OptionsColumn.AllowEdit = False
        Me.colPa.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colPa.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colPa.OptionsColumn.AllowMove = False
        Me.colPa.OptionsColumn.AllowShowHide = False
        Me.colPa.OptionsColumn.AllowSize = False
        Me.colPa.OptionsColumn.ReadOnly = True
        Me.colPa.OptionsFilter.AllowFilter = False
        Me.colPa.Visible = True
        Me.colPa.Width = 30
        '
        'colLWA
        '
        Me.colLWA.AppearanceCell.Options.UseTextOptions = True
        Me.colLWA.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colLWA.AppearanceHeader.Options.UseTextOptions = True
        Me.colLWA.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colLWA.Caption = "[dB(A)]"
        Me.colLWA.FieldName = "LWA"
        Me.colLWA.MinWidth = 30
        Me.colLWA.Name = "colLWA"
        Me.colLWA.OptionsColumn.AllowEdit = False
        Me.colLWA.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colLWA.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colLWA.OptionsColumn.AllowMove = False
        Me.colLWA.OptionsColumn.AllowShowHide = False
        Me.colLWA.OptionsColumn.AllowSize = False
        Me.colLWA.OptionsColumn.ReadOnly = True
        Me.colLWA.OptionsFilter.AllowFilter = False
        Me.colLWA.Visible = True
        Me.colLWA.Width = 34
        '
        'colvs
        '
        Me.colvs.AppearanceCell.Options.UseTextOptions = True
        Me.colvs.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colvs.AppearanceHeader.Options.UseTextOptions = True
        Me.colvs.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colvs.Caption = "[m/s]"
        Me.colvs.FieldName = "v_Slot"
        Me.colvs.MinWidth = 30
        Me.colvs.Name = "colvs"
        Me.colvs.OptionsColumn.AllowEdit = False
        Me.colvs.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colvs.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colvs.OptionsColumn.AllowMove = False
        Me.colvs.OptionsColumn.AllowShowHide = False
        Me.colvs.OptionsColumn.AllowSize = False
        Me.colvs.OptionsColumn.ReadOnly = True
        Me.colvs.OptionsFilter.AllowFilter = False
        Me.colvs.Visible = True
        Me.colvs.Width = 30
        '
        'col63
        '
        Me.col63.AppearanceCell.Options.UseTextOptions = True
        Me.col63.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col63.AppearanceHeader.Options.UseTextOptions = True
        Me.col63.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col63.Caption = "63Hz"
        Me.col63.FieldName = "dB63Hz"
        Me.col63.MinWidth = 25
        Me.col63.Name = "col63"
        Me.col63.OptionsColumn.AllowEdit = False
        Me.col63.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.col63.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.col63.OptionsColumn.AllowMove = False
        Me.col63.OptionsColumn.AllowShowHide = False
        Me.col63.OptionsColumn.AllowSize = False
        Me.col63.OptionsColumn.ReadOnly = True
        Me.col63.OptionsFilter.AllowFilter = False
        Me.col63.Visible = True
        Me.col63.Width = 25
        '
        'col125
        '
        Me.col125.AppearanceCell.Options.UseTextOptions = True
        Me.col125.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col125.AppearanceHeader.Options.UseTextOptions = True
        Me.col125.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col125.Caption = "125Hz"
        Me.col125.FieldName = "dB125Hz"
        Me.col125.MinWidth = 25
        Me.col125.Name = "col125"
        Me.col125.OptionsColumn.AllowEdit = False
        Me.col125.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.col125.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.col125.OptionsColumn.AllowMove = False
        Me.col125.OptionsColumn.AllowShowHide = False
        Me.col125.OptionsColumn.AllowSize = False
        Me.col125.OptionsColumn.ReadOnly = True
        Me.col125.OptionsFilter.AllowFilter = False
        Me.col125.Visible = True
        Me.col125.Width = 25
        '
        'col250
        '
        Me.col250.AppearanceCell.Options.UseTextOptions = True
        Me.col250.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col250.AppearanceHeader.Options.UseTextOptions = True
        Me.col250.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col250.Caption = "250Hz"
        Me.col250.FieldName = "dB250Hz"
        Me.col250.MinWidth = 25
        Me.col250.Name = "col250"
        Me.col250.OptionsColumn.AllowEdit = False
        Me.col250.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.col250.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.col250.OptionsColumn.AllowMove = False
        Me.col250.OptionsColumn.AllowShowHide = False
        Me.col250.OptionsColumn.AllowSize = False
        Me.col250.OptionsColumn.ReadOnly = True
        Me.col250.OptionsFilter.AllowFilter = False
        Me.col250.Visible = True
        Me.col250.Width = 25
        '
        'col500
        '
        Me.col500.AppearanceCell.Options.UseTextOptions = True
        Me.col500.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col500.AppearanceHeader.Options.UseTextOptions = True
        Me.col500.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col500.Caption = "500Hz"
        Me.col500.FieldName = "dB500Hz"
        Me.col500.MinWidth = 25
        Me.col500.Name = "col500"
        Me.col500.OptionsColumn.AllowEdit = False
        Me.col500.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.col500.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.col500.OptionsColumn.AllowMove = False
        Me.col500.OptionsColumn.AllowShowHide = False
        Me.col500.OptionsColumn.AllowSize = False
        Me.col500.OptionsColumn.ReadOnly = True
        Me.col500.OptionsFilter.AllowFilter = False
        Me.col500.Visible = True
        Me.col500.Width = 25
        '
        'col1k
        '
        Me.col1k.AppearanceCell.Options.UseTextOptions = True
        Me.col1k.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col1k.AppearanceHeader.Options.UseTextOptions = True
        Me.col1k.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col1k.Caption = "1kHz"
        Me.col1k.FieldName = "dB1kHz"
        Me.col1k.MinWidth = 25
        Me.col1k.Name = "col1k"
        Me.col1k.OptionsColumn.AllowEdit = False
        Me.col1k.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.col1k.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.col1k.OptionsColumn.AllowMove = False
        Me.col1k.OptionsColumn.AllowShowHide = False
        Me.col1k.OptionsColumn.AllowSize = False
        Me.col1k.OptionsColumn.ReadOnly = True
        Me.col1k.OptionsFilter.AllowFilter = False
        Me.col1k.Visible = True
        Me.col1k.Width = 25
        '
        'col2k
        '
        Me.col2k.AppearanceCell.Options.UseTextOptions = True
        Me.col2k.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col2k.AppearanceHeader.Options.UseTextOptions = True
        Me.col2k.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col2k.Caption = "2kHz"
        Me.col2k.FieldName = "dB2kHz"
        Me.col2k.MinWidth = 25
        Me.col2k.Name = "col2k"
        Me.col2k.OptionsColumn.AllowEdit = False
        Me.col2k.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.col2k.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.col2k.OptionsColumn.AllowMove = False
        Me.col2k.OptionsColumn.AllowShowHide = False
        Me.col2k.OptionsColumn.AllowSize = False
        Me.col2k.OptionsColumn.ReadOnly = True
        Me.col2k.OptionsFilter.AllowFilter = False
        Me.col2k.Visible = True
        Me.col2k.Width = 25
        '
        'col4k
        '
        Me.col4k.AppearanceCell.Options.UseTextOptions = True
        Me.col4k.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col4k.AppearanceHeader.Options.UseTextOptions = True
        Me.col4k.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col4k.Caption = "4kHz"
        Me.col4k.FieldName = "dB4kHz"
        Me.col4k.MinWidth = 25
        Me.col4k.Name = "col4k"
        Me.col4k.OptionsColumn.AllowEdit = False
        Me.col4k.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.col4k.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.col4k.OptionsColumn.AllowMove = False
        Me.col4k.OptionsColumn.AllowShowHide = False
        Me.col4k.OptionsColumn.AllowSize = False
        Me.col4k.OptionsColumn.ReadOnly = True
        Me.col4k.OptionsFilter.AllowFilter = False
        Me.col4k.Visible = True
        Me.col4k.Width = 25
        '
        'col8k
        '
        Me.col8k.AppearanceCell.Options.UseTextOptions = True
        Me.col8k.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col8k.AppearanceHeader.Options.UseTextOptions = True
        Me.col8k.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.col8k.Caption = "8kHz"
        Me.col8k.FieldName = "dB8kHz"
        Me.col8k.MinWidth = 25
        Me.col8k.Name = "col8k"
        Me.col8k.OptionsColumn.AllowEdit = False
        Me.col8k.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.col8k.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.col8k.OptionsColumn.AllowMove = False
        Me.col8k.OptionsColumn.AllowShowHide = False
        Me.col8k.OptionsColumn.AllowSize = False
        Me.col8k.OptionsColumn.ReadOnly = True
        Me.col8k.OptionsFilter.AllowFilter = False
        Me.col8k.Visible = True
        Me.col8k.Width = 25
        '
        'colTotalPrice
        '
        Me.colTotalPrice.AppearanceCell.Options.UseTextOptions = True
        Me.colTotalPrice.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colTotalPrice.AppearanceHeader.Options.UseTextOptions = True
        Me.colTotalPrice.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.colTotalPrice.Caption = "Total price"
        Me.colTotalPrice.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colTotalPrice.FieldName = "TotalPrice"
        Me.colTotalPrice.MinWidth = 70
        Me.colTotalPrice.Name = "colTotalPrice"
        Me.colTotalPrice.OptionsColumn.AllowEdit = False
        Me.colTotalPrice.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colTotalPrice.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.[False]
        Me.colTotalPrice.OptionsColumn.AllowMove = False
        Me.colTotalPrice.OptionsColumn.AllowShowHide = False
        Me.colTotalPrice.OptionsColumn.ReadOnly = True
        Me.colTotalPrice.OptionsFilter.AllowFilter = False
        Me.colTotalPrice.Visible = True
        Me.colTotalPrice.Width = 70
        '
        'colSerie
        '
        Me.colSerie.Caption = "Serie"
        Me.colSerie.FieldName = "Serie"
        Me.colSerie.Name = "colSerie"
        Me.colSerie.OptionsEditForm.Visible = DevExpress.Utils.DefaultBoolean.[True]
        Me.colSerie.OptionsFilter.AllowFilter = False
        Me.colSerie.Visible = True
        Me.colSerie.Width = 51
        '
        'colIndex
        '
        Me.colIndex.Caption = "Index"
        Me.colIndex.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colIndex.FieldName = "Index"
        Me.colIndex.MinWidth = 75
        Me.colIndex.Name = "colIndex"
        Me.colIndex.OptionsFilter.AllowFilter = False
        Me.colIndex.Visible = True
        '
        'colKey
        '
        Me.colKey.Caption = "Key"
        Me.colKey.FieldName = "Key"
        Me.colKey.Name = "colKey"
        Me.colKey.OptionsFilter.AllowFilter = False
        Me.colKey.Width = 20
        '
        'colPriceKey
        '
        Me.colPriceKey.Caption = "PriceKey"
        Me.colPriceKey.FieldName = "PriceKey"
        Me.colPriceKey.Name = "colPriceKey"
        '
        'cbType
        '
        Me.cbType.Location = New System.Drawing.Point(104, 34)
        Me.cbType.Name = "cbType"
        Me.cbType.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.cbType.Size = New System.Drawing.Size(208, 20)
        Me.cbType.StyleController = Me.lcProductDialog
        Me.cbType.TabIndex = 1
        '
        'lcgrpSilencer
        '
        Me.lcgrpSilencer.CustomizationFormText = "LayoutControlGroup4"
        Me.lcgrpSilencer.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpSilencer.GroupBordersVisible = False
        Me.lcgrpSilencer.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciResultGrid, Me.lcgFilter})
        Me.lcgrpSilencer.Name = "Root"
        Me.lcgrpSilencer.Padding = New DevExpress.XtraLayout.Utils.Padding(2, 2, 2, 2)
        Me.lcgrpSilencer.Size = New System.Drawing.Size(874, 338)
        Me.lcgrpSilencer.TextVisible = False
        '
        'lciResultGrid
        '
        Me.lciResultGrid.Control = Me.gcSilencer
        Me.lciResultGrid.CustomizationFormText = "lciResultGrid"
        Me.lciResultGrid.Location = New System.Drawing.Point(0, 66)
        Me.lciResultGrid.MinSize = New System.Drawing.Size(104, 24)
        Me.lciResultGrid.Name = "lciResultGrid"
        Me.lciResultGrid.Size = New System.Drawing.Size(870, 268)
        Me.lciResultGrid.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciResultGrid.TextSize = New System.Drawing.Size(0, 0)
        Me.lciResultGrid.TextVisible = False
        '
        'lcgFilter
        '
        Me.lcgFilter.CustomizationFormText = "Filter"
        Me.lcgFilter.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciNumberOfResults, Me.lciType, Me.lciCasing, Me.spaceAfterType, Me.spaceAfterCasing})
        Me.lcgFilter.Location = New System.Drawing.Point(0, 0)
        Me.lcgFilter.Name = "lcgFilter"
        Me.lcgFilter.Size = New System.Drawing.Size(870, 66)
        Me.lcgFilter.Text = "Filter"
        '
        'lciNumberOfResults
        '
        Me.lciNumberOfResults.Control = Me.cbAnz
        Me.lciNumberOfResults.CustomizationFormText = "Number of results"
        Me.lciNumberOfResults.Location = New System.Drawing.Point(679, 0)
        Me.lciNumberOfResults.Name = "lciNumberOfResults"
        Me.lciNumberOfResults.Size = New System.Drawing.Size(167, 24)
        Me.lciNumberOfResults.Text = "Number of results"
        Me.lciNumberOfResults.TextSize = New System.Drawing.Size(85, 13)
        '
        'lciType
        '
        Me.lciType.Control = Me.cbType
        Me.lciType.CustomizationFormText = "Type"
        Me.lciType.Location = New System.Drawing.Point(0, 0)
        Me.lciType.Name = "lciType"
        Me.lciType.Size = New System.Drawing.Size(300, 24)
        Me.lciType.Text = "Type"
        Me.lciType.TextSize = New System.Drawing.Size(85, 13)
        '
        'lciCasing
        '
        Me.lciCasing.Control = Me.cbCasing
        Me.lciCasing.CustomizationFormText = "Casing"
        Me.lciCasing.Location = New System.Drawing.Point(350, 0)
        Me.lciCasing.Name = "lciCasing"
        Me.lciCasing.Size = New System.Drawing.Size(289, 24)
        Me.lciCasing.Text = "Casing"
        Me.lciCasing.TextSize = New System.Drawing.Size(85, 13)
        '
        'spaceAfterType
        '
        Me.spaceAfterType.AllowHotTrack = False
        Me.spaceAfterType.Location = New System.Drawing.Point(300, 0)
        Me.spaceAfterType.Name = "spaceAfterType"
        Me.spaceAfterType.Size = New System.Drawing.Size(50, 24)
        Me.spaceAfterType.TextSize = New System.Drawing.Size(0, 0)
        '
        'spaceAfterCasing
        '
        Me.spaceAfterCasing.AllowHotTrack = False
        Me.spaceAfterCasing.CustomizationFormText = "EmptySpaceItem1"
        Me.spaceAfterCasing.Location = New System.Drawing.Point(639, 0)
        Me.spaceAfterCasing.MaxSize = New System.Drawing.Size(40, 24)
        Me.spaceAfterCasing.MinSize = New System.Drawing.Size(40, 24)
        Me.spaceAfterCasing.Name = "spaceAfterCasing"
        Me.spaceAfterCasing.Size = New System.Drawing.Size(40, 24)
        Me.spaceAfterCasing.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.spaceAfterCasing.TextSize = New System.Drawing.Size(0, 0)
        '
        'bndOC
        '
        Me.bndOC.Columns.Add(Me.colOrdercode)
        Me.bndOC.MinWidth = 120
        Me.bndOC.Name = "bndOC"
        Me.bndOC.OptionsBand.ShowCaption = False
        Me.bndOC.VisibleIndex = 0
        Me.bndOC.Width = 120
        '
        'bndAnz
        '
        Me.bndAnz.AppearanceHeader.Options.UseTextOptions = True
        Me.bndAnz.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.bndAnz.Caption = "Splitters"
        Me.bndAnz.Columns.Add(Me.colSize)
        Me.bndAnz.Columns.Add(Me.colAnz)
        Me.bndAnz.MinWidth = 30
        Me.bndAnz.Name = "bndAnz"
        Me.bndAnz.OptionsBand.AllowMove = False
        Me.bndAnz.VisibleIndex = 1
        Me.bndAnz.Width = 108
        '
        'bndWeight
        '
        Me.bndWeight.AppearanceHeader.Options.UseTextOptions = True
        Me.bndWeight.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.bndWeight.Caption = "Weight"
        Me.bndWeight.Columns.Add(Me.colWeight)
        Me.bndWeight.MinWidth = 30
        Me.bndWeight.Name = "bndWeight"
        Me.bndWeight.OptionsBand.AllowMove = False
        Me.bndWeight.VisibleIndex = 2
        Me.bndWeight.Width = 30
        '
        'bndSize
        '
        Me.bndSize.AppearanceHeader.Options.UseTextOptions = True
        Me.bndSize.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.bndSize.Caption = "Dimensions [mm]"
        Me.bndSize.Columns.Add(Me.colNominalSize)
        Me.bndSize.Columns.Add(Me.colWidth)
        Me.bndSize.Columns.Add(Me.colHeight)
        Me.bndSize.Columns.Add(Me.colLength)
        Me.bndSize.MinWidth = 90
        Me.bndSize.Name = "bndSize"
        Me.bndSize.OptionsBand.AllowMove = False
        Me.bndSize.VisibleIndex = 3
        Me.bndSize.Width = 90
        '
        'bndPt
        '
        Me.bndPt.AppearanceHeader.Options.UseTextOptions = True
        Me.bndPt.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.bndPt.Caption = "ΔPt"
        Me.bndPt.Columns.Add(Me.colPa)
        Me.bndPt.MinWidth = 30
        Me.bndPt.Name = "bndPt"
        Me.bndPt.OptionsBand.AllowMove = False
        Me.bndPt.VisibleIndex = 4
        Me.bndPt.Width = 30
        '
        'bndLWA
        '
        Me.bndLWA.AppearanceHeader.Options.UseTextOptions = True
        Me.bndLWA.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.bndLWA.Caption = "L W,A"
        Me.bndLWA.Columns.Add(Me.colLWA)
        Me.bndLWA.MinWidth = 30
        Me.bndLWA.Name = "bndLWA"
        Me.bndLWA.OptionsBand.AllowMove = False
        Me.bndLWA.VisibleIndex = 5
        Me.bndLWA.Width = 34
        '
        'bndHeader
        '
        Me.bndHeader.AppearanceHeader.Options.UseTextOptions = True
        Me.bndHeader.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.bndHeader.Caption = "v(s)"
        Me.bndHeader.Columns.Add(Me.colvs)
        Me.bndHeader.MinWidth = 30
        Me.bndHeader.Name = "bndHeader"
        Me.bndHeader.OptionsBand.AllowMove = False
        Me.bndHeader.VisibleIndex = 6
        Me.bndHeader.Width = 30
        '
        'bndHz
        '
        Me.bndHz.AppearanceHeader.Options.UseTextOptions = True
        Me.bndHz.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.bndHz.Caption = "Insertion loss [dB]"
        Me.bndHz.Columns.Add(Me.col63)
        Me.bndHz.Columns.Add(Me.col125)
        Me.bndHz.Columns.Add(Me.col250)
        Me.bndHz.Columns.Add(Me.col500)
        Me.bndHz.Columns.Add(Me.col1k)
        Me.bndHz.Columns.Add(Me.col2k)
        Me.bndHz.Columns.Add(Me.col4k)
        Me.bndHz.Columns.Add(Me.col8k)
        Me.bndHz.MinWidth = 200
        Me.bndHz.Name = "bndHz"
        Me.bndHz.OptionsBand.AllowMove = False
        Me.bndHz.VisibleIndex = 7
        Me.bndHz.Width = 200
        '
        'bndTotalPrice
        '
        Me.bndTotalPrice.AppearanceHeader.Options.UseTextOptions = True
        Me.bndTotalPrice.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.bndTotalPrice.Columns.Add(Me.colTotalPrice)
        Me.bndTotalPrice.MinWidth = 70
        Me.bndTotalPrice.Name = "bndTotalPrice"
        Me.bndTotalPrice.OptionsBand.AllowMove = False
        Me.bndTotalPrice.OptionsBand.ShowCaption = False
        Me.bndTotalPrice.VisibleIndex = 8
        '
        'bndSerie
        '
        Me.bndSerie.Caption = "Serie"
        Me.bndSerie.Columns.Add(Me.colSerie)
        Me.bndSerie.Name = "bndSerie"
        Me.bndSerie.OptionsBand.AllowMove = False
        Me.bndSerie.Visible = False
        Me.bndSerie.VisibleIndex = -1
        Me.bndSerie.Width = 51
        '
        'ResultGridPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpSilencer)
        Me.Name = "ResultGridPanel"
        Me.Size = New System.Drawing.Size(878, 360)
        CType(Me.grpSilencer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpSilencer.ResumeLayout(False)
        CType(Me.chkGenericResults.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.panelRecalculate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelRecalculate.ResumeLayout(False)
        CType(Me.lcProductDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcProductDialog.ResumeLayout(False)
        CType(Me.cbAnz.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCasing.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gcSilencer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvSilencer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbType.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgrpSilencer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciResultGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgFilter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciNumberOfResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCasing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spaceAfterType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spaceAfterCasing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpSilencer As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcProductDialog As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgrpSilencer As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents gvSilencer As DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView
    Friend WithEvents colOrdercode As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colSize As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colAnz As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colNominalSize As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colWidth As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colHeight As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colLength As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colWeight As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colPa As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colLWA As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colvs As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents col63 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents col125 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents col250 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents col500 As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents col1k As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents col2k As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents col4k As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents col8k As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colTotalPrice As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colIndex As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colSerie As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents colKey As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents lciResultGrid As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents cbCasing As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbAnz As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents panelRecalculate As DevExpress.XtraEditors.PanelControl
    Public WithEvents cmdCalculateNew As DevExpress.XtraEditors.SimpleButton
    Public WithEvents lcgFilter As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciCasing As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciNumberOfResults As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents spaceAfterCasing As DevExpress.XtraLayout.EmptySpaceItem
    Public WithEvents gcSilencer As DevExpress.XtraGrid.GridControl
    Friend WithEvents chkGenericResults As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents colPriceKey As DevExpress.XtraGrid.Views.BandedGrid.BandedGridColumn
    Friend WithEvents cbType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lciType As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents spaceAfterType As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents bndOC As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bndAnz As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bndWeight As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bndSize As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bndPt As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bndLWA As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bndHeader As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bndHz As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bndTotalPrice As DevExpress.XtraGrid.Views.BandedGrid.GridBand
    Friend WithEvents bndSerie As DevExpress.XtraGrid.Views.BandedGrid.GridBand

End Class
