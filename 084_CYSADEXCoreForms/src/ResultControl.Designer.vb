<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ResultControl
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelSpezChar = New DevExpress.XtraEditors.LabelControl()
        Me.LabelRange = New DevExpress.XtraEditors.LabelControl()
        Me.LabelComment = New DevExpress.XtraEditors.LabelControl()
        Me.LabelUnit = New DevExpress.XtraEditors.LabelControl()
        Me.lblValue = New DevExpress.XtraEditors.LabelControl()
        Me.LabelForTextInput = New CYSADEX.Core.Forms.Controls.txLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 70.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelSpezChar, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelRange, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelComment, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelUnit, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelForTextInput, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblValue, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(379, 24)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'LabelSpezChar
        '
        Me.LabelSpezChar.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LabelSpezChar.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelSpezChar.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelSpezChar.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.LabelSpezChar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelSpezChar.Location = New System.Drawing.Point(70, 0)
        Me.LabelSpezChar.Margin = New System.Windows.Forms.Padding(0)
        Me.LabelSpezChar.Name = "LabelSpezChar"
        Me.LabelSpezChar.Size = New System.Drawing.Size(10, 24)
        Me.LabelSpezChar.TabIndex = 6
        '
        'LabelRange
        '
        Me.LabelRange.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelRange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelRange.Location = New System.Drawing.Point(213, 3)
        Me.LabelRange.Margin = New System.Windows.Forms.Padding(3, 3, 3, 7)
        Me.LabelRange.Name = "LabelRange"
        Me.LabelRange.Size = New System.Drawing.Size(64, 14)
        Me.LabelRange.TabIndex = 2
        Me.LabelRange.Text = "(Range)"
        '
        'LabelComment
        '
        Me.LabelComment.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelComment.Location = New System.Drawing.Point(283, 3)
        Me.LabelComment.Margin = New System.Windows.Forms.Padding(3, 3, 3, 5)
        Me.LabelComment.Name = "LabelComment"
        Me.LabelComment.ShowToolTips = False
        Me.LabelComment.Size = New System.Drawing.Size(93, 16)
        Me.LabelComment.TabIndex = 4
        Me.LabelComment.Text = "any Comment"
        Me.LabelComment.Visible = False
        '
        'LabelUnit
        '
        Me.LabelUnit.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.LabelUnit.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelUnit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelUnit.Location = New System.Drawing.Point(163, 3)
        Me.LabelUnit.Margin = New System.Windows.Forms.Padding(3, 3, 3, 5)
        Me.LabelUnit.Name = "LabelUnit"
        Me.LabelUnit.Size = New System.Drawing.Size(44, 16)
        Me.LabelUnit.TabIndex = 1
        Me.LabelUnit.Text = "UNIT"
        '
        'lblValue
        '
        Me.lblValue.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lblValue.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.lblValue.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblValue.Location = New System.Drawing.Point(83, 3)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(74, 18)
        Me.lblValue.TabIndex = 7
        Me.lblValue.Text = "Value"
        '
        'LabelForTextInput
        '
        Me.LabelForTextInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelForTextInput.Location = New System.Drawing.Point(0, 3)
        Me.LabelForTextInput.Margin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.LabelForTextInput.Name = "LabelForTextInput"
        Me.LabelForTextInput.Size = New System.Drawing.Size(70, 17)
        Me.LabelForTextInput.TabIndex = 5
        Me.LabelForTextInput.Text = "TxLabel1"
        Me.LabelForTextInput.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ResultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ResultControl"
        Me.Size = New System.Drawing.Size(379, 24)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelSpezChar As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelRange As DevExpress.XtraEditors.LabelControl
    Public WithEvents LabelComment As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelUnit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelForTextInput As CYSADEX.Core.Forms.Controls.txLabel
    Friend WithEvents lblValue As DevExpress.XtraEditors.LabelControl

End Class
