<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductPictureControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl1 überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.ProductPictureEdit.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ProductPictureEdit.Properties.Appearance.Options.UseBackColor = True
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
    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ProductPictureEdit As DevExpress.XtraEditors.PictureEdit

End Class
