Namespace Controls.MediaViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MediaViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <STAThread()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        Try
            If Not Me.myRessourcesDisposed Then
                If disposing Then
                    If Not mediaCollection Is Nothing AndAlso Me.DisposeMediaViewerDataSourceWithMediaViewer Then
                        mediaCollection.Dispose()
                    End If
                    If components IsNot Nothing Then
                        components.Dispose()
                    End If
                End If

                Me.Media = Nothing

            End If
            Me.myRessourcesDisposed = True
        Catch ex As Exception
            Log.Error(ex)
        Finally
            RaiseEvent MediaViewerDisposed()
            MyBase.Dispose(disposing)
        End Try

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.cboMedia = New DevExpress.XtraEditors.LookUpEdit()
        Me.btnPrintMedia = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEnlarge = New DevExpress.XtraEditors.SimpleButton()
        Me.picMedia = New System.Windows.Forms.PictureBox()
        Me.VideoHost = New System.Windows.Forms.Panel()
        CType(Me.cboMedia.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboMedia
        '
        Me.cboMedia.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cboMedia.Location = New System.Drawing.Point(0, 259)
        Me.cboMedia.Name = "cboMedia"
        Me.cboMedia.Properties.AllowFocused = False
        Me.cboMedia.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.cboMedia.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cboMedia.Properties.Columns.AddRange(New DevExpress.XtraEditors.Controls.LookUpColumnInfo() {New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Text", "Name1")})
        Me.cboMedia.Properties.ShowFooter = False
        Me.cboMedia.Properties.ShowHeader = False
        Me.cboMedia.Size = New System.Drawing.Size(320, 20)
        Me.cboMedia.TabIndex = 3
        '
        'btnPrintMedia
        '
        Me.btnPrintMedia.AllowFocus = False
        Me.btnPrintMedia.ImageOptions.Image = My.Resources.Resources.prinths
        Me.btnPrintMedia.Location = New System.Drawing.Point(288, 179)
        Me.btnPrintMedia.Name = "btnPrintMedia"
        Me.btnPrintMedia.Size = New System.Drawing.Size(26, 26)
        Me.btnPrintMedia.TabIndex = 4
        '
        'btnEnlarge
        '
        Me.btnEnlarge.AllowFocus = False
        Me.btnEnlarge.ImageOptions.Image = My.Resources.MediaResources.ZoomHS
        Me.btnEnlarge.Location = New System.Drawing.Point(288, 211)
        Me.btnEnlarge.Name = "btnEnlarge"
        Me.btnEnlarge.Size = New System.Drawing.Size(26, 26)
        Me.btnEnlarge.TabIndex = 2
        '
        'picMedia
        '
        Me.picMedia.BackColor = System.Drawing.Color.Transparent
        Me.picMedia.ImageLocation = ""
        Me.picMedia.InitialImage = My.Resources.MediaResources.missing
        Me.picMedia.Location = New System.Drawing.Point(0, 1)
        Me.picMedia.Name = "picMedia"
        Me.picMedia.Size = New System.Drawing.Size(320, 258)
        Me.picMedia.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picMedia.TabIndex = 0
        Me.picMedia.TabStop = False
        '
        'VideoHost
        '
        Me.VideoHost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VideoHost.Location = New System.Drawing.Point(0, 0)
        Me.VideoHost.Name = "VideoHost"
        Me.VideoHost.Size = New System.Drawing.Size(320, 279)
        Me.VideoHost.TabIndex = 5
        Me.VideoHost.Text = "VideoHost"
        '
        'MediaViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.btnPrintMedia)
        Me.Controls.Add(Me.cboMedia)
        Me.Controls.Add(Me.btnEnlarge)
        Me.Controls.Add(Me.picMedia)
        Me.Controls.Add(Me.VideoHost)
        Me.Name = "MediaViewer"
        Me.Size = New System.Drawing.Size(320, 279)
        CType(Me.cboMedia.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMedia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents picMedia As PictureBox
    Private WithEvents btnEnlarge As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cboMedia As DevExpress.XtraEditors.LookUpEdit
    Private WithEvents btnPrintMedia As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents VideoHost As System.Windows.Forms.Panel
End Class
End Namespace
