<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProjectPropertiesForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCnl = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblTitle = New DevExpress.XtraEditors.LabelControl()
        Me.txtComment = New DevExpress.XtraEditors.MemoEdit()
        Me.lblClient = New DevExpress.XtraEditors.LabelControl()
        Me.txtPlanner = New DevExpress.XtraEditors.TextEdit()
        Me.txtClient = New DevExpress.XtraEditors.TextEdit()
        Me.lblPlanner = New DevExpress.XtraEditors.LabelControl()
        Me.lblOffical = New DevExpress.XtraEditors.LabelControl()
        Me.txtOffical = New DevExpress.XtraEditors.TextEdit()
        Me.txtTitle = New DevExpress.XtraEditors.TextEdit()
        Me.lblComment = New DevExpress.XtraEditors.LabelControl()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.txtComment.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtPlanner.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtClient.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtOffical.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtTitle.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCnl
        '
        Me.btnCnl.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCnl.Location = New System.Drawing.Point(490, 370)
        Me.btnCnl.Name = "btnCnl"
        Me.btnCnl.Size = New System.Drawing.Size(92, 30)
        Me.btnCnl.TabIndex = 34
        Me.btnCnl.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(392, 370)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(92, 30)
        Me.btnOK.TabIndex = 33
        Me.btnOK.Text = "OK"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.lblTitle, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.txtComment, 1, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.lblClient, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.txtPlanner, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.txtClient, 1, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.lblPlanner, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lblOffical, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.txtOffical, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.txtTitle, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lblComment, 0, 4)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 5
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(570, 352)
        Me.TableLayoutPanel4.TabIndex = 57
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.lblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblTitle.Location = New System.Drawing.Point(3, 6)
        Me.lblTitle.MaximumSize = New System.Drawing.Size(112, 13)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(79, 13)
        Me.lblTitle.TabIndex = 39
        Me.lblTitle.Text = "Title:"
        '
        'txtComment
        '
        Me.txtComment.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComment.Location = New System.Drawing.Point(88, 107)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(479, 242)
        Me.txtComment.TabIndex = 54
        '
        'lblClient
        '
        Me.lblClient.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblClient.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.lblClient.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblClient.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblClient.Location = New System.Drawing.Point(3, 84)
        Me.lblClient.MaximumSize = New System.Drawing.Size(112, 13)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.Size = New System.Drawing.Size(79, 13)
        Me.lblClient.TabIndex = 41
        Me.lblClient.Text = "Client:"
        '
        'txtPlanner
        '
        Me.txtPlanner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPlanner.Location = New System.Drawing.Point(88, 29)
        Me.txtPlanner.Name = "txtPlanner"
        Me.txtPlanner.Size = New System.Drawing.Size(479, 20)
        Me.txtPlanner.TabIndex = 44
        '
        'txtClient
        '
        Me.txtClient.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtClient.Location = New System.Drawing.Point(88, 81)
        Me.txtClient.Name = "txtClient"
        Me.txtClient.Size = New System.Drawing.Size(479, 20)
        Me.txtClient.TabIndex = 46
        '
        'lblPlanner
        '
        Me.lblPlanner.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPlanner.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.lblPlanner.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblPlanner.Location = New System.Drawing.Point(3, 32)
        Me.lblPlanner.MaximumSize = New System.Drawing.Size(112, 13)
        Me.lblPlanner.Name = "lblPlanner"
        Me.lblPlanner.Size = New System.Drawing.Size(79, 13)
        Me.lblPlanner.TabIndex = 33
        Me.lblPlanner.Text = "Planer:"
        '
        'lblOffical
        '
        Me.lblOffical.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblOffical.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.lblOffical.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblOffical.Location = New System.Drawing.Point(3, 58)
        Me.lblOffical.MaximumSize = New System.Drawing.Size(112, 13)
        Me.lblOffical.Name = "lblOffical"
        Me.lblOffical.Size = New System.Drawing.Size(79, 13)
        Me.lblOffical.TabIndex = 36
        Me.lblOffical.Text = "Official:"
        '
        'txtOffical
        '
        Me.txtOffical.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOffical.Location = New System.Drawing.Point(88, 55)
        Me.txtOffical.Name = "txtOffical"
        Me.txtOffical.Size = New System.Drawing.Size(479, 20)
        Me.txtOffical.TabIndex = 45
        '
        'txtTitle
        '
        Me.txtTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTitle.Location = New System.Drawing.Point(88, 3)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(479, 20)
        Me.txtTitle.TabIndex = 43
        '
        'lblComment
        '
        Me.lblComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblComment.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.lblComment.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.lblComment.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblComment.Location = New System.Drawing.Point(3, 107)
        Me.lblComment.MaximumSize = New System.Drawing.Size(112, 13)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(79, 13)
        Me.lblComment.TabIndex = 56
        Me.lblComment.Text = "Comment:"
        '
        'ProjectPropertiesForm
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.btnCnl
        Me.ClientSize = New System.Drawing.Size(594, 412)
        Me.Controls.Add(Me.TableLayoutPanel4)
        Me.Controls.Add(Me.btnCnl)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 440)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 440)
        Me.Name = "ProjectPropertiesForm"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ProjectProperties"
        Me.TableLayoutPanel4.ResumeLayout(False)
        CType(Me.txtComment.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtPlanner.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtClient.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtOffical.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtTitle.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCnl As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtComment As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents lblClient As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtPlanner As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtClient As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPlanner As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblOffical As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtOffical As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtTitle As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblComment As DevExpress.XtraEditors.LabelControl
End Class
