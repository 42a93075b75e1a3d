<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GAEBPanel
    Inherits AbstractSubPanel

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    ' Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RepPicWarning = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
        Me.lcMain = New DevExpress.XtraLayout.LayoutControl()
        Me.btnGAEBReport = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlGAEB = New System.Windows.Forms.Panel()
        Me.btnGAEBTable = New DevExpress.XtraEditors.SimpleButton()
        Me.lcgMain = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lgGAEB = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciGEABTable = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciGEAB = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem2 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciGEABReport = New DevExpress.XtraLayout.LayoutControlItem()
        Me.colIcon = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.RepPicWarning, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcMain.SuspendLayout()
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lgGAEB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciGEABTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciGEAB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciGEABReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepPicWarning
        '
        Me.RepPicWarning.Name = "RepPicWarning"
        '
        'lcMain
        '
        Me.lcMain.Controls.Add(Me.btnGAEBReport)
        Me.lcMain.Controls.Add(Me.pnlGAEB)
        Me.lcMain.Controls.Add(Me.btnGAEBTable)
        Me.lcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcMain.Location = New System.Drawing.Point(0, 0)
        Me.lcMain.Name = "lcMain"
        Me.lcMain.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(958, 401, 250, 350)
        Me.lcMain.Root = Me.lcgMain
        Me.lcMain.Size = New System.Drawing.Size(1037, 626)
        Me.lcMain.TabIndex = 7
        Me.lcMain.Text = "LayoutControl1"
        '
        'btnGAEBReport
        '
        Me.btnGAEBReport.Image = My.Resources.Resources.excel
        Me.btnGAEBReport.Location = New System.Drawing.Point(234, 43)
        Me.btnGAEBReport.Name = "btnGAEBReport"
        Me.btnGAEBReport.Size = New System.Drawing.Size(199, 22)
        Me.btnGAEBReport.StyleController = Me.lcMain
        Me.btnGAEBReport.TabIndex = 6
        Me.btnGAEBReport.Text = "GAEB Texte ermitteln (Excel)"
        Me.btnGAEBReport.ToolTip = "GAEB Texte werden nach Excel exportiert ..."
        '
        'pnlGAEB
        '
        Me.pnlGAEB.Location = New System.Drawing.Point(24, 69)
        Me.pnlGAEB.Name = "pnlGAEB"
        Me.pnlGAEB.Size = New System.Drawing.Size(989, 521)
        Me.pnlGAEB.TabIndex = 5
        '
        'btnGAEBTable
        '
        Me.btnGAEBTable.Image = My.Resources.Resources.table_16
        Me.btnGAEBTable.Location = New System.Drawing.Point(24, 43)
        Me.btnGAEBTable.Name = "btnGAEBTable"
        Me.btnGAEBTable.Size = New System.Drawing.Size(206, 22)
        Me.btnGAEBTable.StyleController = Me.lcMain
        Me.btnGAEBTable.TabIndex = 4
        Me.btnGAEBTable.Text = "GAEB Texte ermitteln (Tabelle)"
        Me.btnGAEBTable.ToolTip = "GAEB Texte werden in einer Tabelle dargestellt ..."
        '
        'lcgMain
        '
        Me.lcgMain.CustomizationFormText = "lcgMain"
        Me.lcgMain.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgMain.GroupBordersVisible = False
        Me.lcgMain.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lgGAEB})
        Me.lcgMain.Location = New System.Drawing.Point(0, 0)
        Me.lcgMain.Name = "lcgMain"
        Me.lcgMain.Size = New System.Drawing.Size(1037, 626)
        Me.lcgMain.Text = "lcgMain"
        Me.lcgMain.TextVisible = False
        '
        'lgGAEB
        '
        Me.lgGAEB.CustomizationFormText = "lgGEAB"
        Me.lgGAEB.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.EmptySpaceItem1, Me.lciGEABTable, Me.lciGEAB, Me.EmptySpaceItem2, Me.lciGEABReport})
        Me.lgGAEB.Location = New System.Drawing.Point(0, 0)
        Me.lgGAEB.Name = "lgGAEB"
        Me.lgGAEB.Size = New System.Drawing.Size(1017, 606)
        Me.lgGAEB.Text = "lgGAEB"
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.CustomizationFormText = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(0, 551)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(993, 12)
        Me.EmptySpaceItem1.Text = "EmptySpaceItem1"
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciGEABTable
        '
        Me.lciGEABTable.Control = Me.btnGAEBTable
        Me.lciGEABTable.CustomizationFormText = "GEABTable"
        Me.lciGEABTable.Location = New System.Drawing.Point(0, 0)
        Me.lciGEABTable.Name = "lciGEABTable"
        Me.lciGEABTable.Size = New System.Drawing.Size(210, 26)
        Me.lciGEABTable.Text = "lciGEABTable"
        Me.lciGEABTable.TextSize = New System.Drawing.Size(0, 0)
        Me.lciGEABTable.TextToControlDistance = 0
        Me.lciGEABTable.TextVisible = False
        '
        'lciGEAB
        '
        Me.lciGEAB.Control = Me.pnlGAEB
        Me.lciGEAB.CustomizationFormText = "lciGEABCreate"
        Me.lciGEAB.Location = New System.Drawing.Point(0, 26)
        Me.lciGEAB.Name = "lciGEAB"
        Me.lciGEAB.Size = New System.Drawing.Size(993, 525)
        Me.lciGEAB.Text = "lciGEAB"
        Me.lciGEAB.TextSize = New System.Drawing.Size(0, 0)
        Me.lciGEAB.TextToControlDistance = 0
        Me.lciGEAB.TextVisible = False
        '
        'EmptySpaceItem2
        '
        Me.EmptySpaceItem2.AllowHotTrack = False
        Me.EmptySpaceItem2.CustomizationFormText = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Location = New System.Drawing.Point(413, 0)
        Me.EmptySpaceItem2.Name = "EmptySpaceItem2"
        Me.EmptySpaceItem2.Size = New System.Drawing.Size(580, 26)
        Me.EmptySpaceItem2.Text = "EmptySpaceItem2"
        Me.EmptySpaceItem2.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciGEABReport
        '
        Me.lciGEABReport.Control = Me.btnGAEBReport
        Me.lciGEABReport.CustomizationFormText = "lciGEABReport"
        Me.lciGEABReport.Location = New System.Drawing.Point(210, 0)
        Me.lciGEABReport.Name = "lciGEABReport"
        Me.lciGEABReport.Size = New System.Drawing.Size(203, 26)
        Me.lciGEABReport.Text = "lciGEABReport"
        Me.lciGEABReport.TextSize = New System.Drawing.Size(0, 0)
        Me.lciGEABReport.TextToControlDistance = 0
        Me.lciGEABReport.TextVisible = False
        '
        'colIcon
        '
        Me.colIcon.Caption = "colIcon"
        Me.colIcon.ColumnEdit = Me.RepPicWarning
        Me.colIcon.FieldName = "Icon"
        Me.colIcon.MaxWidth = 21
        Me.colIcon.MinWidth = 21
        Me.colIcon.Name = "colIcon"
        Me.colIcon.OptionsColumn.AllowMove = False
        Me.colIcon.OptionsColumn.AllowSize = False
        Me.colIcon.OptionsColumn.FixedWidth = True
        Me.colIcon.Visible = True
        Me.colIcon.VisibleIndex = 0
        Me.colIcon.Width = 21
        '
        'GAEBPanel
        '
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lcMain)
        Me.Name = "GAEBPanel"
        Me.Size = New System.Drawing.Size(1037, 626)
        CType(Me.RepPicWarning, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcMain.ResumeLayout(False)
        CType(Me.lcgMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lgGAEB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciGEABTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciGEAB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciGEABReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents colIcon As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lgGAEB As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents RepPicWarning As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btnGAEBTable As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lciGEABTable As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pnlGAEB As System.Windows.Forms.Panel
    Friend WithEvents lciGEAB As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btnGAEBReport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lciGEABReport As DevExpress.XtraLayout.LayoutControlItem
End Class
