<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    'Die Komponente "InputControl" überschreibt die Methode "Dispose" um die von ihr selbst verwalteten Komponenten zu löschen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            RemoveHandler TextInput.KeyDown, AddressOf TextInputBox_KeyDown
            RemoveHandler TextInput.Validating, AddressOf TextInputBox_Validating
            RemoveHandler TextInput.Validated, AddressOf TextInputBox_Validated
            RemoveHandler TextInput.MouseUp, AddressOf TextInputBox_Up
        End If

        If disposing AndAlso (Not components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    '(Code wird von Komponente zur Verfügung gestellt)
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextInput = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelUnit = New DevExpress.XtraEditors.LabelControl()
        Me.LabelRange = New DevExpress.XtraEditors.LabelControl()
        Me.LabelComment = New DevExpress.XtraEditors.LabelControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelSpezChar = New DevExpress.XtraEditors.LabelControl()
        Me.LabelForTextInput = New CYSADEX.Core.Forms.Controls.txLabel()
        CType(Me.TextInput.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextInput
        '
        Me.TextInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextInput.Location = New System.Drawing.Point(91, 2)
        Me.TextInput.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.TextInput.MaximumSize = New System.Drawing.Size(23333, 20)
        Me.TextInput.MinimumSize = New System.Drawing.Size(0, 20)
        Me.TextInput.Name = "TextInput"
        Me.TextInput.Properties.Appearance.Options.UseTextOptions = True
        Me.TextInput.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TextInput.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TextInput.Properties.DropDownRows = 16
        Me.TextInput.Size = New System.Drawing.Size(93, 22)
        Me.TextInput.TabIndex = 0
        '
        'LabelUnit
        '
        Me.LabelUnit.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelUnit.Location = New System.Drawing.Point(188, 5)
        Me.LabelUnit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 6)
        Me.LabelUnit.Name = "LabelUnit"
        Me.LabelUnit.Size = New System.Drawing.Size(41, 18)
        Me.LabelUnit.TabIndex = 1
        Me.LabelUnit.Text = "UNIT"
        '
        'LabelRange
        '
        Me.LabelRange.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelRange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelRange.Location = New System.Drawing.Point(236, 5)
        Me.LabelRange.Margin = New System.Windows.Forms.Padding(3, 4, 3, 9)
        Me.LabelRange.Name = "LabelRange"
        Me.LabelRange.Size = New System.Drawing.Size(52, 15)
        Me.LabelRange.TabIndex = 2
        Me.LabelRange.Text = "(Range)"
        '
        'LabelComment
        '
        Me.LabelComment.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelComment.Location = New System.Drawing.Point(295, 5)
        Me.LabelComment.Margin = New System.Windows.Forms.Padding(3, 4, 3, 6)
        Me.LabelComment.Name = "LabelComment"
        Me.LabelComment.ShowToolTips = False
        Me.LabelComment.Size = New System.Drawing.Size(143, 18)
        Me.LabelComment.TabIndex = 4
        Me.LabelComment.Text = "any Comment"
        Me.LabelComment.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 93.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 47.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelSpezChar, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelRange, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelComment, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelUnit, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TextInput, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelForTextInput, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(442, 30)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'LabelSpezChar
        '
        Me.LabelSpezChar.Appearance.Options.UseTextOptions = True
        Me.LabelSpezChar.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelSpezChar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.LabelSpezChar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelSpezChar.Location = New System.Drawing.Point(87, 5)
        Me.LabelSpezChar.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelSpezChar.Name = "LabelSpezChar"
        Me.LabelSpezChar.Size = New System.Drawing.Size(1, 20)
        Me.LabelSpezChar.TabIndex = 6
        '
        'LabelForTextInput
        '
        Me.LabelForTextInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelForTextInput.Location = New System.Drawing.Point(1, 5)
        Me.LabelForTextInput.Margin = New System.Windows.Forms.Padding(0, 4, 0, 5)
        Me.LabelForTextInput.Name = "LabelForTextInput"
        Me.LabelForTextInput.Size = New System.Drawing.Size(82, 19)
        Me.LabelForTextInput.TabIndex = 5
        Me.LabelForTextInput.Text = "TxLabel1"
        Me.LabelForTextInput.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'InputControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximumSize = New System.Drawing.Size(11667, 30)
        Me.MinimumSize = New System.Drawing.Size(0, 30)
        Me.Name = "InputControl"
        Me.Size = New System.Drawing.Size(442, 30)
        CType(Me.TextInput.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelRange As DevExpress.XtraEditors.LabelControl
    Public WithEvents TextInput As DevExpress.XtraEditors.ComboBoxEdit
    Public WithEvents LabelComment As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelForTextInput As CYSADEX.Core.Forms.Controls.txLabel
    Friend WithEvents LabelSpezChar As DevExpress.XtraEditors.LabelControl

End Class
