<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class GalleryComboEdit
    Inherits DevExpress.XtraEditors.PopupContainerEdit

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim GalleryItemGroup1 As DevExpress.XtraBars.Ribbon.GalleryItemGroup = New DevExpress.XtraBars.Ribbon.GalleryItemGroup()
        Me.MyGalleryControl = New DevExpress.XtraBars.Ribbon.GalleryControl()
        Me.MyGalleryControlClient = New DevExpress.XtraBars.Ribbon.GalleryControlClient()
        Me.MyPopupContainer = New DevExpress.XtraEditors.PopupContainerControl()
        CType(Me.MyGalleryControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MyGalleryControl.SuspendLayout()
        CType(Me.MyPopupContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MyPopupContainer.SuspendLayout()
        Me.SuspendLayout()
        '
        'MyGalleryControl
        '
        Me.MyGalleryControl.Controls.Add(Me.MyGalleryControlClient)
        Me.MyGalleryControl.DesignGalleryGroupIndex = 0
        Me.MyGalleryControl.DesignGalleryItemIndex = 0
        Me.MyGalleryControl.Dock = System.Windows.Forms.DockStyle.Fill
        GalleryItemGroup1.Caption = ""
        Me.MyGalleryControl.Gallery.FixedImageSize = True
        Me.MyGalleryControl.Gallery.Groups.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItemGroup() {GalleryItemGroup1})
        Me.MyGalleryControl.Gallery.ItemCheckMode = DevExpress.XtraBars.Ribbon.Gallery.ItemCheckMode.Multiple
        Me.MyGalleryControl.Gallery.ShowItemText = True
        Me.MyGalleryControl.Location = New System.Drawing.Point(0, 0)
        Me.MyGalleryControl.Name = "MyGalleryControl"
        Me.MyGalleryControl.Size = New System.Drawing.Size(200, 100)
        Me.MyGalleryControl.TabIndex = 0
        Me.MyGalleryControl.Text = "GalleryControl1"
        '
        'MyGalleryControlClient
        '
        Me.MyGalleryControlClient.GalleryControl = Me.MyGalleryControl
        Me.MyGalleryControlClient.Location = New System.Drawing.Point(2, 2)
        Me.MyGalleryControlClient.Size = New System.Drawing.Size(179, 96)
        '
        'MyPopupContainer
        '
        Me.MyPopupContainer.Controls.Add(Me.MyGalleryControl)
        Me.MyPopupContainer.Location = New System.Drawing.Point(88, 120)
        Me.MyPopupContainer.Name = "MyPopupContainer"
        Me.MyPopupContainer.Size = New System.Drawing.Size(200, 100)
        Me.MyPopupContainer.TabIndex = 1
        '
        'GalleryComboEdit
        '
        Me.Controls.Add(Me.MyPopupContainer)
        Me.Name = "GalleryComboEdit"
        Me.Size = New System.Drawing.Size(611, 360)
        Me.Properties.PopupControl = Me.MyPopupContainer
        Me.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        CType(Me.MyGalleryControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MyGalleryControl.ResumeLayout(False)
        CType(Me.MyPopupContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MyPopupContainer.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MyGalleryControl As DevExpress.XtraBars.Ribbon.GalleryControl
    Friend WithEvents MyGalleryControlClient As DevExpress.XtraBars.Ribbon.GalleryControlClient
    Friend WithEvents MyPopupContainer As DevExpress.XtraEditors.PopupContainerControl

End Class
