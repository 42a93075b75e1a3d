Namespace Controls.ContentPanels
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Class PriceTableControl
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
        Me.gcPricePanel = New DevExpress.XtraEditors.GroupControl()
        Me.gridPrices = New DevExpress.XtraGrid.GridControl()
        Me.gridViewPrices = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colProduct = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPriceGroup = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPriceIncrease = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colUnitPrice = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDiscount = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colAddDiscount = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTotalPrice = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.rchkAddDiscount = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        CType(Me.gcPricePanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcPricePanel.SuspendLayout()
        CType(Me.gridPrices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewPrices, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rchkAddDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gcPricePanel
        '
        Me.gcPricePanel.Controls.Add(Me.gridPrices)
        Me.gcPricePanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcPricePanel.Location = New System.Drawing.Point(0, 0)
        Me.gcPricePanel.Name = "gcPricePanel"
        Me.gcPricePanel.Size = New System.Drawing.Size(627, 322)
        Me.gcPricePanel.TabIndex = 19
        Me.gcPricePanel.Text = "Preise"
        '
        'gridPrices
        '
        Me.gridPrices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridPrices.Location = New System.Drawing.Point(2, 20)
        Me.gridPrices.MainView = Me.gridViewPrices
        Me.gridPrices.Name = "gridPrices"
        Me.gridPrices.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.rchkAddDiscount})
        Me.gridPrices.Size = New System.Drawing.Size(623, 300)
        Me.gridPrices.TabIndex = 0
        Me.gridPrices.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewPrices})
        '
        'gridViewPrices
        '
        Me.gridViewPrices.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colProduct, Me.colPriceGroup, Me.colPriceIncrease, Me.colUnitPrice, Me.colDiscount, Me.colAddDiscount, Me.colTotalPrice})
        Me.gridViewPrices.GridControl = Me.gridPrices
        Me.gridViewPrices.Name = "gridViewPrices"
        Me.gridViewPrices.OptionsCustomization.AllowFilter = False
        Me.gridViewPrices.OptionsCustomization.AllowGroup = False
        Me.gridViewPrices.OptionsCustomization.AllowSort = False
        Me.gridViewPrices.OptionsMenu.EnableColumnMenu = False
        Me.gridViewPrices.OptionsMenu.EnableFooterMenu = False
        Me.gridViewPrices.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridViewPrices.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewPrices.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gridViewPrices.OptionsView.ShowGroupPanel = False
        Me.gridViewPrices.OptionsView.ShowIndicator = False
        '
        'colProduct
        '
        Me.colProduct.AppearanceCell.Options.UseTextOptions = True
        Me.colProduct.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.colProduct.Caption = "colProduct"
        Me.colProduct.FieldName = "colProduct"
        Me.colProduct.Name = "colProduct"
        Me.colProduct.OptionsColumn.AllowEdit = False
        Me.colProduct.OptionsColumn.AllowFocus = False
        Me.colProduct.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colProduct.OptionsFilter.AllowAutoFilter = False
        Me.colProduct.OptionsFilter.AllowFilter = False
        Me.colProduct.Visible = True
        Me.colProduct.VisibleIndex = 0
        '
        'colPriceGroup
        '
        Me.colPriceGroup.AppearanceCell.Options.UseTextOptions = True
        Me.colPriceGroup.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.colPriceGroup.Caption = "colPriceGroup"
        Me.colPriceGroup.FieldName = "colPriceGroup"
        Me.colPriceGroup.Name = "colPriceGroup"
        Me.colPriceGroup.OptionsColumn.AllowEdit = False
        Me.colPriceGroup.OptionsColumn.AllowFocus = False
        Me.colPriceGroup.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colPriceGroup.OptionsFilter.AllowAutoFilter = False
        Me.colPriceGroup.OptionsFilter.AllowFilter = False
        Me.colPriceGroup.Visible = True
        Me.colPriceGroup.VisibleIndex = 1
        '
        'colPriceIncrease
        '
        Me.colPriceIncrease.AppearanceCell.Options.UseTextOptions = True
        Me.colPriceIncrease.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colPriceIncrease.AppearanceHeader.Options.UseTextOptions = True
        Me.colPriceIncrease.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colPriceIncrease.Caption = "colPriceIncrease"
        Me.colPriceIncrease.FieldName = "colPriceIncrease"
        Me.colPriceIncrease.Name = "colPriceIncrease"
        Me.colPriceIncrease.OptionsColumn.AllowEdit = False
        Me.colPriceIncrease.OptionsColumn.AllowFocus = False
        Me.colPriceIncrease.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colPriceIncrease.OptionsFilter.AllowAutoFilter = False
        Me.colPriceIncrease.OptionsFilter.AllowFilter = False
        Me.colPriceIncrease.Visible = True
        Me.colPriceIncrease.VisibleIndex = 2
        '
        'colUnitPrice
        '
        Me.colUnitPrice.AppearanceCell.Options.UseTextOptions = True
        Me.colUnitPrice.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colUnitPrice.AppearanceHeader.Options.UseTextOptions = True
        Me.colUnitPrice.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colUnitPrice.Caption = "colUnitPrice"
        Me.colUnitPrice.FieldName = "colUnitPrice"
        Me.colUnitPrice.Name = "colUnitPrice"
        Me.colUnitPrice.OptionsColumn.AllowEdit = False
        Me.colUnitPrice.OptionsColumn.AllowFocus = False
        Me.colUnitPrice.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colUnitPrice.OptionsFilter.AllowAutoFilter = False
        Me.colUnitPrice.OptionsFilter.AllowFilter = False
        Me.colUnitPrice.Visible = True
        Me.colUnitPrice.VisibleIndex = 3
        '
        'colDiscount
        '
        Me.colDiscount.AppearanceCell.Options.UseTextOptions = True
        Me.colDiscount.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colDiscount.AppearanceHeader.Options.UseTextOptions = True
        Me.colDiscount.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colDiscount.Caption = "colDiscount"
        Me.colDiscount.FieldName = "colDiscount"
        Me.colDiscount.Name = "colDiscount"
        Me.colDiscount.OptionsColumn.AllowEdit = False
        Me.colDiscount.OptionsColumn.AllowFocus = False
        Me.colDiscount.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colDiscount.OptionsFilter.AllowAutoFilter = False
        Me.colDiscount.OptionsFilter.AllowFilter = False
        Me.colDiscount.Visible = True
        Me.colDiscount.VisibleIndex = 4
        '
        'colAddDiscount
        '
        Me.colAddDiscount.AppearanceCell.Options.UseTextOptions = True
        Me.colAddDiscount.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.colAddDiscount.AppearanceHeader.Options.UseTextOptions = True
        Me.colAddDiscount.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.colAddDiscount.Caption = "colAddDiscount"
        Me.colAddDiscount.FieldName = "colAddDiscount"
        Me.colAddDiscount.Name = "colAddDiscount"
        Me.colAddDiscount.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colAddDiscount.OptionsFilter.AllowAutoFilter = False
        Me.colAddDiscount.OptionsFilter.AllowFilter = False
        Me.colAddDiscount.Visible = True
        Me.colAddDiscount.VisibleIndex = 5
        '
        'colTotalPrice
        '
        Me.colTotalPrice.AppearanceCell.Options.UseTextOptions = True
        Me.colTotalPrice.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colTotalPrice.AppearanceHeader.Options.UseTextOptions = True
        Me.colTotalPrice.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.colTotalPrice.Caption = "colTotalPrice"
        Me.colTotalPrice.FieldName = "colTotalPrice"
        Me.colTotalPrice.Name = "colTotalPrice"
        Me.colTotalPrice.OptionsColumn.AllowEdit = False
        Me.colTotalPrice.OptionsColumn.AllowFocus = False
        Me.colTotalPrice.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colTotalPrice.OptionsFilter.AllowAutoFilter = False
        Me.colTotalPrice.OptionsFilter.AllowFilter = False
        Me.colTotalPrice.Visible = True
        Me.colTotalPrice.VisibleIndex = 6
        '
        'rchkAddDiscount
        '
        Me.rchkAddDiscount.AutoHeight = False
        Me.rchkAddDiscount.Name = "rchkAddDiscount"
        Me.rchkAddDiscount.ValueChecked = "True"
        Me.rchkAddDiscount.ValueUnchecked = "False"
        '
        'PriceTableControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcPricePanel)
        Me.Name = "PriceTableControl"
        Me.Size = New System.Drawing.Size(627, 322)
        CType(Me.gcPricePanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcPricePanel.ResumeLayout(False)
        CType(Me.gridPrices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewPrices, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rchkAddDiscount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gcPricePanel As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gridPrices As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridViewPrices As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colProduct As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPriceGroup As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colPriceIncrease As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colUnitPrice As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDiscount As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAddDiscount As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTotalPrice As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents rchkAddDiscount As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
End Class
End Namespace
