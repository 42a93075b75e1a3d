<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComfortCriteriaControl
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
        Me.groupControl = New DevExpress.XtraEditors.GroupControl()
        Me.roomCategoriesPopupContainerControl = New DevExpress.XtraEditors.PopupContainerControl()
        Me.roomCategoryTreeList = New DevExpress.XtraTreeList.TreeList()
        Me.nameTreeListColumn = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.normComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.roomTypePopupContainerEdit = New DevExpress.XtraEditors.PopupContainerEdit()
        Me.airVelocityInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.soundPressureLevelInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.roomAttenuationInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.baseOnSimpleLabel = New DevExpress.XtraEditors.LabelControl()
        Me.roomTypeSimpleLabel = New DevExpress.XtraEditors.LabelControl()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        CType(Me.roomCategoriesPopupContainerControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.roomCategoriesPopupContainerControl.SuspendLayout()
        CType(Me.roomCategoryTreeList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.normComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.roomTypePopupContainerEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.roomCategoriesPopupContainerControl)
        Me.groupControl.Controls.Add(Me.TableLayoutPanel1)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Padding = New System.Windows.Forms.Padding(8)
        Me.groupControl.Size = New System.Drawing.Size(523, 591)
        Me.groupControl.TabIndex = 3
        Me.groupControl.Text = "Komfortkriterien"
        '
        'roomCategoriesPopupContainerControl
        '
        Me.roomCategoriesPopupContainerControl.Controls.Add(Me.roomCategoryTreeList)
        Me.roomCategoriesPopupContainerControl.Location = New System.Drawing.Point(332, 182)
        Me.roomCategoriesPopupContainerControl.Name = "roomCategoriesPopupContainerControl"
        Me.roomCategoriesPopupContainerControl.Size = New System.Drawing.Size(86, 53)
        Me.roomCategoriesPopupContainerControl.TabIndex = 9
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
        Me.roomCategoryTreeList.Size = New System.Drawing.Size(86, 53)
        Me.roomCategoryTreeList.TabIndex = 0
        '
        'nameTreeListColumn
        '
        Me.nameTreeListColumn.Caption = "Name"
        Me.nameTreeListColumn.FieldName = "Name"
        Me.nameTreeListColumn.Name = "nameTreeListColumn"
        Me.nameTreeListColumn.Visible = True
        Me.nameTreeListColumn.VisibleIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.normComboBoxEdit, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.roomTypePopupContainerEdit, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.airVelocityInputControl, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.soundPressureLevelInputControl, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.roomAttenuationInputControl, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.baseOnSimpleLabel, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.roomTypeSimpleLabel, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 29)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(503, 144)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'normComboBoxEdit
        '
        Me.normComboBoxEdit.Location = New System.Drawing.Point(143, 3)
        Me.normComboBoxEdit.Margin = New System.Windows.Forms.Padding(3, 3, 3, 5)
        Me.normComboBoxEdit.Name = "normComboBoxEdit"
        Me.normComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.normComboBoxEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.normComboBoxEdit.Size = New System.Drawing.Size(218, 20)
        Me.normComboBoxEdit.TabIndex = 6
        '
        'roomTypePopupContainerEdit
        '
        Me.roomTypePopupContainerEdit.Location = New System.Drawing.Point(143, 31)
        Me.roomTypePopupContainerEdit.Margin = New System.Windows.Forms.Padding(3, 3, 3, 5)
        Me.roomTypePopupContainerEdit.Name = "roomTypePopupContainerEdit"
        Me.roomTypePopupContainerEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph)})
        Me.roomTypePopupContainerEdit.Properties.PopupControl = Me.roomCategoriesPopupContainerControl
        Me.roomTypePopupContainerEdit.Size = New System.Drawing.Size(218, 20)
        Me.roomTypePopupContainerEdit.TabIndex = 8
        '
        'airVelocityInputControl
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.airVelocityInputControl, 2)
        Me.airVelocityInputControl.CommentID = ""
        Me.airVelocityInputControl.CustomDecimalPrecision = 2
        Me.airVelocityInputControl.InputWidth = 43.0!
        Me.airVelocityInputControl.LabelID = "Luftgeschwindigkeit"
        Me.airVelocityInputControl.LabelWidth = 140.0!
        Me.airVelocityInputControl.Location = New System.Drawing.Point(3, 59)
        Me.airVelocityInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.airVelocityInputControl.MaxValue = 0.5R
        Me.airVelocityInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.airVelocityInputControl.MinValue = 0.1R
        Me.airVelocityInputControl.Name = "airVelocityInputControl"
        Me.airVelocityInputControl.NoValueProvidedText = ""
        Me.airVelocityInputControl.RangeWidth = 150.0!
        Me.airVelocityInputControl.Size = New System.Drawing.Size(495, 23)
        Me.airVelocityInputControl.StandardValues = Nothing
        Me.airVelocityInputControl.StandardValuesExclusive = False
        Me.airVelocityInputControl.TabIndex = 4
        Me.airVelocityInputControl.Tooltip = ""
        Me.airVelocityInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.airVelocityInputControl.Unit = Tools.Interchange.clsUnits.eUnit.m_s
        Me.airVelocityInputControl.UnitWidth = 32.0!
        '
        'soundPressureLevelInputControl
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.soundPressureLevelInputControl, 2)
        Me.soundPressureLevelInputControl.CommentID = ""
        Me.soundPressureLevelInputControl.CustomDecimalPrecision = 2
        Me.soundPressureLevelInputControl.InputWidth = 43.0!
        Me.soundPressureLevelInputControl.LabelID = "Schalldruckpegel"
        Me.soundPressureLevelInputControl.LabelWidth = 140.0!
        Me.soundPressureLevelInputControl.Location = New System.Drawing.Point(3, 88)
        Me.soundPressureLevelInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.soundPressureLevelInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.soundPressureLevelInputControl.Name = "soundPressureLevelInputControl"
        Me.soundPressureLevelInputControl.NoValueProvidedText = ""
        Me.soundPressureLevelInputControl.RangeWidth = 150.0!
        Me.soundPressureLevelInputControl.Size = New System.Drawing.Size(495, 24)
        Me.soundPressureLevelInputControl.StandardValues = Nothing
        Me.soundPressureLevelInputControl.StandardValuesExclusive = False
        Me.soundPressureLevelInputControl.TabIndex = 10
        Me.soundPressureLevelInputControl.Tooltip = ""
        Me.soundPressureLevelInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.soundPressureLevelInputControl.Unit = Tools.Interchange.clsUnits.eUnit.dB
        Me.soundPressureLevelInputControl.UnitWidth = 32.0!
        '
        'roomAttenuationInputControl
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.roomAttenuationInputControl, 2)
        Me.roomAttenuationInputControl.CommentID = ""
        Me.roomAttenuationInputControl.CustomDecimalPrecision = 0
        Me.roomAttenuationInputControl.InputWidth = 43.0!
        Me.roomAttenuationInputControl.LabelID = "Raumdämpfung"
        Me.roomAttenuationInputControl.LabelWidth = 140.0!
        Me.roomAttenuationInputControl.Location = New System.Drawing.Point(3, 118)
        Me.roomAttenuationInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.roomAttenuationInputControl.MaxValue = 10.0R
        Me.roomAttenuationInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.roomAttenuationInputControl.MinValue = 2.0R
        Me.roomAttenuationInputControl.Name = "roomAttenuationInputControl"
        Me.roomAttenuationInputControl.NoValueProvidedText = ""
        Me.roomAttenuationInputControl.RangeWidth = 150.0!
        Me.roomAttenuationInputControl.Size = New System.Drawing.Size(495, 23)
        Me.roomAttenuationInputControl.StandardValues = Nothing
        Me.roomAttenuationInputControl.StandardValuesExclusive = False
        Me.roomAttenuationInputControl.TabIndex = 5
        Me.roomAttenuationInputControl.Tooltip = ""
        Me.roomAttenuationInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.roomAttenuationInputControl.Unit = Tools.Interchange.clsUnits.eUnit.dather
        Me.roomAttenuationInputControl.UnitWidth = 32.0!
        '
        'baseOnSimpleLabel
        '
        Me.baseOnSimpleLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.baseOnSimpleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.baseOnSimpleLabel.Location = New System.Drawing.Point(3, 3)
        Me.baseOnSimpleLabel.Name = "baseOnSimpleLabel"
        Me.baseOnSimpleLabel.Size = New System.Drawing.Size(134, 22)
        Me.baseOnSimpleLabel.TabIndex = 11
        Me.baseOnSimpleLabel.Text = "LabelControl1"
        '
        'roomTypeSimpleLabel
        '
        Me.roomTypeSimpleLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.roomTypeSimpleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.roomTypeSimpleLabel.Location = New System.Drawing.Point(3, 31)
        Me.roomTypeSimpleLabel.Name = "roomTypeSimpleLabel"
        Me.roomTypeSimpleLabel.Size = New System.Drawing.Size(134, 22)
        Me.roomTypeSimpleLabel.TabIndex = 12
        Me.roomTypeSimpleLabel.Text = "LabelControl2"
        '
        'ComfortCriteriaControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "ComfortCriteriaControl"
        Me.Size = New System.Drawing.Size(523, 591)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        Me.groupControl.PerformLayout()
        CType(Me.roomCategoriesPopupContainerControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.roomCategoriesPopupContainerControl.ResumeLayout(False)
        CType(Me.roomCategoryTreeList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.normComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.roomTypePopupContainerEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents roomAttenuationInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents airVelocityInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents roomTypePopupContainerEdit As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents roomCategoriesPopupContainerControl As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents roomCategoryTreeList As DevExpress.XtraTreeList.TreeList
    Friend WithEvents nameTreeListColumn As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents normComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents soundPressureLevelInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents baseOnSimpleLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents roomTypeSimpleLabel As DevExpress.XtraEditors.LabelControl

End Class
