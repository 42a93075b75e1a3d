<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccessoriesPanel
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
        Me.grpAccessories = New DevExpress.XtraEditors.GroupControl()
        Me.nbcAccessories = New DevExpress.XtraNavBar.NavBarControl()
        Me.grpMedia = New DevExpress.XtraEditors.GroupControl()
        Me.mvMain = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        Me.grpInfo = New DevExpress.XtraEditors.GroupControl()
        Me.recInfo = New DevExpress.XtraRichEdit.RichEditControl()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciAccessories = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciMedia = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciInfo = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.grpAccessories, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAccessories.SuspendLayout()
        CType(Me.nbcAccessories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMedia.SuspendLayout()
        CType(Me.grpInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInfo.SuspendLayout()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAccessories, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpAccessories
        '
        Me.grpAccessories.Controls.Add(Me.nbcAccessories)
        Me.grpAccessories.Location = New System.Drawing.Point(12, 12)
        Me.grpAccessories.Name = "grpAccessories"
        Me.grpAccessories.Padding = New System.Windows.Forms.Padding(4)
        Me.grpAccessories.Size = New System.Drawing.Size(452, 285)
        Me.grpAccessories.TabIndex = 0
        Me.grpAccessories.Text = "Zubehör"
        '
        'nbcAccessories
        '
        Me.nbcAccessories.ActiveGroup = Nothing
        Me.nbcAccessories.Dock = System.Windows.Forms.DockStyle.Fill
        Me.nbcAccessories.Location = New System.Drawing.Point(6, 25)
        Me.nbcAccessories.Name = "nbcAccessories"
        Me.nbcAccessories.OptionsNavPane.ExpandedWidth = 440
        Me.nbcAccessories.Size = New System.Drawing.Size(440, 254)
        Me.nbcAccessories.SkinExplorerBarViewScrollStyle = DevExpress.XtraNavBar.SkinExplorerBarViewScrollStyle.ScrollBar
        Me.nbcAccessories.TabIndex = 0
        Me.nbcAccessories.Text = "NavBarControl1"
        '
        'grpMedia
        '
        Me.grpMedia.Controls.Add(Me.mvMain)
        Me.grpMedia.Location = New System.Drawing.Point(468, 12)
        Me.grpMedia.Name = "grpMedia"
        Me.grpMedia.Padding = New System.Windows.Forms.Padding(4)
        Me.grpMedia.Size = New System.Drawing.Size(320, 285)
        Me.grpMedia.TabIndex = 1
        Me.grpMedia.Text = "Anwendung/Foto/Video"
        '
        'mvMain
        '
        Me.mvMain.BackColor = System.Drawing.Color.Transparent
        Me.mvMain.DisposeMediaViewerDataSourceWithMediaViewer = False
        Me.mvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mvMain.Location = New System.Drawing.Point(6, 25)
        Me.mvMain.Name = "mvMain"
        Me.mvMain.ShowAll = False
        Me.mvMain.Size = New System.Drawing.Size(308, 254)
        Me.mvMain.TabIndex = 0
        '
        'grpInfo
        '
        Me.grpInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpInfo.Controls.Add(Me.recInfo)
        Me.grpInfo.Location = New System.Drawing.Point(12, 301)
        Me.grpInfo.Name = "grpInfo"
        Me.grpInfo.Padding = New System.Windows.Forms.Padding(4)
        Me.grpInfo.Size = New System.Drawing.Size(776, 287)
        Me.grpInfo.TabIndex = 2
        Me.grpInfo.Text = "Info"
        '
        'recInfo
        '
        Me.recInfo.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple
        Me.recInfo.Appearance.Text.Font = New System.Drawing.Font("Courier New", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.recInfo.Appearance.Text.Options.UseFont = True
        Me.recInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.recInfo.EnableToolTips = True
        Me.recInfo.Location = New System.Drawing.Point(6, 25)
        Me.recInfo.Name = "recInfo"
        Me.recInfo.Options.Comments.ShowAllAuthors = True
        Me.recInfo.Options.CopyPaste.MaintainDocumentSectionSettings = False
        Me.recInfo.Options.Fields.UseCurrentCultureDateTimeFormat = False
        Me.recInfo.Options.MailMerge.KeepLastParagraph = False
        Me.recInfo.ReadOnly = True
        Me.recInfo.Size = New System.Drawing.Size(764, 256)
        Me.recInfo.TabIndex = 0
        Me.recInfo.Text = "Adaptive Bedieneinheit mit Funktionsanzeige und Betriebsartenvorgabe für Laborabz" &
    "üge nach EN 14175"
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.grpAccessories)
        Me.lcMain.Controls.Add(Me.grpInfo)
        Me.lcMain.Controls.Add(Me.grpMedia)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(800, 600)
        Me.lcMain.TabIndex = 3
        Me.lcMain.Text = "LayoutControl1"
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciAccessories, Me.lciMedia, Me.lciInfo})
        Me.lcgMain.Location = New System.Drawing.Point(0, 0)
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Size = New System.Drawing.Size(800, 600)
        Me.lcgMain.Text = "lcgMain"
        Me.lcgMain.TextVisible = False
        '
        'lciAccessories
        '
        Me.lciAccessories.Control = Me.grpAccessories
        Me.lciAccessories.CustomizationFormText = "lciAccessories"
        Me.lciAccessories.Location = New System.Drawing.Point(0, 0)
        Me.lciAccessories.Name = "lciAccessories"
        Me.lciAccessories.Size = New System.Drawing.Size(456, 289)
        Me.lciAccessories.Text = "lciAccessories"
        Me.lciAccessories.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAccessories.TextToControlDistance = 0
        Me.lciAccessories.TextVisible = False
        '
        'lciMedia
        '
        Me.lciMedia.Control = Me.grpMedia
        Me.lciMedia.CustomizationFormText = "lciMedia"
        Me.lciMedia.Location = New System.Drawing.Point(456, 0)
        Me.lciMedia.MaxSize = New System.Drawing.Size(324, 289)
        Me.lciMedia.MinSize = New System.Drawing.Size(324, 289)
        Me.lciMedia.Name = "lciMedia"
        Me.lciMedia.Size = New System.Drawing.Size(324, 289)
        Me.lciMedia.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.lciMedia.Text = "lciMedia"
        Me.lciMedia.TextSize = New System.Drawing.Size(0, 0)
        Me.lciMedia.TextToControlDistance = 0
        Me.lciMedia.TextVisible = False
        '
        'lciInfo
        '
        Me.lciInfo.Control = Me.grpInfo
        Me.lciInfo.CustomizationFormText = "lciInfo"
        Me.lciInfo.Location = New System.Drawing.Point(0, 289)
        Me.lciInfo.Name = "lciInfo"
        Me.lciInfo.Size = New System.Drawing.Size(780, 291)
        Me.lciInfo.Text = "lciInfo"
        Me.lciInfo.TextSize = New System.Drawing.Size(0, 0)
        Me.lciInfo.TextToControlDistance = 0
        Me.lciInfo.TextVisible = False
        '
        'AccessoriesPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Name = "AccessoriesPanel"
        Me.Size = New System.Drawing.Size(800, 600)
        CType(Me.grpAccessories, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAccessories.ResumeLayout(False)
        CType(Me.nbcAccessories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpMedia, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMedia.ResumeLayout(False)
        CType(Me.grpInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInfo.ResumeLayout(False)
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAccessories, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpAccessories As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpMedia As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpInfo As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciAccessories As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciMedia As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents mvMain As CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents recInfo As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents nbcAccessories As DevExpress.XtraNavBar.NavBarControl
End Class
