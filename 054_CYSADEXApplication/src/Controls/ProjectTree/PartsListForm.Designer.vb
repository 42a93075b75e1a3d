Namespace Controls.ProjectTree
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartsListForm
    Inherits DevExpress.XtraEditors.XtraForm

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
        Me.components = New System.ComponentModel.Container()
        Dim EditorButtonImageOptions1 As DevExpress.XtraEditors.Controls.EditorButtonImageOptions = New DevExpress.XtraEditors.Controls.EditorButtonImageOptions()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartsListForm))
        Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject2 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject3 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Dim SerializableAppearanceObject4 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
        Me.grdData = New DevExpress.XtraGrid.GridControl()
        Me.gridViewMain = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.bmPartsList = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.btnPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExportToExcel = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSearch = New DevExpress.XtraBars.BarEditItem()
        Me.txtSearch = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bmPartsList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdData
        '
        Me.grdData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdData.Location = New System.Drawing.Point(0, 31)
        Me.grdData.MainView = Me.gridViewMain
        Me.grdData.Name = "grdData"
        Me.grdData.Size = New System.Drawing.Size(687, 420)
        Me.grdData.TabIndex = 0
        Me.grdData.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewMain})
        '
        'gridViewMain
        '
        Me.gridViewMain.FixedLineWidth = 1
        Me.gridViewMain.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gridViewMain.GridControl = Me.grdData
        Me.gridViewMain.Name = "gridViewMain"
        Me.gridViewMain.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewMain.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.gridViewMain.OptionsBehavior.AutoExpandAllGroups = True
        Me.gridViewMain.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gridViewMain.OptionsFilter.AllowFilterEditor = False
        Me.gridViewMain.OptionsFilter.AllowMRUFilterList = False
        Me.gridViewMain.OptionsMenu.EnableFooterMenu = False
        Me.gridViewMain.OptionsMenu.ShowAutoFilterRowItem = False
        Me.gridViewMain.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridViewMain.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gridViewMain.OptionsSelection.EnableAppearanceHideSelection = False
        Me.gridViewMain.OptionsView.ColumnAutoWidth = False
        Me.gridViewMain.OptionsView.HeaderFilterButtonShowMode = DevExpress.XtraEditors.Controls.FilterButtonShowMode.SmartTag
        Me.gridViewMain.OptionsView.ShowFooter = True
        Me.gridViewMain.OptionsView.ShowIndicator = False
        '
        'bmPartsList
        '
        Me.bmPartsList.AllowCustomization = False
        Me.bmPartsList.AllowQuickCustomization = False
        Me.bmPartsList.AllowShowToolbarsPopup = False
        Me.bmPartsList.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1, Me.Bar3})
        Me.bmPartsList.DockControls.Add(Me.barDockControlTop)
        Me.bmPartsList.DockControls.Add(Me.barDockControlBottom)
        Me.bmPartsList.DockControls.Add(Me.barDockControlLeft)
        Me.bmPartsList.DockControls.Add(Me.barDockControlRight)
        Me.bmPartsList.Form = Me
        Me.bmPartsList.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnPrint, Me.btnExportToExcel, Me.btnSearch})
        Me.bmPartsList.MaxItemId = 3
        Me.bmPartsList.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.txtSearch})
        Me.bmPartsList.StatusBar = Me.Bar3
        '
        'Bar1
        '
        Me.Bar1.BarName = "Tools"
        Me.Bar1.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Top
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnPrint, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnExportToExcel, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSearch)})
        Me.Bar1.OptionsBar.DisableCustomization = True
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Tools"
        '
        'btnPrint
        '
        Me.btnPrint.Caption = "Drucken"
        Me.btnPrint.Id = 0
        Me.btnPrint.ImageOptions.Image = My.Resources.Resources.PrintHS
        Me.btnPrint.Name = "btnPrint"
        '
        'btnExportToExcel
        '
        Me.btnExportToExcel.Caption = "Export nach Excel"
        Me.btnExportToExcel.Id = 1
        Me.btnExportToExcel.ImageOptions.Image = My.Resources.Resources.TableHS
        Me.btnExportToExcel.Name = "btnExportToExcel"
        '
        'btnSearch
        '
        Me.btnSearch.Alignment = DevExpress.XtraBars.BarItemLinkAlignment.Right
        Me.btnSearch.Caption = "Suchen"
        Me.btnSearch.Edit = Me.txtSearch
        Me.btnSearch.EditWidth = 172
        Me.btnSearch.Id = 2
        Me.btnSearch.Name = "btnSearch"
        '
        'txtSearch
        '
        Me.txtSearch.AutoHeight = False
        EditorButtonImageOptions1.Image = CType(resources.GetObject("EditorButtonImageOptions1.Image"), System.Drawing.Image)
        Me.txtSearch.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph, "", -1, True, True, False, EditorButtonImageOptions1, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, SerializableAppearanceObject2, SerializableAppearanceObject3, SerializableAppearanceObject4, "", Nothing, Nothing, DevExpress.Utils.ToolTipAnchor.Default)})
        Me.txtSearch.EditValueChangedDelay = 1
        Me.txtSearch.Name = "txtSearch"
        '
        'Bar3
        '
        Me.Bar3.BarName = "Status bar"
        Me.Bar3.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.Bar3.DockCol = 0
        Me.Bar3.DockRow = 0
        Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.DrawDragBorder = False
        Me.Bar3.OptionsBar.UseWholeRow = True
        Me.Bar3.Text = "Status bar"
        Me.Bar3.Visible = False
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.bmPartsList
        Me.barDockControlTop.Size = New System.Drawing.Size(687, 31)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 451)
        Me.barDockControlBottom.Manager = Me.bmPartsList
        Me.barDockControlBottom.Size = New System.Drawing.Size(687, 23)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 31)
        Me.barDockControlLeft.Manager = Me.bmPartsList
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 420)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(687, 31)
        Me.barDockControlRight.Manager = Me.bmPartsList
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 420)
        '
        'PartsListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(687, 474)
        Me.Controls.Add(Me.grdData)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "PartsListForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "PartsListForm"
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bmPartsList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSearch, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grdData As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridViewMain As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents bmPartsList As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents btnPrint As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExportToExcel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents btnSearch As DevExpress.XtraBars.BarEditItem
    Friend WithEvents txtSearch As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
End Class
End Namespace
