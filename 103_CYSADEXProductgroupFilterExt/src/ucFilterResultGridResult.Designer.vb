<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFilterResultGridResult
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        GridControl1 = New DevExpress.XtraGrid.GridControl()
        GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(GridControl1, ComponentModel.ISupportInitialize).BeginInit()
        CType(GridView1, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' GridControl1
        ' 
        GridControl1.Dock = DockStyle.Fill
        GridControl1.Location = New Point(0, 0)
        GridControl1.MainView = GridView1
        GridControl1.Name = "GridControl1"
        GridControl1.Size = New Size(628, 275)
        GridControl1.TabIndex = 0
        GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {GridView1})
        ' 
        ' GridView1
        ' 
        GridView1.Appearance.FocusedCell.Options.UseBackColor = True
        GridView1.Appearance.FocusedRow.Options.UseBorderColor = True
        GridView1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {GridColumn1, GridColumn2, GridColumn3, GridColumn4, GridColumn5, GridColumn6, GridColumn7, GridColumn8, GridColumn9})
        GridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        GridView1.GridControl = GridControl1
        GridView1.Name = "GridView1"
        GridView1.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
        GridView1.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
        GridView1.OptionsBehavior.Editable = False
        GridView1.OptionsBehavior.ReadOnly = True
        GridView1.OptionsCustomization.AllowColumnMoving = False
        GridView1.OptionsCustomization.AllowFilter = False
        GridView1.OptionsCustomization.AllowGroup = False
        GridView1.OptionsCustomization.AllowQuickHideColumns = False
        GridView1.OptionsCustomization.AllowSort = False
        GridView1.OptionsFilter.AllowColumnMRUFilterList = False
        GridView1.OptionsFilter.AllowFilterEditor = False
        GridView1.OptionsFilter.AllowMRUFilterList = False
        GridView1.OptionsFind.AllowFindPanel = False
        GridView1.OptionsMenu.EnableColumnMenu = False
        GridView1.OptionsMenu.EnableGroupPanelMenu = False
        GridView1.OptionsMenu.ShowAutoFilterRowItem = False
        GridView1.OptionsMenu.ShowDateTimeGroupIntervalItems = False
        GridView1.OptionsMenu.ShowGroupSortSummaryItems = False
        GridView1.OptionsSelection.EnableAppearanceFocusedCell = False
        GridView1.OptionsView.ShowDetailButtons = False
        GridView1.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        GridView1.OptionsView.ShowGroupPanel = False
        ' 
        ' GridColumn1
        ' 
        GridColumn1.Caption = "Rate of volumeflow in %"
        GridColumn1.FieldName = "Titel"
        GridColumn1.Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        GridColumn1.Name = "GridColumn1"
        GridColumn1.Visible = True
        GridColumn1.VisibleIndex = 0
        GridColumn1.Width = 65
        ' 
        ' GridColumn2
        ' 
        GridColumn2.Caption = "50%"
        GridColumn2.FieldName = "P050"
        GridColumn2.Name = "GridColumn2"
        GridColumn2.Visible = True
        GridColumn2.VisibleIndex = 1
        GridColumn2.Width = 54
        ' 
        ' GridColumn3
        ' 
        GridColumn3.Caption = "60%"
        GridColumn3.FieldName = "P060"
        GridColumn3.Name = "GridColumn3"
        GridColumn3.Visible = True
        GridColumn3.VisibleIndex = 2
        GridColumn3.Width = 54
        ' 
        ' GridColumn4
        ' 
        GridColumn4.Caption = "70%"
        GridColumn4.FieldName = "P070"
        GridColumn4.Name = "GridColumn4"
        GridColumn4.Visible = True
        GridColumn4.VisibleIndex = 3
        GridColumn4.Width = 49
        ' 
        ' GridColumn5
        ' 
        GridColumn5.Caption = "80%"
        GridColumn5.FieldName = "P080"
        GridColumn5.Name = "GridColumn5"
        GridColumn5.Visible = True
        GridColumn5.VisibleIndex = 4
        GridColumn5.Width = 62
        ' 
        ' GridColumn6
        ' 
        GridColumn6.Caption = "90%"
        GridColumn6.FieldName = "P090"
        GridColumn6.Name = "GridColumn6"
        GridColumn6.Visible = True
        GridColumn6.VisibleIndex = 5
        GridColumn6.Width = 79
        ' 
        ' GridColumn7
        ' 
        GridColumn7.Caption = "100%"
        GridColumn7.FieldName = "P100"
        GridColumn7.Name = "GridColumn7"
        GridColumn7.Visible = True
        GridColumn7.VisibleIndex = 6
        GridColumn7.Width = 101
        ' 
        ' GridColumn8
        ' 
        GridColumn8.Caption = "110%"
        GridColumn8.FieldName = "P110"
        GridColumn8.Name = "GridColumn8"
        GridColumn8.Visible = True
        GridColumn8.VisibleIndex = 7
        GridColumn8.Width = 128
        ' 
        ' GridColumn9
        ' 
        GridColumn9.Caption = "120%"
        GridColumn9.FieldName = "P120"
        GridColumn9.Name = "GridColumn9"
        GridColumn9.Visible = True
        GridColumn9.VisibleIndex = 8
        GridColumn9.Width = 276
        ' 
        ' ucFilterResultGridResult
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(GridControl1)
        Name = "ucFilterResultGridResult"
        Size = New Size(628, 275)
        CType(GridControl1, ComponentModel.ISupportInitialize).EndInit()
        CType(GridView1, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn9 As DevExpress.XtraGrid.Columns.GridColumn
End Class
