<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultsPanel
    Inherits CYSADEX.Productgroup.JalleDor.Wizards.AbstractSubPanel

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das 
    'Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.btnProductInfos = New DevExpress.XtraEditors.SimpleButton()
        Me.picWarningIcon = New DevExpress.XtraEditors.PictureEdit()
        Me.lblWarningText = New DevExpress.XtraEditors.LabelControl()
        Me.gridWarnings = New DevExpress.XtraGrid.GridControl()
        Me.gridViewWarnings = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colInfo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colType = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepPicWarning = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.mmeInfoText = New DevExpress.XtraEditors.MemoEdit()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgResults = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciWarnings = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciInfoText = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWarningText = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciWarningIcon = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.colOrder = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colIcon = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.picWarningIcon.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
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
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.btnProductInfos)
        Me.lcMain.Controls.Add(Me.picWarningIcon)
        Me.lcMain.Controls.Add(Me.lblWarningText)
        Me.lcMain.Controls.Add(Me.gridWarnings)
        Me.lcMain.Controls.Add(Me.mmeInfoText)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(958, 401, 250, 350)
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(900, 546)
        Me.lcMain.TabIndex = 7
        Me.lcMain.Text = "LayoutControl1"
        '
        'btnProductInfos
        '
        Me.btnProductInfos.Location = New System.Drawing.Point(797, 65)
        Me.btnProductInfos.Name = "btnProductInfos"
        Me.btnProductInfos.Size = New System.Drawing.Size(79, 22)
        Me.btnProductInfos.StyleController = Me.lcMain
        Me.btnProductInfos.TabIndex = 6
        Me.btnProductInfos.Text = "Produkt Infos"
        Me.btnProductInfos.ToolTip = "Produkt Informationen als Unterstützung bei der Aktuallisierung der ELNOLOR Produkte " & _
    "..."
        Me.btnProductInfos.Visible = False
        '
        'picWarningIcon
        '
        Me.picWarningIcon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.picWarningIcon.Location = New System.Drawing.Point(24, 43)
        Me.picWarningIcon.MaximumSize = New System.Drawing.Size(26, 26)
        Me.picWarningIcon.MinimumSize = New System.Drawing.Size(26, 26)
        Me.picWarningIcon.Name = "picWarningIcon"
        Me.picWarningIcon.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.picWarningIcon.Properties.Appearance.Options.UseBackColor = True
        Me.picWarningIcon.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.picWarningIcon.Size = New System.Drawing.Size(26, 26)
        Me.picWarningIcon.StyleController = Me.lcMain
        Me.picWarningIcon.TabIndex = 0
        '
        'lblWarningText
        '
        Me.lblWarningText.Appearance.Font = New System.Drawing.Font("Tahoma", 11.5!, System.Drawing.FontStyle.Bold)
        Me.lblWarningText.Location = New System.Drawing.Point(54, 43)
        Me.lblWarningText.Name = "lblWarningText"
        Me.lblWarningText.Size = New System.Drawing.Size(822, 18)
        Me.lblWarningText.StyleController = Me.lcMain
        Me.lblWarningText.TabIndex = 1
        '
        'gridWarnings
        '
        Me.gridWarnings.Cursor = System.Windows.Forms.Cursors.Default
        Me.gridWarnings.EmbeddedNavigator.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gridWarnings.EmbeddedNavigator.ShowToolTips = False
        Me.gridWarnings.Location = New System.Drawing.Point(54, 105)
        Me.gridWarnings.MainView = Me.gridViewWarnings
        Me.gridWarnings.Name = "gridWarnings"
        Me.gridWarnings.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepPicWarning})
        Me.gridWarnings.Size = New System.Drawing.Size(822, 417)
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
        Me.gridViewWarnings.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colInfo, Me.colType})
        Me.gridViewWarnings.FixedLineWidth = 1
        Me.gridViewWarnings.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gridViewWarnings.GridControl = Me.gridWarnings
        Me.gridViewWarnings.GroupCount = 1
        Me.gridViewWarnings.GroupFormat = "{1}"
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
        'colInfo
        '
        Me.colInfo.Caption = "colType"
        Me.colInfo.FieldName = "Info"
        Me.colInfo.Name = "colInfo"
        Me.colInfo.OptionsColumn.AllowMove = False
        Me.colInfo.OptionsColumn.AllowSize = False
        Me.colInfo.Visible = True
        Me.colInfo.VisibleIndex = 0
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
        'RepPicWarning
        '
        Me.RepPicWarning.Name = "RepPicWarning"
        '
        'mmeInfoText
        '
        Me.mmeInfoText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mmeInfoText.EditValue = ""
        Me.mmeInfoText.Location = New System.Drawing.Point(54, 65)
        Me.mmeInfoText.Name = "mmeInfoText"
        Me.mmeInfoText.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.mmeInfoText.Properties.Appearance.Options.UseBackColor = True
        Me.mmeInfoText.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.mmeInfoText.Properties.ReadOnly = True
        Me.mmeInfoText.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.mmeInfoText.Size = New System.Drawing.Size(739, 36)
        Me.mmeInfoText.StyleController = Me.lcMain
        Me.mmeInfoText.TabIndex = 5
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgResults})
        Me.lcgMain.Location = New System.Drawing.Point(0, 0)
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Size = New System.Drawing.Size(900, 546)
        Me.lcgMain.Text = "lcgMain"
        Me.lcgMain.TextVisible = False
        '
        'lcgResults
        '
        Me.lcgResults.CustomizationFormText = "LayoutControlGroup1"
        Me.lcgResults.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciWarnings, Me.lciInfoText, Me.lciWarningText, Me.lciWarningIcon, Me.LayoutControlItem1})
        Me.lcgResults.Location = New System.Drawing.Point(0, 0)
        Me.lcgResults.Name = "lcgResults"
        Me.lcgResults.Size = New System.Drawing.Size(880, 526)
        Me.lcgResults.Text = "lcgResults"
        '
        'lciWarnings
        '
        Me.lciWarnings.Control = Me.gridWarnings
        Me.lciWarnings.CustomizationFormText = "lciWarnings"
        Me.lciWarnings.Location = New System.Drawing.Point(30, 62)
        Me.lciWarnings.MinSize = New System.Drawing.Size(179, 24)
        Me.lciWarnings.Name = "lciWarnings"
        Me.lciWarnings.Size = New System.Drawing.Size(826, 421)
        Me.lciWarnings.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciWarnings.Text = "lciWarnings"
        Me.lciWarnings.TextSize = New System.Drawing.Size(0, 0)
        Me.lciWarnings.TextToControlDistance = 0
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
        Me.lciInfoText.Size = New System.Drawing.Size(743, 40)
        Me.lciInfoText.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciInfoText.Text = "lciInfoText"
        Me.lciInfoText.TextSize = New System.Drawing.Size(0, 0)
        Me.lciInfoText.TextToControlDistance = 0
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
        Me.lciWarningText.Size = New System.Drawing.Size(826, 22)
        Me.lciWarningText.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciWarningText.Text = "lciWarningText"
        Me.lciWarningText.TextSize = New System.Drawing.Size(0, 0)
        Me.lciWarningText.TextToControlDistance = 0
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
        Me.lciWarningIcon.Size = New System.Drawing.Size(30, 483)
        Me.lciWarningIcon.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciWarningIcon.Text = "lciWarningIcon"
        Me.lciWarningIcon.TextSize = New System.Drawing.Size(0, 0)
        Me.lciWarningIcon.TextToControlDistance = 0
        Me.lciWarningIcon.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.btnProductInfos
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(773, 22)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(83, 40)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        Me.LayoutControlItem1.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'colOrder
        '
        Me.colOrder.Caption = "colOrder"
        Me.colOrder.FieldName = "Order"
        Me.colOrder.Name = "colOrder"
        Me.colOrder.OptionsColumn.AllowMove = False
        Me.colOrder.OptionsColumn.AllowSize = False
        Me.colOrder.Visible = True
        Me.colOrder.VisibleIndex = 0
        Me.colOrder.Width = 689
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
        'ResultsPanel
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Name = "ResultsPanel"
        Me.Size = New System.Drawing.Size(900, 546)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.picWarningIcon.Properties, System.ComponentModel.ISupportInitialize).EndInit()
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
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents picWarningIcon As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lblWarningText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents gridWarnings As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridViewWarnings As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colIcon As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepPicWarning As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents colOrder As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colInfo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents mmeInfoText As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgResults As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciWarnings As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciInfoText As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciWarningText As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciWarningIcon As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnProductInfos As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem

End Class
