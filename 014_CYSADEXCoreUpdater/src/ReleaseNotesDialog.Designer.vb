<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReleaseNotesDialog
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.InstalledVersionContentLabel = New DevExpress.XtraEditors.LabelControl()
        Me.OKButton = New DevExpress.XtraEditors.SimpleButton()
        Me.ReleaseNotes = New DevExpress.XtraRichEdit.RichEditControl()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.InstalledVersionContentLabel, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OKButton, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ReleaseNotes, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 8)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(466, 444)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.CYSADEX.Core.Updater.My.Resources.Resources.info
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'InstalledVersionContentLabel
        '
        Me.InstalledVersionContentLabel.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InstalledVersionContentLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.InstalledVersionContentLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InstalledVersionContentLabel.Location = New System.Drawing.Point(60, 6)
        Me.InstalledVersionContentLabel.Margin = New System.Windows.Forms.Padding(6)
        Me.InstalledVersionContentLabel.Name = "InstalledVersionContentLabel"
        Me.InstalledVersionContentLabel.Size = New System.Drawing.Size(314, 42)
        Me.InstalledVersionContentLabel.TabIndex = 4
        Me.InstalledVersionContentLabel.Text = "FENTARIO Easy Product Finder" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Release Notes"
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.OKButton.Location = New System.Drawing.Point(383, 417)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(80, 24)
        Me.OKButton.TabIndex = 6
        Me.OKButton.Text = "OK"
        '
        'ReleaseNotes
        '
        Me.ReleaseNotes.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.ReleaseNotes.Appearance.Text.BackColor = System.Drawing.SystemColors.Control
        Me.ReleaseNotes.Appearance.Text.Options.UseBackColor = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.ReleaseNotes, 2)
        Me.ReleaseNotes.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.ReleaseNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReleaseNotes.Location = New System.Drawing.Point(57, 57)
        Me.ReleaseNotes.Name = "ReleaseNotes"
        Me.ReleaseNotes.Options.Behavior.Drop = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.ReleaseNotes.Options.Behavior.Paste = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.ReleaseNotes.Options.Behavior.Printing = DevExpress.XtraRichEdit.DocumentCapability.Enabled
        Me.ReleaseNotes.Options.Behavior.ShowPopupMenu = DevExpress.XtraRichEdit.DocumentCapability.Disabled
        Me.ReleaseNotes.ReadOnly = True
        Me.ReleaseNotes.Size = New System.Drawing.Size(406, 354)
        Me.ReleaseNotes.TabIndex = 8
        Me.ReleaseNotes.Text = "<body><p>Testtext</p></body>"
        Me.ReleaseNotes.Views.SimpleView.Padding = New DevExpress.Portable.PortablePadding(4)
        '
        'ReleaseNotesDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(482, 460)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReleaseNotesDialog"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FENTARIO Easy Product Finder"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents InstalledVersionContentLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents OKButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ReleaseNotes As DevExpress.XtraRichEdit.RichEditControl
End Class
