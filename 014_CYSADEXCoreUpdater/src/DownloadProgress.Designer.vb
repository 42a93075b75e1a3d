<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DownloadProgress
  Inherits DevExpress.XtraEditors.XtraForm

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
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
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.ProgressBar = New DevExpress.XtraEditors.ProgressBarControl()
    Me.DownloadLabel = New DevExpress.XtraEditors.LabelControl()
    Me.CancelLink = New System.Windows.Forms.LinkLabel()
    CType(Me.ProgressBar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'ProgressBar
    '
    Me.ProgressBar.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.ProgressBar.EditValue = "50"
    Me.ProgressBar.Location = New System.Drawing.Point(16, 47)
    Me.ProgressBar.Name = "ProgressBar"
    Me.ProgressBar.Properties.LookAndFeel.SkinName = "Office 2010 Blue"
    Me.ProgressBar.Properties.LookAndFeel.UseDefaultLookAndFeel = False
    Me.ProgressBar.Properties.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Solid
    Me.ProgressBar.Properties.ShowTitle = True
    Me.ProgressBar.Size = New System.Drawing.Size(313, 18)
    Me.ProgressBar.TabIndex = 0
    '
    'DownloadLabel
    '
    Me.DownloadLabel.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.DownloadLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
    Me.DownloadLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
    Me.DownloadLabel.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DownloadLabel.Location = New System.Drawing.Point(16, 16)
    Me.DownloadLabel.Name = "DownloadLabel"
    Me.DownloadLabel.Size = New System.Drawing.Size(313, 31)
    Me.DownloadLabel.TabIndex = 1
    Me.DownloadLabel.Text = "Téléchargement des mises à jour ..."
    '
    'CancelLink
    '
    Me.CancelLink.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.CancelLink.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
    Me.CancelLink.LinkColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
    Me.CancelLink.Location = New System.Drawing.Point(16, 65)
    Me.CancelLink.Name = "CancelLink"
    Me.CancelLink.Size = New System.Drawing.Size(313, 29)
    Me.CancelLink.TabIndex = 0
    Me.CancelLink.TabStop = True
    Me.CancelLink.Text = "Download abbrechen"
    Me.CancelLink.TextAlign = System.Drawing.ContentAlignment.BottomRight
    '
    'DownloadProgress
    '
    Me.Appearance.BackColor = System.Drawing.Color.White
    Me.Appearance.Options.UseBackColor = True
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(345, 110)
    Me.ControlBox = False
    Me.Controls.Add(Me.DownloadLabel)
    Me.Controls.Add(Me.ProgressBar)
    Me.Controls.Add(Me.CancelLink)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.LookAndFeel.SkinName = "Office 2010 Blue"
    Me.LookAndFeel.UseDefaultLookAndFeel = False
    Me.Name = "DownloadProgress"
    Me.Padding = New System.Windows.Forms.Padding(16)
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "FENTARIO Easy Product Finder"
    Me.TopMost = True
    CType(Me.ProgressBar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents ProgressBar As DevExpress.XtraEditors.ProgressBarControl
  Friend WithEvents DownloadLabel As DevExpress.XtraEditors.LabelControl
  Friend WithEvents CancelLink As System.Windows.Forms.LinkLabel
End Class
