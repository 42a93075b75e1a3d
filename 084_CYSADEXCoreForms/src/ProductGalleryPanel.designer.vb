<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProductGalleryPanel
    Inherits CYSADEX.Core.Forms.Controls.ContentPanels.CysadexPanelBase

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
        Dim GalleryItemGroup1 As DevExpress.XtraBars.Ribbon.GalleryItemGroup = New DevExpress.XtraBars.Ribbon.GalleryItemGroup()
        Me.gcProductGroups = New DevExpress.XtraBars.Ribbon.GalleryControl()
        Me.GalleryControlClient1 = New DevExpress.XtraBars.Ribbon.GalleryControlClient()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.grpDescription = New DevExpress.XtraEditors.GroupControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.gcProductGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gcProductGroups.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.grpDescription, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDescription.SuspendLayout()
        Me.SuspendLayout()
        '
        'gcProductGroups
        '
        Me.gcProductGroups.Controls.Add(Me.GalleryControlClient1)
        Me.gcProductGroups.DesignGalleryGroupIndex = 0
        Me.gcProductGroups.DesignGalleryItemIndex = 0
        Me.gcProductGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gcProductGroups.Gallery.DistanceBetweenItems = 20
        GalleryItemGroup1.Caption = "Group1"
        GalleryItemGroup1.Visible = False
        Me.gcProductGroups.Gallery.Groups.AddRange(New DevExpress.XtraBars.Ribbon.GalleryItemGroup() {GalleryItemGroup1})
        Me.gcProductGroups.Gallery.ImageSize = New System.Drawing.Size(160, 120)
        Me.gcProductGroups.Gallery.ItemImageLayout = DevExpress.Utils.Drawing.ImageLayoutMode.MiddleCenter
        Me.gcProductGroups.Gallery.ShowGroupCaption = False
        Me.gcProductGroups.Gallery.ShowItemText = True
        Me.gcProductGroups.Gallery.UseMaxImageSize = True
        Me.gcProductGroups.Location = New System.Drawing.Point(0, 0)
        Me.gcProductGroups.Name = "gcProductGroups"
        Me.gcProductGroups.Size = New System.Drawing.Size(643, 176)
        Me.gcProductGroups.TabIndex = 0
        Me.gcProductGroups.Text = "GalleryControl1"
        Me.gcProductGroups.ToolTipController = Me.ToolTipController1
        '
        'GalleryControlClient1
        '
        Me.GalleryControlClient1.GalleryControl = Me.gcProductGroups
        Me.GalleryControlClient1.Location = New System.Drawing.Point(2, 2)
        Me.GalleryControlClient1.Size = New System.Drawing.Size(622, 172)
        '
        'ToolTipController1
        '
        Me.ToolTipController1.AutoPopDelay = 200000
        Me.ToolTipController1.CloseOnClick = DevExpress.Utils.DefaultBoolean.True
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.grpDescription)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl1.Location = New System.Drawing.Point(0, 176)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Padding = New System.Windows.Forms.Padding(8)
        Me.PanelControl1.Size = New System.Drawing.Size(643, 116)
        Me.PanelControl1.TabIndex = 1
        Me.PanelControl1.Visible = False
        '
        'grpDescription
        '
        Me.grpDescription.Controls.Add(Me.LabelControl1)
        Me.grpDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDescription.Location = New System.Drawing.Point(10, 10)
        Me.grpDescription.Name = "grpDescription"
        Me.grpDescription.Padding = New System.Windows.Forms.Padding(8)
        Me.grpDescription.Size = New System.Drawing.Size(623, 96)
        Me.grpDescription.TabIndex = 0
        Me.grpDescription.Text = "GroupControl1"
        '
        'LabelControl1
        '
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelControl1.Location = New System.Drawing.Point(10, 29)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(603, 57)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "LabelControl1"
        '
        'ProductGalleryPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gcProductGroups)
        Me.Controls.Add(Me.PanelControl1)
        Me.Name = "ProductGalleryPanel"
        Me.Size = New System.Drawing.Size(643, 292)
        CType(Me.gcProductGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gcProductGroups.ResumeLayout(False)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.grpDescription, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDescription.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gcProductGroups As DevExpress.XtraBars.Ribbon.GalleryControl
    Friend WithEvents GalleryControlClient1 As DevExpress.XtraBars.Ribbon.GalleryControlClient
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents grpDescription As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
End Class
