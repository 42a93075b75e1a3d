<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OverviewPanel
    Inherits AbstractXAirControlWizardSubPanel

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.btnExcelExport = New DevExpress.XtraEditors.SimpleButton()
        Me.RadioGroup1 = New DevExpress.XtraEditors.RadioGroup()
        Me.pnlOverview = New System.Windows.Forms.Panel()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lcgOverview = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciOverviewGrid = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciExcelExport = New DevExpress.XtraLayout.LayoutControlItem()
        Me.EmptySpaceItem1 = New DevExpress.XtraLayout.EmptySpaceItem()
        Me.lciOverviewSelection = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        CType(Me.RadioGroup1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgOverview, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOverviewGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciExcelExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciOverviewSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.btnExcelExport)
        Me.LayoutControl1.Controls.Add(Me.RadioGroup1)
        Me.LayoutControl1.Controls.Add(Me.pnlOverview)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(989, 132, 718, 706)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(931, 653)
        Me.LayoutControl1.TabIndex = 1
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'btnExcelExport
        '
        Me.btnExcelExport.Location = New System.Drawing.Point(24, 42)
        Me.btnExcelExport.Name = "btnExcelExport"
        Me.btnExcelExport.Size = New System.Drawing.Size(223, 22)
        Me.btnExcelExport.StyleController = Me.LayoutControl1
        Me.btnExcelExport.TabIndex = 54
        Me.btnExcelExport.Text = "Excel Export"
        '
        'RadioGroup1
        '
        Me.RadioGroup1.Location = New System.Drawing.Point(388, 42)
        Me.RadioGroup1.Name = "RadioGroup1"
        Me.RadioGroup1.Properties.Columns = 3
        Me.RadioGroup1.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem("OrderCYSADEXProject", "Order like CYSADEX Project"), New DevExpress.XtraEditors.Controls.RadioGroupItem("OrderAreas", "Order only Areas"), New DevExpress.XtraEditors.Controls.RadioGroupItem("OrderZones", "Order only Zones")})
        Me.RadioGroup1.Size = New System.Drawing.Size(519, 25)
        Me.RadioGroup1.StyleController = Me.LayoutControl1
        Me.RadioGroup1.TabIndex = 53
        '
        'pnlOverview
        '
        Me.pnlOverview.Location = New System.Drawing.Point(24, 71)
        Me.pnlOverview.Name = "pnlOverview"
        Me.pnlOverview.Size = New System.Drawing.Size(883, 558)
        Me.pnlOverview.TabIndex = 52
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.CustomizationFormText = "LayoutControlGroup1"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.GroupBordersVisible = False
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lcgOverview})
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(931, 653)
        Me.LayoutControlGroup1.TextVisible = False
        '
        'lcgOverview
        '
        Me.lcgOverview.CustomizationFormText = "lcgZonesAreas"
        Me.lcgOverview.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciOverviewGrid, Me.lciExcelExport, Me.EmptySpaceItem1, Me.lciOverviewSelection})
        Me.lcgOverview.Location = New System.Drawing.Point(0, 0)
        Me.lcgOverview.Name = "lcgOverview"
        Me.lcgOverview.Size = New System.Drawing.Size(911, 633)
        '
        'lciOverviewGrid
        '
        Me.lciOverviewGrid.Control = Me.pnlOverview
        Me.lciOverviewGrid.Location = New System.Drawing.Point(0, 29)
        Me.lciOverviewGrid.Name = "lciOverviewGrid"
        Me.lciOverviewGrid.Size = New System.Drawing.Size(887, 562)
        Me.lciOverviewGrid.TextSize = New System.Drawing.Size(0, 0)
        Me.lciOverviewGrid.TextVisible = False
        '
        'lciExcelExport
        '
        Me.lciExcelExport.Control = Me.btnExcelExport
        Me.lciExcelExport.Location = New System.Drawing.Point(0, 0)
        Me.lciExcelExport.Name = "lciExcelExport"
        Me.lciExcelExport.Size = New System.Drawing.Size(227, 29)
        Me.lciExcelExport.TextSize = New System.Drawing.Size(0, 0)
        Me.lciExcelExport.TextVisible = False
        '
        'EmptySpaceItem1
        '
        Me.EmptySpaceItem1.AllowHotTrack = False
        Me.EmptySpaceItem1.Location = New System.Drawing.Point(227, 0)
        Me.EmptySpaceItem1.Name = "EmptySpaceItem1"
        Me.EmptySpaceItem1.Size = New System.Drawing.Size(36, 29)
        Me.EmptySpaceItem1.TextSize = New System.Drawing.Size(0, 0)
        '
        'lciOverviewSelection
        '
        Me.lciOverviewSelection.Control = Me.RadioGroup1
        Me.lciOverviewSelection.Location = New System.Drawing.Point(263, 0)
        Me.lciOverviewSelection.Name = "lciOverviewSelection"
        Me.lciOverviewSelection.Size = New System.Drawing.Size(624, 29)
        Me.lciOverviewSelection.TextSize = New System.Drawing.Size(98, 13)
        Me.lciOverviewSelection.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        '
        'OverviewPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "OverviewPanel"
        Me.Size = New System.Drawing.Size(931, 653)
        CType(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        CType(Me.RadioGroup1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgOverview, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOverviewGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciExcelExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EmptySpaceItem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciOverviewSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgOverview As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents pnlOverview As System.Windows.Forms.Panel
    Friend WithEvents lciOverviewGrid As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents RadioGroup1 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents lciOverviewSelection As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents btnExcelExport As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lciExcelExport As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
End Class
