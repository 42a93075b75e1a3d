<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ResultsPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                Dim l_NotificationService As Core.INotificationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.INotificationService)()
                If l_NotificationService IsNot Nothing Then
                    l_NotificationService.RemoveSubscriber(Me)
                End If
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pcResults = New DevExpress.XtraEditors.PanelControl()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.picWarningIcon = New DevExpress.XtraEditors.PictureEdit()
        Me.cmdRoomBalance = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlHints = New DevExpress.XtraEditors.PanelControl()
        Me.mmHintPCText = New DevExpress.XtraEditors.MemoEdit()
        Me.lblHintPressureControl = New DevExpress.XtraEditors.LabelControl()
        Me.mmHintText = New DevExpress.XtraEditors.MemoEdit()
        Me.lblHint = New DevExpress.XtraEditors.LabelControl()
        Me.lblWarningText = New DevExpress.XtraEditors.LabelControl()
        Me.gridWarnings = New DevExpress.XtraGrid.GridControl()
        Me.gridViewWarnings = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colIcon = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepPicWarning = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.colInfo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.mmeInfoText = New DevExpress.XtraEditors.MemoEdit()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgResults = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciWarnings = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciInfoText = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWarningText = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWarningIcon = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciRoomBalance = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciHints = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.pcResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pcResults.SuspendLayout()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.picWarningIcon.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlHints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlHints.SuspendLayout()
        CType(Me.mmHintPCText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mmHintText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridWarnings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewWarnings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepPicWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mmeInfoText.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgResults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWarnings, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciInfoText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWarningText, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciWarningIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciRoomBalance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciHints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pcResults
        '
        Me.pcResults.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pcResults.Appearance.Options.UseBackColor = True
        Me.pcResults.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pcResults.Controls.Add(Me.lcMain)
        Me.pcResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pcResults.Location = New System.Drawing.Point(0, 0)
        Me.pcResults.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pcResults.Name = "pcResults"
        Me.pcResults.Size = New System.Drawing.Size(1085, 737)
        Me.pcResults.TabIndex = 0
        '
        'lcMain
        '
        Me.lcMain.AllowCustomization = False
        Me.lcMain.Controls.Add(Me.picWarningIcon)
        Me.lcMain.Controls.Add(Me.cmdRoomBalance)
        Me.lcMain.Controls.Add(Me.pnlHints)
        Me.lcMain.Controls.Add(Me.lblWarningText)
        Me.lcMain.Controls.Add(Me.gridWarnings)
        Me.lcMain.Controls.Add(Me.mmeInfoText)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(958, 401, 250, 350)
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(1085, 737)
        Me.lcMain.TabIndex = 6
        Me.lcMain.Text = "LayoutControl1"
        '
        'picWarningIcon
        '
        Me.picWarningIcon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picWarningIcon.EditValue = My.Resources.Warning24
        Me.picWarningIcon.Location = New System.Drawing.Point(31, 54)
        Me.picWarningIcon.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.picWarningIcon.MaximumSize = New System.Drawing.Size(30, 32)
        Me.picWarningIcon.MinimumSize = New System.Drawing.Size(30, 32)
        Me.picWarningIcon.Name = "picWarningIcon"
        Me.picWarningIcon.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picWarningIcon.Properties.Appearance.Options.UseBackColor = True
        Me.picWarningIcon.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picWarningIcon.Size = New System.Drawing.Size(30, 32)
        Me.picWarningIcon.StyleController = Me.lcMain
        Me.picWarningIcon.TabIndex = 0
        '
        'cmdRoomBalance
        '
        Me.cmdRoomBalance.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRoomBalance.Location = New System.Drawing.Point(980, 54)
        Me.cmdRoomBalance.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdRoomBalance.MaximumSize = New System.Drawing.Size(89, 28)
        Me.cmdRoomBalance.MinimumSize = New System.Drawing.Size(89, 28)
        Me.cmdRoomBalance.Name = "cmdRoomBalance"
        Me.cmdRoomBalance.Size = New System.Drawing.Size(89, 28)
        Me.cmdRoomBalance.StyleController = Me.lcMain
        Me.cmdRoomBalance.TabIndex = 3
        Me.cmdRoomBalance.Text = "Raumbilanz"
        '
        'pnlHints
        '
        Me.pnlHints.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pnlHints.Appearance.Options.UseBackColor = True
        Me.pnlHints.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlHints.Controls.Add(Me.mmHintPCText)
        Me.pnlHints.Controls.Add(Me.lblHintPressureControl)
        Me.pnlHints.Controls.Add(Me.mmHintText)
        Me.pnlHints.Controls.Add(Me.lblHint)
        Me.pnlHints.Location = New System.Drawing.Point(61, 427)
        Me.pnlHints.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pnlHints.Name = "pnlHints"
        Me.pnlHints.Size = New System.Drawing.Size(913, 279)
        Me.pnlHints.TabIndex = 10
        '
        'mmHintPCText
        '
        Me.mmHintPCText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mmHintPCText.Location = New System.Drawing.Point(0, 92)
        Me.mmHintPCText.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.mmHintPCText.Name = "mmHintPCText"
        Me.mmHintPCText.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.mmHintPCText.Properties.Appearance.Options.UseBackColor = True
        Me.mmHintPCText.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.mmHintPCText.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.mmHintPCText.Size = New System.Drawing.Size(913, 187)
        Me.mmHintPCText.TabIndex = 3
        '
        'lblHintPressureControl
        '
        Me.lblHintPressureControl.Appearance.Font = New System.Drawing.Font("Tahoma", 11.5!, System.Drawing.FontStyle.Bold)
        Me.lblHintPressureControl.Appearance.Options.UseFont = True
        Me.lblHintPressureControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.lblHintPressureControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHintPressureControl.Location = New System.Drawing.Point(0, 69)
        Me.lblHintPressureControl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblHintPressureControl.Name = "lblHintPressureControl"
        Me.lblHintPressureControl.Size = New System.Drawing.Size(218, 23)
        Me.lblHintPressureControl.TabIndex = 2
        Me.lblHintPressureControl.Text = "lblHintPressureControl"
        '
        'mmHintText
        '
        Me.mmHintText.Dock = System.Windows.Forms.DockStyle.Top
        Me.mmHintText.Location = New System.Drawing.Point(0, 23)
        Me.mmHintText.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.mmHintText.Name = "mmHintText"
        Me.mmHintText.Properties.AllowFocused = False
        Me.mmHintText.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.mmHintText.Properties.Appearance.Options.UseBackColor = True
        Me.mmHintText.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.mmHintText.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.mmHintText.Size = New System.Drawing.Size(913, 46)
        Me.mmHintText.TabIndex = 1
        '
        'lblHint
        '
        Me.lblHint.Appearance.Font = New System.Drawing.Font("Tahoma", 11.5!, System.Drawing.FontStyle.Bold)
        Me.lblHint.Appearance.Options.UseFont = True
        Me.lblHint.Appearance.Options.UseTextOptions = True
        Me.lblHint.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblHint.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lblHint.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblHint.Location = New System.Drawing.Point(0, 0)
        Me.lblHint.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.ShowLineShadow = False
        Me.lblHint.ShowToolTips = False
        Me.lblHint.Size = New System.Drawing.Size(65, 23)
        Me.lblHint.StyleController = Me.lcMain
        Me.lblHint.TabIndex = 0
        Me.lblHint.Text = "lblHint"
        '
        'lblWarningText
        '
        Me.lblWarningText.Appearance.Font = New System.Drawing.Font("Tahoma", 11.5!, System.Drawing.FontStyle.Bold)
        Me.lblWarningText.Appearance.Options.UseFont = True
        Me.lblWarningText.Location = New System.Drawing.Point(61, 54)
        Me.lblWarningText.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblWarningText.Name = "lblWarningText"
        Me.lblWarningText.Size = New System.Drawing.Size(913, 16)
        Me.lblWarningText.StyleController = Me.lcMain
        Me.lblWarningText.TabIndex = 1
        Me.lblWarningText.Text = "34 Warnings found!"
        '
        'gridWarnings
        '
        Me.gridWarnings.EmbeddedNavigator.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gridWarnings.EmbeddedNavigator.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.gridWarnings.EmbeddedNavigator.ShowToolTips = False
        Me.gridWarnings.Location = New System.Drawing.Point(61, 116)
        Me.gridWarnings.MainView = Me.gridViewWarnings
        Me.gridWarnings.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.gridWarnings.Name = "gridWarnings"
        Me.gridWarnings.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepPicWarning})
        Me.gridWarnings.Size = New System.Drawing.Size(913, 305)
        Me.gridWarnings.TabIndex = 4
        Me.gridWarnings.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewWarnings})
        '
        'gridViewWarnings
        '
        Me.gridViewWarnings.Appearance.Empty.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.gridViewWarnings.Appearance.Empty.Options.UseBackColor = True
        Me.gridViewWarnings.Appearance.GroupRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.gridViewWarnings.Appearance.GroupRow.ForeColor = System.Drawing.Color.Black
        Me.gridViewWarnings.Appearance.GroupRow.Options.UseBackColor = True
        Me.gridViewWarnings.Appearance.GroupRow.Options.UseForeColor = True
        Me.gridViewWarnings.Appearance.Row.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.gridViewWarnings.Appearance.Row.Options.UseBackColor = True
        Me.gridViewWarnings.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gridViewWarnings.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colIcon, Me.colInfo, Me.colType})
        Me.gridViewWarnings.FixedLineWidth = 1
        Me.gridViewWarnings.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gridViewWarnings.GridControl = Me.gridWarnings
        Me.gridViewWarnings.GroupCount = 1
        Me.gridViewWarnings.GroupFormat = "{0}: {1}"
        Me.gridViewWarnings.Name = "gridViewWarnings"
        Me.gridViewWarnings.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewWarnings.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewWarnings.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewWarnings.OptionsBehavior.AutoExpandAllGroups = True
        Me.gridViewWarnings.OptionsBehavior.AutoSelectAllInEditor = False
        Me.gridViewWarnings.OptionsBehavior.Editable = False
        Me.gridViewWarnings.OptionsCustomization.AllowColumnMoving = False
        Me.gridViewWarnings.OptionsCustomization.AllowColumnResizing = False
        Me.gridViewWarnings.OptionsCustomization.AllowFilter = False
        Me.gridViewWarnings.OptionsCustomization.AllowGroup = False
        Me.gridViewWarnings.OptionsCustomization.AllowSort = False
        Me.gridViewWarnings.OptionsDetail.AllowZoomDetail = False
        Me.gridViewWarnings.OptionsDetail.EnableMasterViewMode = False
        Me.gridViewWarnings.OptionsDetail.ShowDetailTabs = False
        Me.gridViewWarnings.OptionsDetail.SmartDetailExpand = False
        Me.gridViewWarnings.OptionsHint.ShowColumnHeaderHints = False
        Me.gridViewWarnings.OptionsMenu.EnableColumnMenu = False
        Me.gridViewWarnings.OptionsMenu.EnableFooterMenu = False
        Me.gridViewWarnings.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridViewWarnings.OptionsNavigation.AutoMoveRowFocus = False
        Me.gridViewWarnings.OptionsNavigation.UseOfficePageNavigation = False
        Me.gridViewWarnings.OptionsNavigation.UseTabKey = False
        Me.gridViewWarnings.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewWarnings.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gridViewWarnings.OptionsSelection.UseIndicatorForSelection = False
        Me.gridViewWarnings.OptionsView.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.Hidden
        Me.gridViewWarnings.OptionsView.ShowChildrenInGroupPanel = True
        Me.gridViewWarnings.OptionsView.ShowColumnHeaders = False
        Me.gridViewWarnings.OptionsView.ShowDetailButtons = False
        Me.gridViewWarnings.OptionsView.ShowGroupedColumns = True
        Me.gridViewWarnings.OptionsView.ShowGroupPanel = False
        Me.gridViewWarnings.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewWarnings.OptionsView.ShowIndicator = False
        Me.gridViewWarnings.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewWarnings.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.colType, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'colIcon
        '
        Me.colIcon.Caption = "colIcon"
        Me.colIcon.ColumnEdit = Me.RepPicWarning
        Me.colIcon.FieldName = "Icon"
        Me.colIcon.MaxWidth = 21
        Me.colIcon.MinWidth = 21
        Me.colIcon.Name = "colIcon"
        Me.colIcon.OptionsColumn.AllowMove = False
        Me.colIcon.OptionsColumn.AllowSize = False
        Me.colIcon.OptionsColumn.FixedWidth = True
        Me.colIcon.Visible = True
        Me.colIcon.VisibleIndex = 0
        Me.colIcon.Width = 21
        '
        'RepPicWarning
        '
        Me.RepPicWarning.Name = "RepPicWarning"
        '
        'colInfo
        '
        Me.colInfo.Caption = "colType"
        Me.colInfo.FieldName = "Info"
        Me.colInfo.Name = "colInfo"
        Me.colInfo.OptionsColumn.AllowMove = False
        Me.colInfo.OptionsColumn.AllowSize = False
        Me.colInfo.Visible = True
        Me.colInfo.VisibleIndex = 1
        Me.colInfo.Width = 689
        '
        'colType
        '
        Me.colType.FieldName = "Type"
        Me.colType.GroupInterval = DevExpress.XtraGrid.ColumnGroupInterval.Value
        Me.colType.Name = "colType"
        Me.colType.OptionsColumn.ShowInCustomizationForm = False
        Me.colType.Width = 347
        '
        'mmeInfoText
        '
        Me.mmeInfoText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mmeInfoText.EditValue = "Ihre Raumbilanz stimmt nicht. Bitte suche Sie Ausgleich."
        Me.mmeInfoText.Location = New System.Drawing.Point(61, 76)
        Me.mmeInfoText.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.mmeInfoText.Name = "mmeInfoText"
        Me.mmeInfoText.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.mmeInfoText.Properties.Appearance.Options.UseBackColor = True
        Me.mmeInfoText.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.mmeInfoText.Properties.ReadOnly = True
        Me.mmeInfoText.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.mmeInfoText.Size = New System.Drawing.Size(913, 34)
        Me.mmeInfoText.StyleController = Me.lcMain
        Me.mmeInfoText.TabIndex = 5
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgResults})
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Size = New System.Drawing.Size(1085, 737)
        Me.lcgMain.TextVisible = False
        '
        'lcgResults
        '
        Me.lcgResults.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgResults.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciWarnings, Me.lciInfoText, Me.lciWarningText, Me.lciWarningIcon, Me.lciRoomBalance, Me.lciHints})
        Me.lcgResults.Location = New System.Drawing.Point(0, 0)
        Me.lcgResults.Name = "lcgResults"
        Me.lcgResults.Size = New System.Drawing.Size(1059, 711)
        '
        'lciWarnings
        '
        Me.lciWarnings.Control = Me.gridWarnings
        Me.lciWarnings.CustomizationFormText = "lciWarnings"
        Me.lciWarnings.Location = New System.Drawing.Point(30, 62)
        Me.lciWarnings.MinSize = New System.Drawing.Size(179, 24)
        Me.lciWarnings.Name = "lciWarnings"
        Me.lciWarnings.Size = New System.Drawing.Size(919, 311)
        Me.lciWarnings.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciWarnings.TextSize = New System.Drawing.Size(0, 0)
        Me.lciWarnings.TextVisible = False
        '
        'lciInfoText
        '
        Me.lciInfoText.Control = Me.mmeInfoText
        Me.lciInfoText.CustomizationFormText = "lciInfoText"
        Me.lciInfoText.Location = New System.Drawing.Point(30, 22)
        Me.lciInfoText.MaxSize = New System.Drawing.Size(0, 40)
        Me.lciInfoText.MinSize = New System.Drawing.Size(89, 40)
        Me.lciInfoText.Name = "lciInfoText"
        Me.lciInfoText.Size = New System.Drawing.Size(919, 40)
        Me.lciInfoText.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciInfoText.TextSize = New System.Drawing.Size(0, 0)
        Me.lciInfoText.TextVisible = False
        '
        'lciWarningText
        '
        Me.lciWarningText.Control = Me.lblWarningText
        Me.lciWarningText.CustomizationFormText = "lciWarningText"
        Me.lciWarningText.Location = New System.Drawing.Point(30, 0)
        Me.lciWarningText.MaxSize = New System.Drawing.Size(0, 22)
        Me.lciWarningText.MinSize = New System.Drawing.Size(225, 22)
        Me.lciWarningText.Name = "lciWarningText"
        Me.lciWarningText.Size = New System.Drawing.Size(919, 22)
        Me.lciWarningText.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciWarningText.TextSize = New System.Drawing.Size(0, 0)
        Me.lciWarningText.TextVisible = False
        '
        'lciWarningIcon
        '
        Me.lciWarningIcon.Control = Me.picWarningIcon
        Me.lciWarningIcon.CustomizationFormText = "lciWarningIcon"
        Me.lciWarningIcon.Location = New System.Drawing.Point(0, 0)
        Me.lciWarningIcon.MaxSize = New System.Drawing.Size(30, 30)
        Me.lciWarningIcon.MinSize = New System.Drawing.Size(30, 30)
        Me.lciWarningIcon.Name = "lciWarningIcon"
        Me.lciWarningIcon.Size = New System.Drawing.Size(30, 658)
        Me.lciWarningIcon.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciWarningIcon.TextSize = New System.Drawing.Size(0, 0)
        Me.lciWarningIcon.TextVisible = False
        '
        'lciRoomBalance
        '
        Me.lciRoomBalance.Control = Me.cmdRoomBalance
        Me.lciRoomBalance.CustomizationFormText = "lciRoomBalance"
        Me.lciRoomBalance.Location = New System.Drawing.Point(949, 0)
        Me.lciRoomBalance.MaxSize = New System.Drawing.Size(80, 0)
        Me.lciRoomBalance.MinSize = New System.Drawing.Size(80, 27)
        Me.lciRoomBalance.Name = "lciRoomBalance"
        Me.lciRoomBalance.Size = New System.Drawing.Size(80, 658)
        Me.lciRoomBalance.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciRoomBalance.TextSize = New System.Drawing.Size(0, 0)
        Me.lciRoomBalance.TextVisible = False
        '
        'lciHints
        '
        Me.lciHints.Control = Me.pnlHints
        Me.lciHints.CustomizationFormText = "LayoutControlItem1"
        Me.lciHints.Location = New System.Drawing.Point(30, 373)
        Me.lciHints.Name = "lciHints"
        Me.lciHints.Size = New System.Drawing.Size(919, 285)
        Me.lciHints.TextSize = New System.Drawing.Size(0, 0)
        Me.lciHints.TextVisible = False
        '
        'ResultsPanel
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pcResults)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "ResultsPanel"
        Me.Size = New System.Drawing.Size(1085, 737)
        CType(Me.pcResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pcResults.ResumeLayout(False)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.picWarningIcon.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlHints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlHints.ResumeLayout(False)
        Me.pnlHints.PerformLayout()
        CType(Me.mmHintPCText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mmHintText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridWarnings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewWarnings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepPicWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mmeInfoText.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgResults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWarnings, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciInfoText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWarningText, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciWarningIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciRoomBalance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciHints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pcResults As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblWarningText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents picWarningIcon As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents gridWarnings As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridViewWarnings As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colIcon As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInfo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents cmdRoomBalance As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents RepPicWarning As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents mmeInfoText As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciWarnings As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciWarningIcon As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciWarningText As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciRoomBalance As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciInfoText As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgResults As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents pnlHints As DevExpress.XtraEditors.PanelControl
    Friend WithEvents mmHintPCText As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents lblHintPressureControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents mmHintText As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents lblHint As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lciHints As DevExpress.XtraLayout.LayoutControlItem
End Class
