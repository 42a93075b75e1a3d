<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GalleryButton
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GalleryButton))
        btnGallery = New DevExpress.XtraEditors.SimpleButton()
        cboHidden = New DevExpress.XtraEditors.PopupContainerEdit()
        popGallery = New DevExpress.XtraEditors.PopupContainerControl()
        flpGallery = New Windows.Forms.FlowLayoutPanel()
        SimpleButton6 = New DevExpress.XtraEditors.SimpleButton()
        SimpleButton8 = New DevExpress.XtraEditors.SimpleButton()
        SimpleButton7 = New DevExpress.XtraEditors.SimpleButton()
        SimpleButton5 = New DevExpress.XtraEditors.SimpleButton()
        SimpleButton4 = New DevExpress.XtraEditors.SimpleButton()
        SimpleButton3 = New DevExpress.XtraEditors.SimpleButton()
        SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        CType(cboHidden.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(popGallery, System.ComponentModel.ISupportInitialize).BeginInit()
        popGallery.SuspendLayout()
        flpGallery.SuspendLayout()
        SuspendLayout()
        ' 
        ' btnGallery
        ' 
        btnGallery.AllowFocus = False
        btnGallery.Dock = DockStyle.Fill
        btnGallery.Image = CType(resources.GetObject("btnGallery.Image"), Drawing.Image)
        btnGallery.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleRight
        btnGallery.Location = New Drawing.Point(0, 0)
        btnGallery.Name = "btnGallery"
        btnGallery.Size = New Drawing.Size(94, 73)
        btnGallery.TabIndex = 3
        ' 
        ' cboHidden
        ' 
        cboHidden.Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        cboHidden.Location = New Drawing.Point(0, 55)
        cboHidden.Name = "cboHidden"
        cboHidden.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        cboHidden.Properties.PopupControl = popGallery
        cboHidden.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        cboHidden.Size = New Drawing.Size(94, 18)
        cboHidden.TabIndex = 5
        ' 
        ' popGallery
        ' 
        popGallery.Appearance.BackColor = SystemColors.Window
        popGallery.Appearance.Options.UseBackColor = True
        popGallery.Controls.Add(flpGallery)
        popGallery.Location = New Drawing.Point(16, 144)
        popGallery.Name = "popGallery"
        popGallery.Size = New Drawing.Size(387, 213)
        popGallery.TabIndex = 4
        ' 
        ' flpGallery
        ' 
        flpGallery.AutoScroll = True
        flpGallery.Controls.Add(SimpleButton6)
        flpGallery.Controls.Add(SimpleButton8)
        flpGallery.Controls.Add(SimpleButton7)
        flpGallery.Controls.Add(SimpleButton5)
        flpGallery.Controls.Add(SimpleButton4)
        flpGallery.Controls.Add(SimpleButton3)
        flpGallery.Controls.Add(SimpleButton2)
        flpGallery.Controls.Add(SimpleButton1)
        flpGallery.Dock = DockStyle.Fill
        flpGallery.Location = New Drawing.Point(0, 0)
        flpGallery.Name = "flpGallery"
        flpGallery.Size = New Drawing.Size(387, 213)
        flpGallery.TabIndex = 1
        ' 
        ' SimpleButton6
        ' 
        SimpleButton6.AllowFocus = False
        SimpleButton6.Image = CType(resources.GetObject("SimpleButton6.Image"), Drawing.Image)
        SimpleButton6.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleRight
        SimpleButton6.Location = New Drawing.Point(3, 3)
        SimpleButton6.Name = "SimpleButton6"
        SimpleButton6.Size = New Drawing.Size(90, 70)
        SimpleButton6.TabIndex = 0
        ' 
        ' SimpleButton8
        ' 
        SimpleButton8.AllowFocus = False
        SimpleButton8.Image = CType(resources.GetObject("SimpleButton8.Image"), Drawing.Image)
        SimpleButton8.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleRight
        SimpleButton8.Location = New Drawing.Point(99, 3)
        SimpleButton8.Name = "SimpleButton8"
        SimpleButton8.Size = New Drawing.Size(90, 70)
        SimpleButton8.TabIndex = 0
        ' 
        ' SimpleButton7
        ' 
        SimpleButton7.AllowFocus = False
        SimpleButton7.Image = CType(resources.GetObject("SimpleButton7.Image"), Drawing.Image)
        SimpleButton7.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleRight
        SimpleButton7.Location = New Drawing.Point(195, 3)
        SimpleButton7.Name = "SimpleButton7"
        SimpleButton7.Size = New Drawing.Size(90, 70)
        SimpleButton7.TabIndex = 0
        ' 
        ' SimpleButton5
        ' 
        SimpleButton5.AllowFocus = False
        SimpleButton5.Image = CType(resources.GetObject("SimpleButton5.Image"), Drawing.Image)
        SimpleButton5.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleRight
        SimpleButton5.Location = New Drawing.Point(291, 3)
        SimpleButton5.Name = "SimpleButton5"
        SimpleButton5.Size = New Drawing.Size(90, 70)
        SimpleButton5.TabIndex = 0
        ' 
        ' SimpleButton4
        ' 
        SimpleButton4.AllowFocus = False
        SimpleButton4.Image = CType(resources.GetObject("SimpleButton4.Image"), Drawing.Image)
        SimpleButton4.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleRight
        SimpleButton4.Location = New Drawing.Point(3, 79)
        SimpleButton4.Name = "SimpleButton4"
        SimpleButton4.Size = New Drawing.Size(90, 70)
        SimpleButton4.TabIndex = 0
        ' 
        ' SimpleButton3
        ' 
        SimpleButton3.AllowFocus = False
        SimpleButton3.Image = CType(resources.GetObject("SimpleButton3.Image"), Drawing.Image)
        SimpleButton3.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleRight
        SimpleButton3.Location = New Drawing.Point(99, 79)
        SimpleButton3.Name = "SimpleButton3"
        SimpleButton3.Size = New Drawing.Size(90, 70)
        SimpleButton3.TabIndex = 0
        ' 
        ' SimpleButton2
        ' 
        SimpleButton2.AllowFocus = False
        SimpleButton2.Image = CType(resources.GetObject("SimpleButton2.Image"), Drawing.Image)
        SimpleButton2.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleRight
        SimpleButton2.Location = New Drawing.Point(195, 79)
        SimpleButton2.Name = "SimpleButton2"
        SimpleButton2.Size = New Drawing.Size(90, 70)
        SimpleButton2.TabIndex = 0
        ' 
        ' SimpleButton1
        ' 
        SimpleButton1.AllowFocus = False
        SimpleButton1.Image = CType(resources.GetObject("SimpleButton1.Image"), Drawing.Image)
        SimpleButton1.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleRight
        SimpleButton1.Location = New Drawing.Point(291, 79)
        SimpleButton1.Name = "SimpleButton1"
        SimpleButton1.Size = New Drawing.Size(90, 70)
        SimpleButton1.TabIndex = 0
        ' 
        ' GalleryButton
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(btnGallery)
        Controls.Add(cboHidden)
        Controls.Add(popGallery)
        Name = "GalleryButton"
        Size = New Drawing.Size(94, 73)
        CType(cboHidden.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(popGallery, System.ComponentModel.ISupportInitialize).EndInit()
        popGallery.ResumeLayout(False)
        flpGallery.ResumeLayout(False)
        ResumeLayout(False)
    End Sub
    Friend WithEvents btnGallery As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cboHidden As DevExpress.XtraEditors.PopupContainerEdit
    Friend WithEvents popGallery As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents flpGallery As FlowLayoutPanel
    Friend WithEvents SimpleButton6 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton8 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton7 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton5 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton4 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton3 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton2 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton1 As DevExpress.XtraEditors.SimpleButton
End Class
