<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExceptionDialog
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExceptionDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.btnNext = New DevExpress.XtraEditors.SimpleButton()
        Me.btnPrev = New DevExpress.XtraEditors.SimpleButton()
        Me.picIcon = New System.Windows.Forms.PictureBox()
        Me.htmDetails = New System.Windows.Forms.WebBrowser()
        Me.imlIcon = New System.Windows.Forms.ImageList(Me.components)
        Me.btnQuit = New DevExpress.XtraEditors.SimpleButton()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.btnNext, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnPrev, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.picIcon, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.htmDetails, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnQuit, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(566, 437)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.AllowFocus = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.btnOK, 2)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOK.Location = New System.Drawing.Point(8, 405)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(8)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 24)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        '
        'btnNext
        '
        Me.btnNext.AllowFocus = False
        Me.btnNext.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnNext.Appearance.Options.UseBackColor = True
        Me.btnNext.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnNext.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnNext.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources._112_RightArrowShort_Green_24x24_72
        Me.btnNext.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnNext.Location = New System.Drawing.Point(48, 365)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(8)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(24, 24)
        Me.btnNext.TabIndex = 1
        '
        'btnPrev
        '
        Me.btnPrev.AllowFocus = False
        Me.btnPrev.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnPrev.Appearance.Options.UseBackColor = True
        Me.btnPrev.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnPrev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnPrev.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources._112_LeftArrowShort_Green_24x24_72
        Me.btnPrev.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnPrev.Location = New System.Drawing.Point(8, 365)
        Me.btnPrev.Margin = New System.Windows.Forms.Padding(8)
        Me.btnPrev.Name = "btnPrev"
        Me.btnPrev.Size = New System.Drawing.Size(24, 24)
        Me.btnPrev.TabIndex = 2
        '
        'picIcon
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.picIcon, 2)
        Me.picIcon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picIcon.Image = Global.CYSADEX.Core.Forms.My.Resources.Resources._error
        Me.picIcon.Location = New System.Drawing.Point(3, 3)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(74, 54)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picIcon.TabIndex = 4
        Me.picIcon.TabStop = False
        '
        'htmDetails
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.htmDetails, 3)
        Me.htmDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.htmDetails.Location = New System.Drawing.Point(83, 3)
        Me.htmDetails.MinimumSize = New System.Drawing.Size(20, 20)
        Me.htmDetails.Name = "htmDetails"
        Me.TableLayoutPanel1.SetRowSpan(Me.htmDetails, 5)
        Me.htmDetails.Size = New System.Drawing.Size(480, 431)
        Me.htmDetails.TabIndex = 0
        Me.htmDetails.WebBrowserShortcutsEnabled = False
        '
        'imlIcon
        '
        Me.imlIcon.ImageStream = CType(resources.GetObject("imlIcon.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlIcon.TransparentColor = System.Drawing.Color.Transparent
        Me.imlIcon.Images.SetKeyName(0, "Exclamation")
        Me.imlIcon.Images.SetKeyName(1, "Error")
        Me.imlIcon.Images.SetKeyName(2, "Asterisk")
        Me.imlIcon.Images.SetKeyName(3, "Information")
        Me.imlIcon.Images.SetKeyName(4, "Warning")
        '
        'btnQuit
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.btnQuit, 2)
        Me.btnQuit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnQuit.Location = New System.Drawing.Point(8, 325)
        Me.btnQuit.Margin = New System.Windows.Forms.Padding(8)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(64, 24)
        Me.btnQuit.TabIndex = 5
        Me.btnQuit.Text = "Exit"
        '
        'ExceptionDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(566, 437)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimizeBox = False
        Me.Name = "ExceptionDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CYSADEX Error Reporting"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnNext As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPrev As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents htmDetails As System.Windows.Forms.WebBrowser
    Friend WithEvents imlIcon As System.Windows.Forms.ImageList
    Friend WithEvents btnQuit As DevExpress.XtraEditors.SimpleButton
End Class
