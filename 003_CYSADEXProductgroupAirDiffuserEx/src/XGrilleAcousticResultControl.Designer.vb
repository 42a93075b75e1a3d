Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XGrilleAcousticResultControl
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents exhaustAirTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents supplyAirTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents nameGridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents percent100GridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents percent50GridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents percent25GridColumn As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents unitGridColumn As DevExpress.XtraGrid.Columns.GridColumn

    Private Sub InitializeComponent()
        exhaustAirTab = New DevExpress.XtraTab.XtraTabPage()
        supplyAirTab = New DevExpress.XtraTab.XtraTabPage()
        gridControl = New DevExpress.XtraGrid.GridControl()
        gridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        nameGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        percent100GridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        percent50GridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        percent25GridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        unitGridColumn = New DevExpress.XtraGrid.Columns.GridColumn()
        GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        tabControl = New DevExpress.XtraTab.XtraTabControl()
        supplyAirTab.SuspendLayout()
        CType(gridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(gridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(tabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        tabControl.SuspendLayout()
        Me.SuspendLayout()
        '
        'exhaustAirTab
        '
        exhaustAirTab.Name = "exhaustAirTab"
        exhaustAirTab.Size = New System.Drawing.Size(359, 240)
        exhaustAirTab.Text = "Abluft"
        '
        'supplyAirTab
        '
        supplyAirTab.Controls.Add(gridControl)
        supplyAirTab.Name = "supplyAirTab"
        supplyAirTab.Size = New System.Drawing.Size(355, 236)
        supplyAirTab.Text = "Zuluft"
        '
        'gridControl
        '
        gridControl.Dock = System.Windows.Forms.DockStyle.Fill
        gridControl.Location = New System.Drawing.Point(0, 0)
        gridControl.MainView = gridView
        gridControl.Name = "gridControl"
        gridControl.Size = New System.Drawing.Size(355, 236)
        gridControl.TabIndex = 7
        gridControl.TabStop = False
        gridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {gridView, GridView1})
        '
        'gridView
        '
        gridView.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {nameGridColumn, percent100GridColumn, percent50GridColumn, percent25GridColumn, unitGridColumn})
        gridView.GridControl = gridControl
        gridView.Name = "gridView"
        gridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
        gridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
        gridView.OptionsBehavior.Editable = False
        gridView.OptionsBehavior.ReadOnly = True
        gridView.OptionsCustomization.AllowColumnMoving = False
        gridView.OptionsCustomization.AllowColumnResizing = False
        gridView.OptionsCustomization.AllowFilter = False
        gridView.OptionsCustomization.AllowGroup = False
        gridView.OptionsCustomization.AllowQuickHideColumns = False
        gridView.OptionsCustomization.AllowSort = False
        gridView.OptionsDetail.EnableMasterViewMode = False
        gridView.OptionsFilter.AllowColumnMRUFilterList = False
        gridView.OptionsFind.AllowFindPanel = False
        gridView.OptionsLayout.Columns.AddNewColumns = False
        gridView.OptionsLayout.Columns.RemoveOldColumns = False
        gridView.OptionsLayout.Columns.StoreLayout = False
        gridView.OptionsMenu.EnableColumnMenu = False
        gridView.OptionsMenu.EnableFooterMenu = False
        gridView.OptionsMenu.EnableGroupPanelMenu = False
        gridView.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.False
        gridView.OptionsView.ShowGroupPanel = False
        '
        'nameGridColumn
        '
        nameGridColumn.Caption = "Klappenstellung"
        nameGridColumn.FieldName = "name"
        nameGridColumn.Name = "nameGridColumn"
        nameGridColumn.OptionsColumn.AllowEdit = False
        nameGridColumn.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
        nameGridColumn.OptionsColumn.AllowIncrementalSearch = False
        nameGridColumn.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.False
        nameGridColumn.OptionsColumn.AllowMove = False
        nameGridColumn.OptionsColumn.AllowShowHide = False
        nameGridColumn.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
        nameGridColumn.Visible = True
        nameGridColumn.VisibleIndex = 0
        nameGridColumn.Width = 100
        '
        'percent100GridColumn
        '
        percent100GridColumn.AppearanceCell.Options.UseTextOptions = True
        percent100GridColumn.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        percent100GridColumn.AppearanceHeader.Options.UseTextOptions = True
        percent100GridColumn.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        percent100GridColumn.Caption = "100%"
        percent100GridColumn.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        percent100GridColumn.FieldName = "percent100"
        percent100GridColumn.Name = "percent100GridColumn"
        percent100GridColumn.Visible = True
        percent100GridColumn.VisibleIndex = 1
        percent100GridColumn.Width = 64
        '
        'percent50GridColumn
        '
        percent50GridColumn.AppearanceCell.Options.UseTextOptions = True
        percent50GridColumn.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        percent50GridColumn.AppearanceHeader.Options.UseTextOptions = True
        percent50GridColumn.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        percent50GridColumn.Caption = "50%"
        percent50GridColumn.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        percent50GridColumn.FieldName = "percent50"
        percent50GridColumn.Name = "percent50GridColumn"
        percent50GridColumn.Visible = True
        percent50GridColumn.VisibleIndex = 2
        percent50GridColumn.Width = 64
        '
        'percent25GridColumn
        '
        percent25GridColumn.AppearanceCell.Options.UseTextOptions = True
        percent25GridColumn.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        percent25GridColumn.AppearanceHeader.Options.UseTextOptions = True
        percent25GridColumn.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        percent25GridColumn.Caption = "25%"
        percent25GridColumn.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        percent25GridColumn.FieldName = "percent25"
        percent25GridColumn.Name = "percent25GridColumn"
        percent25GridColumn.Visible = True
        percent25GridColumn.VisibleIndex = 3
        percent25GridColumn.Width = 64
        '
        'unitGridColumn
        '
        unitGridColumn.Caption = " "
        unitGridColumn.CustomizationCaption = " "
        unitGridColumn.FieldName = "unit"
        unitGridColumn.Name = "unitGridColumn"
        unitGridColumn.Visible = True
        unitGridColumn.VisibleIndex = 4
        unitGridColumn.Width = 45
        '
        'GridView1
        '
        GridView1.GridControl = gridControl
        GridView1.Name = "GridView1"
        '
        'tabControl
        '
        tabControl.Dock = System.Windows.Forms.DockStyle.Fill
        tabControl.Location = New System.Drawing.Point(4, 4)
        tabControl.Name = "tabControl"
        tabControl.SelectedTabPage = supplyAirTab
        tabControl.Size = New System.Drawing.Size(361, 264)
        tabControl.TabIndex = 1
        tabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {supplyAirTab, exhaustAirTab})
        '
        'XGrilleAcousticResultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(tabControl)
        Me.Name = "XGrilleAcousticResultControl"
        Me.Padding = New System.Windows.Forms.Padding(4, 4, 0, 0)
        Me.Size = New System.Drawing.Size(365, 268)
        supplyAirTab.ResumeLayout(False)
        CType(gridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(gridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(tabControl, System.ComponentModel.ISupportInitialize).EndInit()
        tabControl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
