<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class TechnicalDrawingControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        _outletDrawingData = Nothing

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
        Me.pbtZoom = New DevExpress.XtraEditors.SimpleButton
        Me.pictureEdit = New DevExpress.XtraEditors.PictureEdit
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
        'pbtZoom
        '
        Me.pbtZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbtZoom.Image = My.Resources.Resources.ZoomHS
        Me.pbtZoom.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.pbtZoom.Location = New System.Drawing.Point(288, 502)
        Me.pbtZoom.Name = "pbtZoom"
        Me.pbtZoom.Padding = New System.Windows.Forms.Padding(5)
        Me.pbtZoom.Size = New System.Drawing.Size(30, 30)
        Me.pbtZoom.TabIndex = 1
        Me.pbtZoom.Text = "Zoom"
        '
        'pictureEdit
        '
        Me.pictureEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pictureEdit.Location = New System.Drawing.Point(3, 18)
        Me.pictureEdit.Name = "pictureEdit"
        Me.pictureEdit.Properties.Padding = New System.Windows.Forms.Padding(5)
        Me.pictureEdit.Properties.ShowMenu = False
        Me.pictureEdit.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
        Me.pictureEdit.Size = New System.Drawing.Size(317, 516)
        Me.pictureEdit.TabIndex = 0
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
