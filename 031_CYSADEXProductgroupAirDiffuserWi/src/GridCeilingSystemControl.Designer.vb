<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GridCeilingSystemControl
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.withGridCeilingSystemCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.gridXInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.gridYInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.withManuelOffsetCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.gridTypeRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.gridOffsetYInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.typeLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.gridOffsetXInputControl = New CYSADEX.Core.Forms.InputControl()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.withGridCeilingSystemCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.withManuelOffsetCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridTypeRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.TableLayoutPanel1)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Padding = New System.Windows.Forms.Padding(8)
        Me.groupControl.Size = New System.Drawing.Size(649, 310)
        Me.groupControl.TabIndex = 3
        Me.groupControl.Text = "Rasterdeckensystem"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 31.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.withGridCeilingSystemCheckEdit, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.gridXInputControl, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.gridYInputControl, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.withManuelOffsetCheckEdit, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.gridTypeRadioGroup, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.gridOffsetYInputControl, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.typeLabelControl, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.gridOffsetXInputControl, 1, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 29)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 10
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(629, 259)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'withGridCeilingSystemCheckEdit
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.withGridCeilingSystemCheckEdit, 2)
        Me.withGridCeilingSystemCheckEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.withGridCeilingSystemCheckEdit.Location = New System.Drawing.Point(3, 3)
        Me.withGridCeilingSystemCheckEdit.Name = "withGridCeilingSystemCheckEdit"
        Me.withGridCeilingSystemCheckEdit.Properties.Caption = "Rasterdeckensystem"
        Me.withGridCeilingSystemCheckEdit.Size = New System.Drawing.Size(623, 19)
        Me.withGridCeilingSystemCheckEdit.TabIndex = 4
        '
        'gridXInputControl
        '
        Me.gridXInputControl.CommentID = ""
        Me.gridXInputControl.CommentImage = Nothing
        Me.gridXInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.gridXInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridXInputControl.ExtendedRangeMax = Nothing
        Me.gridXInputControl.ExtendedRangeMin = Nothing
        Me.gridXInputControl.InputWidth = 80.0!
        Me.gridXInputControl.LabelID = "X"
        Me.gridXInputControl.LabelWidth = 49.0!
        Me.gridXInputControl.Location = New System.Drawing.Point(34, 28)
        Me.gridXInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.gridXInputControl.MaxValue = 12.0R
        Me.gridXInputControl.MinimumSize = New System.Drawing.Size(300, 0)
        Me.gridXInputControl.MinValue = 0.3R
        Me.gridXInputControl.Name = "gridXInputControl"
        Me.gridXInputControl.RangeWidth = 80.0!
        Me.gridXInputControl.Size = New System.Drawing.Size(592, 23)
        Me.gridXInputControl.SpezChar = ""
        Me.gridXInputControl.StandardValues = New Double() {0.6R, 0.625R}
        Me.gridXInputControl.StandardValuesExclusive = False
        Me.gridXInputControl.TabIndex = 6
        Me.gridXInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.gridXInputControl.Tooltip = ""
        Me.gridXInputControl.Unit = Tools.Interchange.clsUnits.eUnit.simpleMetric_LengthLarge_Less3_1
        Me.gridXInputControl.UnitWidth = 25.0!
        '
        'gridYInputControl
        '
        Me.gridYInputControl.CommentID = ""
        Me.gridYInputControl.CommentImage = Nothing
        Me.gridYInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.gridYInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridYInputControl.ExtendedRangeMax = Nothing
        Me.gridYInputControl.ExtendedRangeMin = Nothing
        Me.gridYInputControl.InputWidth = 80.0!
        Me.gridYInputControl.LabelID = "Y"
        Me.gridYInputControl.LabelWidth = 49.0!
        Me.gridYInputControl.Location = New System.Drawing.Point(34, 57)
        Me.gridYInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.gridYInputControl.MaxValue = 7.0R
        Me.gridYInputControl.MinimumSize = New System.Drawing.Size(300, 0)
        Me.gridYInputControl.MinValue = 0.3R
        Me.gridYInputControl.Name = "gridYInputControl"
        Me.gridYInputControl.RangeWidth = 80.0!
        Me.gridYInputControl.Size = New System.Drawing.Size(592, 23)
        Me.gridYInputControl.SpezChar = ""
        Me.gridYInputControl.StandardValues = New Double() {0.6R, 0.625R}
        Me.gridYInputControl.StandardValuesExclusive = False
        Me.gridYInputControl.TabIndex = 7
        Me.gridYInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.gridYInputControl.Tooltip = ""
        Me.gridYInputControl.Unit = Tools.Interchange.clsUnits.eUnit.simpleMetric_LengthLarge_Less3_1
        Me.gridYInputControl.UnitWidth = 25.0!
        '
        'withManuelOffsetCheckEdit
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.withManuelOffsetCheckEdit, 2)
        Me.withManuelOffsetCheckEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.withManuelOffsetCheckEdit.Location = New System.Drawing.Point(3, 94)
        Me.withManuelOffsetCheckEdit.Name = "withManuelOffsetCheckEdit"
        Me.withManuelOffsetCheckEdit.Properties.Caption = "manueller Versatz"
        Me.withManuelOffsetCheckEdit.Size = New System.Drawing.Size(623, 19)
        Me.withManuelOffsetCheckEdit.TabIndex = 9
        '
        'gridTypeRadioGroup
        '
        Me.gridTypeRadioGroup.Location = New System.Drawing.Point(34, 205)
        Me.gridTypeRadioGroup.Name = "gridTypeRadioGroup"
        Me.gridTypeRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.gridTypeRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.gridTypeRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gridTypeRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Anordnungsraster"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Deckenraster")})
        Me.gridTypeRadioGroup.Size = New System.Drawing.Size(397, 51)
        Me.gridTypeRadioGroup.TabIndex = 8
        '
        'gridOffsetYInputControl
        '
        Me.gridOffsetYInputControl.CommentID = ""
        Me.gridOffsetYInputControl.CommentImage = Nothing
        Me.gridOffsetYInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.gridOffsetYInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridOffsetYInputControl.ExtendedRangeMax = Nothing
        Me.gridOffsetYInputControl.ExtendedRangeMin = Nothing
        Me.gridOffsetYInputControl.InputWidth = 80.0!
        Me.gridOffsetYInputControl.LabelID = "Yo"
        Me.gridOffsetYInputControl.LabelWidth = 49.0!
        Me.gridOffsetYInputControl.Location = New System.Drawing.Point(34, 148)
        Me.gridOffsetYInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.gridOffsetYInputControl.MinimumSize = New System.Drawing.Size(300, 0)
        Me.gridOffsetYInputControl.Name = "gridOffsetYInputControl"
        Me.gridOffsetYInputControl.RangeIsVisible = False
        Me.gridOffsetYInputControl.RangeWidth = 100.0!
        Me.gridOffsetYInputControl.Size = New System.Drawing.Size(592, 23)
        Me.gridOffsetYInputControl.SpezChar = ""
        Me.gridOffsetYInputControl.StandardValues = Nothing
        Me.gridOffsetYInputControl.StandardValuesExclusive = False
        Me.gridOffsetYInputControl.TabIndex = 11
        Me.gridOffsetYInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.gridOffsetYInputControl.Tooltip = ""
        Me.gridOffsetYInputControl.Unit = Tools.Interchange.clsUnits.eUnit.simpleMetric_LengthLarge_Less3_1
        Me.gridOffsetYInputControl.UnitWidth = 50.0!
        '
        'typeLabelControl
        '
        Me.typeLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.TableLayoutPanel1.SetColumnSpan(Me.typeLabelControl, 2)
        Me.typeLabelControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.typeLabelControl.Location = New System.Drawing.Point(3, 185)
        Me.typeLabelControl.Name = "typeLabelControl"
        Me.typeLabelControl.Size = New System.Drawing.Size(623, 13)
        Me.typeLabelControl.TabIndex = 5
        Me.typeLabelControl.Text = "Typ"
        '
        'gridOffsetXInputControl
        '
        Me.gridOffsetXInputControl.CommentID = ""
        Me.gridOffsetXInputControl.CommentImage = Nothing
        Me.gridOffsetXInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.gridOffsetXInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.gridOffsetXInputControl.ExtendedRangeMax = Nothing
        Me.gridOffsetXInputControl.ExtendedRangeMin = Nothing
        Me.gridOffsetXInputControl.InputWidth = 80.0!
        Me.gridOffsetXInputControl.LabelID = "Xo"
        Me.gridOffsetXInputControl.LabelWidth = 49.0!
        Me.gridOffsetXInputControl.Location = New System.Drawing.Point(34, 119)
        Me.gridOffsetXInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.gridOffsetXInputControl.MinimumSize = New System.Drawing.Size(300, 0)
        Me.gridOffsetXInputControl.Name = "gridOffsetXInputControl"
        Me.gridOffsetXInputControl.RangeIsVisible = False
        Me.gridOffsetXInputControl.RangeWidth = 100.0!
        Me.gridOffsetXInputControl.Size = New System.Drawing.Size(592, 23)
        Me.gridOffsetXInputControl.SpezChar = ""
        Me.gridOffsetXInputControl.StandardValues = Nothing
        Me.gridOffsetXInputControl.StandardValuesExclusive = False
        Me.gridOffsetXInputControl.TabIndex = 10
        Me.gridOffsetXInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.gridOffsetXInputControl.Tooltip = ""
        Me.gridOffsetXInputControl.Unit = Tools.Interchange.clsUnits.eUnit.simpleMetric_LengthLarge_Less3_1
        Me.gridOffsetXInputControl.UnitWidth = 50.0!
        '
        'GridCeilingSystemControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "GridCeilingSystemControl"
        Me.Size = New System.Drawing.Size(649, 310)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        Me.groupControl.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.withGridCeilingSystemCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.withManuelOffsetCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridTypeRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gridTypeRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents gridYInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents gridXInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents typeLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents withGridCeilingSystemCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents gridOffsetXInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents withManuelOffsetCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents gridOffsetYInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
