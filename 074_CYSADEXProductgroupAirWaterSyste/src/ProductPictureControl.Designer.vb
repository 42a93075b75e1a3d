<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductPictureControl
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
        Me.ProductPictureEdit = New DevExpress.XtraEditors.PictureEdit()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        CType(Me.ProductPictureEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.ProductPictureEdit)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Size = New System.Drawing.Size(323, 537)
        Me.groupControl.TabIndex = 0
        Me.groupControl.Text = "Produktbild"
        '
        'ProductPictureEdit
        '
        Me.ProductPictureEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ProductPictureEdit.Location = New System.Drawing.Point(2, 21)
        Me.ProductPictureEdit.Name = "ProductPictureEdit"
        Me.ProductPictureEdit.Properties.Padding = New System.Windows.Forms.Padding(5)
        Me.ProductPictureEdit.Properties.ShowMenu = False
        Me.ProductPictureEdit.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
        Me.ProductPictureEdit.Size = New System.Drawing.Size(319, 514)
        Me.ProductPictureEdit.TabIndex = 0
        '
        'ProductPictureControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "ProductPictureControl"
        Me.Size = New System.Drawing.Size(323, 537)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        CType(Me.ProductPictureEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Public WithEvents ProductPictureEdit As DevExpress.XtraEditors.PictureEdit

End Class
