<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class TechnicalRasterControl
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        Me.groupControl = New DevExpress.XtraEditors.GroupControl
        Me.pictureEdit = New DevExpress.XtraEditors.PictureEdit
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        CType(Me.pictureEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.pictureEdit)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Size = New System.Drawing.Size(323, 537)
        Me.groupControl.TabIndex = 0
        Me.groupControl.Text = "Raster"
        '
        'pictureEdit
        '
        Me.pictureEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pictureEdit.Location = New System.Drawing.Point(2, 21)
        Me.pictureEdit.Name = "PictureEdit1"
        Me.pictureEdit.Properties.Padding = New System.Windows.Forms.Padding(5)
        Me.pictureEdit.Properties.PictureInterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear
        Me.pictureEdit.Properties.ShowMenu = False
        Me.pictureEdit.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.pictureEdit.ShowToolTips = False
        Me.pictureEdit.Size = New System.Drawing.Size(319, 514)
        Me.pictureEdit.TabIndex = 1
        '
        'TechnicalRasterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "TechnicalRasterControl"
        Me.Size = New System.Drawing.Size(323, 537)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        CType(Me.pictureEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pictureEdit As DevExpress.XtraEditors.PictureEdit
End Class
