<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UpdateRequest
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.MessageLabel = New DevExpress.XtraEditors.LabelControl()
        Me.InstalledVersionCaptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AvailableVersionCaptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.InstalledVersionContentLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AvailableVersionContentLabel = New DevExpress.XtraEditors.LabelControl()
        Me.OKButton = New DevExpress.XtraEditors.SimpleButton()
        Me.CancelButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.ReleaseNotes = New DevExpress.XtraRichEdit.RichEditControl()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.MessageLabel, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.InstalledVersionCaptionLabel, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.AvailableVersionCaptionLabel, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.InstalledVersionContentLabel, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.AvailableVersionContentLabel, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.OKButton, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.CancelButton1, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ReleaseNotes, 1, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(9, 10)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(544, 546)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources.help
        Me.PictureBox1.Location = New System.Drawing.Point(3, 4)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'MessageLabel
        '
        Me.MessageLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.TableLayoutPanel1.SetColumnSpan(Me.MessageLabel, 3)
        Me.MessageLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MessageLabel.Location = New System.Drawing.Point(61, 7)
        Me.MessageLabel.Margin = New System.Windows.Forms.Padding(7, 7, 7, 7)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(476, 42)
        Me.MessageLabel.TabIndex = 1
        Me.MessageLabel.Text = "LabelControl1"
        '
        'InstalledVersionCaptionLabel
        '
        Me.InstalledVersionCaptionLabel.Location = New System.Drawing.Point(61, 63)
        Me.InstalledVersionCaptionLabel.Margin = New System.Windows.Forms.Padding(7, 7, 7, 7)
        Me.InstalledVersionCaptionLabel.Name = "InstalledVersionCaptionLabel"
        Me.InstalledVersionCaptionLabel.Size = New System.Drawing.Size(78, 16)
        Me.InstalledVersionCaptionLabel.TabIndex = 2
        Me.InstalledVersionCaptionLabel.Text = "LabelControl2"
        '
        'AvailableVersionCaptionLabel
        '
        Me.AvailableVersionCaptionLabel.Location = New System.Drawing.Point(61, 93)
        Me.AvailableVersionCaptionLabel.Margin = New System.Windows.Forms.Padding(7, 7, 7, 7)
        Me.AvailableVersionCaptionLabel.Name = "AvailableVersionCaptionLabel"
        Me.AvailableVersionCaptionLabel.Size = New System.Drawing.Size(78, 16)
        Me.AvailableVersionCaptionLabel.TabIndex = 3
        Me.AvailableVersionCaptionLabel.Text = "LabelControl3"
        '
        'InstalledVersionContentLabel
        '
        Me.InstalledVersionContentLabel.Location = New System.Drawing.Point(153, 63)
        Me.InstalledVersionContentLabel.Margin = New System.Windows.Forms.Padding(7, 7, 7, 7)
        Me.InstalledVersionContentLabel.Name = "InstalledVersionContentLabel"
        Me.InstalledVersionContentLabel.Size = New System.Drawing.Size(78, 16)
        Me.InstalledVersionContentLabel.TabIndex = 4
        Me.InstalledVersionContentLabel.Text = "LabelControl4"
        '
        'AvailableVersionContentLabel
        '
        Me.AvailableVersionContentLabel.Location = New System.Drawing.Point(153, 93)
        Me.AvailableVersionContentLabel.Margin = New System.Windows.Forms.Padding(7, 7, 7, 7)
        Me.AvailableVersionContentLabel.Name = "AvailableVersionContentLabel"
        Me.AvailableVersionContentLabel.Size = New System.Drawing.Size(78, 16)
        Me.AvailableVersionContentLabel.TabIndex = 5
        Me.AvailableVersionContentLabel.Text = "LabelControl5"
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.OKButton.Location = New System.Drawing.Point(349, 512)
        Me.OKButton.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(93, 30)
        Me.OKButton.TabIndex = 6
        Me.OKButton.Text = "SimpleButton1"
        '
        'CancelButton1
        '
        Me.CancelButton1.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton1.Location = New System.Drawing.Point(448, 512)
        Me.CancelButton1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CancelButton1.Name = "CancelButton1"
        Me.CancelButton1.Size = New System.Drawing.Size(93, 30)
        Me.CancelButton1.TabIndex = 7
        Me.CancelButton1.Text = "SimpleButton2"
        '
        'ReleaseNotes
        '
        Me.ReleaseNotes.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.ReleaseNotes.Appearance.Text.BackColor = System.Drawing.SystemColors.Control
        Me.ReleaseNotes.Appearance.Text.Options.UseBackColor = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.ReleaseNotes, 3)
        Me.ReleaseNotes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ReleaseNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReleaseNotes.LayoutUnit = DevExpress.XtraRichEdit.DocumentLayoutUnit.Pixel
        Me.ReleaseNotes.Location = New System.Drawing.Point(57, 120)
        Me.ReleaseNotes.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ReleaseNotes.Name = "ReleaseNotes"
        Me.ReleaseNotes.Options.Behavior.Drop = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.ReleaseNotes.Options.Behavior.Paste = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.ReleaseNotes.Options.Behavior.Printing = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.ReleaseNotes.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.ReleaseNotes.ReadOnly = True
        Me.ReleaseNotes.Size = New System.Drawing.Size(484, 384)
        Me.ReleaseNotes.TabIndex = 8
        '
        'UpdateRequest
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelButton1
        Me.ClientSize = New System.Drawing.Size(562, 566)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "UpdateRequest"
        Me.Padding = New System.Windows.Forms.Padding(9, 10, 9, 10)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "UpdateRequest"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MessageLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents InstalledVersionCaptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AvailableVersionCaptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents InstalledVersionContentLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AvailableVersionContentLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents OKButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CancelButton1 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ReleaseNotes As DevExpress.XtraRichEdit.RichEditControl

End Class
