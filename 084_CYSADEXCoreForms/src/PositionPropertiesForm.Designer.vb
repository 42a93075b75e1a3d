<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PositionPropertiesForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grcComment = New DevExpress.XtraEditors.GroupControl()
        Me.txtComment = New DevExpress.XtraEditors.MemoEdit()
        Me.btnCnl = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.lblTitle = New DevExpress.XtraEditors.LabelControl()
        Me.txtTitle = New DevExpress.XtraEditors.TextEdit()
        CType(Me.grcComment, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grcComment.SuspendLayout()
        CType(Me.txtComment.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grcComment
        '
        Me.grcComment.Controls.Add(Me.txtComment)
        Me.grcComment.Location = New System.Drawing.Point(12, 38)
        Me.grcComment.Name = "grcComment"
        Me.grcComment.Size = New System.Drawing.Size(560, 273)
        Me.grcComment.TabIndex = 0
        Me.grcComment.Text = "Comment"
        '
        'txtComment
        '
        Me.txtComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtComment.Location = New System.Drawing.Point(2, 21)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(556, 250)
        Me.txtComment.TabIndex = 11
        '
        'btnCnl
        '
        Me.btnCnl.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCnl.Location = New System.Drawing.Point(480, 317)
        Me.btnCnl.Name = "btnCnl"
        Me.btnCnl.Size = New System.Drawing.Size(92, 30)
        Me.btnCnl.TabIndex = 36
        Me.btnCnl.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(382, 317)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(92, 30)
        Me.btnOK.TabIndex = 35
        Me.btnOK.Text = "OK"
        '
        'lblTitle
        '
        Me.lblTitle.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.lblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblTitle.Location = New System.Drawing.Point(12, 15)
        Me.lblTitle.MaximumSize = New System.Drawing.Size(112, 13)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(104, 13)
        Me.lblTitle.TabIndex = 37
        Me.lblTitle.Text = "Title:"
        '
        'txtTitle
        '
        Me.txtTitle.Location = New System.Drawing.Point(133, 12)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(439, 20)
        Me.txtTitle.TabIndex = 38
        '
        'PositionPropertiesForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCnl
        Me.ClientSize = New System.Drawing.Size(584, 359)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.txtTitle)
        Me.Controls.Add(Me.btnCnl)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.grcComment)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PositionPropertiesForm"
        Me.ShowInTaskbar = False
        Me.Text = "Position properties"
        CType(Me.grcComment, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grcComment.ResumeLayout(False)
        CType(Me.txtComment.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grcComment As DevExpress.XtraEditors.GroupControl
    Friend WithEvents btnCnl As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtTitle As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtComment As DevExpress.XtraEditors.MemoEdit
End Class
