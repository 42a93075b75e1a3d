<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TechnicalDrawingControl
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
        Me.groupControl = New DevExpress.XtraEditors.GroupControl()
        Me.pictureEdit = New DevExpress.XtraEditors.PictureEdit()
        Me.pbtZoom = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        CType(Me.pictureEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.pbtZoom)
        Me.groupControl.Controls.Add(Me.pictureEdit)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Size = New System.Drawing.Size(323, 537)
        Me.groupControl.TabIndex = 0
        Me.groupControl.Text = "Darstellung des Deckenspiegels"
        '
        'pictureEdit
        '
        Me.pictureEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pictureEdit.Location = New System.Drawing.Point(2, 21)
        Me.pictureEdit.Name = "pictureEdit"
        Me.pictureEdit.Properties.Padding = New System.Windows.Forms.Padding(5)
        Me.pictureEdit.Properties.ShowMenu = False
        Me.pictureEdit.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.pictureEdit.Size = New System.Drawing.Size(319, 514)
        Me.pictureEdit.TabIndex = 0
        '
        'pbtZoom
        '
        Me.pbtZoom.Image = My.Resources.Resources.ZoomHS
        Me.pbtZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbtZoom.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.pbtZoom.Location = New System.Drawing.Point(288, 502)
        Me.pbtZoom.Name = "pbtZoom"
        Me.pbtZoom.Padding = New System.Windows.Forms.Padding(5)
        Me.pbtZoom.Size = New System.Drawing.Size(30, 30)
        Me.pbtZoom.TabIndex = 1
        Me.pbtZoom.Text = "Zoom"
        '
        'TechnicalDrawingControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "TechnicalDrawingControl"
        Me.Size = New System.Drawing.Size(323, 537)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        CType(Me.pictureEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pictureEdit As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pbtZoom As DevExpress.XtraEditors.SimpleButton
End Class
