<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectSettingsOverview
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
        Me.components = New System.ComponentModel.Container()
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumnName = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnCladding = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnMaterial = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.lueMaterial = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.GridColumnFlange = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnAccessoires = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.lueAccessoires = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.GridColumnAutozero = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumLightSwitch = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumnPowerSupply = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.luePowerSupply = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.GridColumnCommunicationInterface = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.lueCommunicationInterface = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.GridColumnActuator = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.lueActuator = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueMaterial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueAccessoires, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.luePowerSupply, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueCommunicationInterface, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lueActuator, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridControl1
        '
        Me.GridControl1.Cursor = System.Windows.Forms.Cursors.Default
        Me.GridControl1.DataSource = Me.BindingSource1
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.Location = New System.Drawing.Point(0, 0)
        Me.GridControl1.LookAndFeel.SkinMaskColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GridControl1.LookAndFeel.SkinMaskColor2 = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.MinimumSize = New System.Drawing.Size(1100, 0)
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.lueCommunicationInterface, Me.luePowerSupply, Me.lueAccessoires, Me.lueMaterial, Me.lueActuator})
        Me.GridControl1.Size = New System.Drawing.Size(1200, 342)
        Me.GridControl1.TabIndex = 0
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'BindingSource1
        '
        '
        'GridView1
        '
        Me.GridView1.Appearance.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GridView1.Appearance.HeaderPanel.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GridView1.Appearance.HeaderPanel.Options.UseBackColor = True
        Me.GridView1.ColumnPanelRowHeight = 35
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumnName, Me.GridColumnCladding, Me.GridColumnMaterial, Me.GridColumnFlange, Me.GridColumnAccessoires, Me.GridColumnAutozero, Me.GridColumLightSwitch, Me.GridColumnPowerSupply, Me.GridColumnCommunicationInterface, Me.GridColumnActuator})
        Me.GridView1.CustomizationFormBounds = New System.Drawing.Rectangle(523, 278, 216, 185)
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView1.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridView1.OptionsCustomization.AllowColumnMoving = False
        Me.GridView1.OptionsCustomization.AllowFilter = False
        Me.GridView1.OptionsCustomization.AllowGroup = False
        Me.GridView1.OptionsCustomization.AllowSort = False
        Me.GridView1.OptionsFilter.AllowColumnMRUFilterList = False
        Me.GridView1.OptionsFilter.AllowFilterEditor = False
        Me.GridView1.OptionsFilter.AllowFilterIncrementalSearch = False
        Me.GridView1.OptionsFilter.AllowMRUFilterList = False
        Me.GridView1.OptionsFilter.AllowMultiSelectInCheckedFilterPopup = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'GridColumnName
        '
        Me.GridColumnName.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumnName.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridColumnName.Caption = "Name"
        Me.GridColumnName.FieldName = "Name"
        Me.GridColumnName.Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
        Me.GridColumnName.MinWidth = 200
        Me.GridColumnName.Name = "GridColumnName"
        Me.GridColumnName.OptionsColumn.AllowEdit = False
        Me.GridColumnName.Visible = True
        Me.GridColumnName.VisibleIndex = 0
        Me.GridColumnName.Width = 200
        '
        'GridColumnCladding
        '
        Me.GridColumnCladding.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumnCladding.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridColumnCladding.Caption = "Cladding"
        Me.GridColumnCladding.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumnCladding.FieldName = "Cladding"
        Me.GridColumnCladding.MinWidth = 100
        Me.GridColumnCladding.Name = "GridColumnCladding"
        Me.GridColumnCladding.OptionsColumn.AllowShowHide = False
        Me.GridColumnCladding.OptionsColumn.AllowSize = False
        Me.GridColumnCladding.OptionsFilter.AllowFilter = False
        Me.GridColumnCladding.UnboundType = DevExpress.Data.UnboundColumnType.Boolean
        Me.GridColumnCladding.Visible = True
        Me.GridColumnCladding.VisibleIndex = 1
        Me.GridColumnCladding.Width = 100
        '
        'GridColumnMaterial
        '
        Me.GridColumnMaterial.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumnMaterial.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridColumnMaterial.Caption = "Material"
        Me.GridColumnMaterial.ColumnEdit = Me.lueMaterial
        Me.GridColumnMaterial.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumnMaterial.FieldName = "Material"
        Me.GridColumnMaterial.MinWidth = 100
        Me.GridColumnMaterial.Name = "GridColumnMaterial"
        Me.GridColumnMaterial.OptionsColumn.AllowShowHide = False
        Me.GridColumnMaterial.OptionsColumn.AllowSize = False
        Me.GridColumnMaterial.OptionsFilter.AllowFilter = False
        Me.GridColumnMaterial.UnboundType = DevExpress.Data.UnboundColumnType.[String]
        Me.GridColumnMaterial.Visible = True
        Me.GridColumnMaterial.VisibleIndex = 2
        Me.GridColumnMaterial.Width = 100
        '
        'lueMaterial
        '
        Me.lueMaterial.AutoHeight = False
        Me.lueMaterial.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueMaterial.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Key", "Key", 20, DevExpress.Utils.FormatType.None, "", False, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default]), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Value", "Value")})
        Me.lueMaterial.DisplayMember = "Value"
        Me.lueMaterial.Name = "lueMaterial"
        Me.lueMaterial.ValueMember = "Key"
        '
        'GridColumnFlange
        '
        Me.GridColumnFlange.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumnFlange.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridColumnFlange.Caption = "Flange"
        Me.GridColumnFlange.FieldName = "Flange"
        Me.GridColumnFlange.MinWidth = 100
        Me.GridColumnFlange.Name = "GridColumnFlange"
        Me.GridColumnFlange.UnboundType = DevExpress.Data.UnboundColumnType.Boolean
        Me.GridColumnFlange.Visible = True
        Me.GridColumnFlange.VisibleIndex = 3
        Me.GridColumnFlange.Width = 100
        '
        'GridColumnAccessoires
        '
        Me.GridColumnAccessoires.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumnAccessoires.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridColumnAccessoires.Caption = "Accessories"
        Me.GridColumnAccessoires.ColumnEdit = Me.lueAccessoires
        Me.GridColumnAccessoires.FieldName = "Accessoires"
        Me.GridColumnAccessoires.MinWidth = 100
        Me.GridColumnAccessoires.Name = "GridColumnAccessoires"
        Me.GridColumnAccessoires.Visible = True
        Me.GridColumnAccessoires.VisibleIndex = 4
        Me.GridColumnAccessoires.Width = 100
        '
        'lueAccessoires
        '
        Me.lueAccessoires.AutoHeight = False
        Me.lueAccessoires.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueAccessoires.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Key", "Key", 20, DevExpress.Utils.FormatType.None, "", False, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default]), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Value", "Value")})
        Me.lueAccessoires.DisplayMember = "Value"
        Me.lueAccessoires.Name = "lueAccessoires"
        Me.lueAccessoires.ValueMember = "Key"
        '
        'GridColumnAutozero
        '
        Me.GridColumnAutozero.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumnAutozero.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridColumnAutozero.Caption = "Automatic zero balance"
        Me.GridColumnAutozero.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumnAutozero.FieldName = "Autozero"
        Me.GridColumnAutozero.MinWidth = 140
        Me.GridColumnAutozero.Name = "GridColumnAutozero"
        Me.GridColumnAutozero.OptionsColumn.AllowShowHide = False
        Me.GridColumnAutozero.OptionsColumn.AllowSize = False
        Me.GridColumnAutozero.OptionsFilter.AllowFilter = False
        Me.GridColumnAutozero.UnboundType = DevExpress.Data.UnboundColumnType.Boolean
        Me.GridColumnAutozero.Visible = True
        Me.GridColumnAutozero.VisibleIndex = 5
        Me.GridColumnAutozero.Width = 140
        '
        'GridColumLightSwitch
        '
        Me.GridColumLightSwitch.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumLightSwitch.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridColumLightSwitch.Caption = "Lighting control expansion"
        Me.GridColumLightSwitch.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumLightSwitch.FieldName = "LightSwitch"
        Me.GridColumLightSwitch.MinWidth = 140
        Me.GridColumLightSwitch.Name = "GridColumLightSwitch"
        Me.GridColumLightSwitch.OptionsColumn.AllowShowHide = False
        Me.GridColumLightSwitch.OptionsColumn.AllowSize = False
        Me.GridColumLightSwitch.OptionsFilter.AllowFilter = False
        Me.GridColumLightSwitch.Visible = True
        Me.GridColumLightSwitch.VisibleIndex = 6
        Me.GridColumLightSwitch.Width = 140
        '
        'GridColumnPowerSupply
        '
        Me.GridColumnPowerSupply.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumnPowerSupply.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridColumnPowerSupply.Caption = "Power Supply"
        Me.GridColumnPowerSupply.ColumnEdit = Me.luePowerSupply
        Me.GridColumnPowerSupply.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumnPowerSupply.FieldName = "Powersupply"
        Me.GridColumnPowerSupply.MinWidth = 100
        Me.GridColumnPowerSupply.Name = "GridColumnPowerSupply"
        Me.GridColumnPowerSupply.OptionsColumn.AllowShowHide = False
        Me.GridColumnPowerSupply.OptionsColumn.AllowSize = False
        Me.GridColumnPowerSupply.OptionsFilter.AllowFilter = False
        Me.GridColumnPowerSupply.Visible = True
        Me.GridColumnPowerSupply.VisibleIndex = 7
        Me.GridColumnPowerSupply.Width = 100
        '
        'luePowerSupply
        '
        Me.luePowerSupply.AutoHeight = False
        Me.luePowerSupply.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.luePowerSupply.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Key", "Key", 20, DevExpress.Utils.FormatType.None, "", False, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default]), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Value", "Value")})
        Me.luePowerSupply.DisplayMember = "Value"
        Me.luePowerSupply.Name = "luePowerSupply"
        Me.luePowerSupply.ValueMember = "Key"
        '
        'GridColumnCommunicationInterface
        '
        Me.GridColumnCommunicationInterface.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumnCommunicationInterface.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridColumnCommunicationInterface.Caption = "Communication interface"
        Me.GridColumnCommunicationInterface.ColumnEdit = Me.lueCommunicationInterface
        Me.GridColumnCommunicationInterface.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumnCommunicationInterface.FieldName = "CommunicationInterface"
        Me.GridColumnCommunicationInterface.MinWidth = 110
        Me.GridColumnCommunicationInterface.Name = "GridColumnCommunicationInterface"
        Me.GridColumnCommunicationInterface.OptionsColumn.AllowShowHide = False
        Me.GridColumnCommunicationInterface.OptionsColumn.AllowSize = False
        Me.GridColumnCommunicationInterface.OptionsFilter.AllowFilter = False
        Me.GridColumnCommunicationInterface.Visible = True
        Me.GridColumnCommunicationInterface.VisibleIndex = 8
        Me.GridColumnCommunicationInterface.Width = 110
        '
        'lueCommunicationInterface
        '
        Me.lueCommunicationInterface.AutoHeight = False
        Me.lueCommunicationInterface.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueCommunicationInterface.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Key", "Key", 20, DevExpress.Utils.FormatType.None, "", False, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default]), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Value", "Value")})
        Me.lueCommunicationInterface.DisplayMember = "Value"
        Me.lueCommunicationInterface.DropDownRows = 7
        Me.lueCommunicationInterface.Name = "lueCommunicationInterface"
        Me.lueCommunicationInterface.ValueMember = "Key"
        '
        'GridColumnActuator
        '
        Me.GridColumnActuator.AppearanceHeader.Options.UseTextOptions = True
        Me.GridColumnActuator.AppearanceHeader.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.GridColumnActuator.Caption = "Actuator"
        Me.GridColumnActuator.ColumnEdit = Me.lueActuator
        Me.GridColumnActuator.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.GridColumnActuator.FieldName = "Actuator"
        Me.GridColumnActuator.MinWidth = 110
        Me.GridColumnActuator.Name = "GridColumnActuator"
        Me.GridColumnActuator.OptionsColumn.AllowShowHide = False
        Me.GridColumnActuator.OptionsColumn.AllowSize = False
        Me.GridColumnActuator.OptionsFilter.AllowFilter = False
        Me.GridColumnActuator.Visible = True
        Me.GridColumnActuator.VisibleIndex = 9
        Me.GridColumnActuator.Width = 100
        '
        'lueActuator
        '
        Me.lueActuator.AutoHeight = False
        Me.lueActuator.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lueActuator.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Key", "Key", 20, DevExpress.Utils.FormatType.None, "", False, DevExpress.Utils.HorzAlignment.[Default], DevExpress.Data.ColumnSortOrder.None, DevExpress.Utils.DefaultBoolean.[Default]), New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Value", "Value")})
        Me.lueActuator.DisplayMember = "Value"
        Me.lueActuator.DropDownRows = 3
        Me.lueActuator.Name = "lueActuator"
        Me.lueActuator.ValueMember = "Key"
        '
        'ProjectSettingsOverview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GridControl1)
        Me.MinimumSize = New System.Drawing.Size(1200, 0)
        Me.Name = "ProjectSettingsOverview"
        Me.Size = New System.Drawing.Size(1200, 342)
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueMaterial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueAccessoires, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.luePowerSupply, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueCommunicationInterface, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lueActuator, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumnName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnCladding As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BindingSource1 As BindingSource
    Friend WithEvents GridColumnAutozero As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnPowerSupply As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnCommunicationInterface As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnMaterial As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnLightSwitch As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumLightSwitch As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnFlange As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumnAccessoires As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lueMaterial As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents lueAccessoires As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents lueCommunicationInterface As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents luePowerSupply As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents GridColumnActuator As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lueActuator As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
End Class
