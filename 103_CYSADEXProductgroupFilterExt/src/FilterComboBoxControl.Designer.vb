<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterComboBoxControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl1 überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            RemoveHandler TextInput.Validated, AddressOf TextInputBox_Validated

        End If

        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelRange = New DevExpress.XtraEditors.LabelControl()
        Me.LabelUnit = New DevExpress.XtraEditors.LabelControl()
        Me.TextInput = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelForTextInput = New CYSADEX.Core.Forms.Controls.txLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.TextInput.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelRange, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelUnit, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TextInput, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelForTextInput, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(379, 24)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'LabelRange
        '
        Me.LabelRange.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LabelRange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelRange.Location = New System.Drawing.Point(203, 3)
        Me.LabelRange.Name = "LabelRange"
        Me.LabelRange.Size = New System.Drawing.Size(64, 18)
        Me.LabelRange.TabIndex = 3
        Me.LabelRange.Text = "(Range)"
        '
        'LabelUnit
        '
        Me.LabelUnit.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.LabelUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelUnit.Location = New System.Drawing.Point(153, 3)
        Me.LabelUnit.Name = "LabelUnit"
        Me.LabelUnit.Size = New System.Drawing.Size(44, 18)
        Me.LabelUnit.TabIndex = 2
        Me.LabelUnit.Text = "UNIT"
        '
        'TextInput
        '
        Me.TextInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextInput.Location = New System.Drawing.Point(70, 0)
        Me.TextInput.Margin = New System.Windows.Forms.Padding(0)
        Me.TextInput.MaximumSize = New System.Drawing.Size(20000, 20)
        Me.TextInput.MinimumSize = New System.Drawing.Size(0, 20)
        Me.TextInput.Name = "TextInput"
        Me.TextInput.Properties.Appearance.Options.UseTextOptions = True
        Me.TextInput.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TextInput.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TextInput.Properties.DropDownRows = 16
        Me.TextInput.Size = New System.Drawing.Size(80, 20)
        Me.TextInput.TabIndex = 7
        '
        'LabelForTextInput
        '
        Me.LabelForTextInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelForTextInput.Location = New System.Drawing.Point(0, 3)
        Me.LabelForTextInput.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.LabelForTextInput.Name = "LabelForTextInput"
        Me.LabelForTextInput.Size = New System.Drawing.Size(70, 21)
        Me.LabelForTextInput.TabIndex = 1
        Me.LabelForTextInput.Text = "TxLabel1"
        Me.LabelForTextInput.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FilterComboBoxControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "FilterComboBoxControl"
        Me.Size = New System.Drawing.Size(379, 24)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.TextInput.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelForTextInput As CYSADEX.Core.Forms.Controls.txLabel
    Public WithEvents TextInput As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelRange As DevExpress.XtraEditors.LabelControl
End Class
