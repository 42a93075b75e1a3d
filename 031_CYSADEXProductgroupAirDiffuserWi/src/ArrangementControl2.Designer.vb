<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class ArrangementControl2
    Inherits DevExpress.XtraEditors.XtraUserControl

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
        TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        slotDiffusersControlGroup = New DevExpress.XtraEditors.GroupControl()
        TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        spreadingRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        orientationRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        lcOrientation = New DevExpress.XtraEditors.LabelControl()
        lcSpreading = New DevExpress.XtraEditors.LabelControl()
        gridTabControl = New DevExpress.XtraTab.XtraTabControl()
        withGridTabPage = New DevExpress.XtraTab.XtraTabPage()
        arrangementWithGridControl = New ArrangementWithGridControl2()
        withoutGridTabPage = New DevExpress.XtraTab.XtraTabPage()
        arrangementWithoutGridControl = New ArrangementWithGridControl2()
        arrangementRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        TableLayoutPanel1.SuspendLayout()
        CType(slotDiffusersControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        slotDiffusersControlGroup.SuspendLayout()
        TableLayoutPanel3.SuspendLayout()
        CType(spreadingRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(orientationRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(gridTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        gridTabControl.SuspendLayout()
        withGridTabPage.SuspendLayout()
        withoutGridTabPage.SuspendLayout()
        CType(arrangementRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        PanelControl1.SuspendLayout()
        SuspendLayout()
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F))
        TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50F))
        TableLayoutPanel1.Controls.Add(slotDiffusersControlGroup, 0, 1)
        TableLayoutPanel1.Controls.Add(gridTabControl, 0, 3)
        TableLayoutPanel1.Controls.Add(arrangementRadioGroup, 0, 0)
        TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel1.Location = New System.Drawing.Point(2, 2)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 4
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F))
        TableLayoutPanel1.Size = New System.Drawing.Size(417, 766)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' slotDiffusersControlGroup
        ' 
        slotDiffusersControlGroup.AllowDrop = True
        slotDiffusersControlGroup.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        TableLayoutPanel1.SetColumnSpan(slotDiffusersControlGroup, 2)
        slotDiffusersControlGroup.Controls.Add(TableLayoutPanel3)
        slotDiffusersControlGroup.Dock = System.Windows.Forms.DockStyle.Fill
        slotDiffusersControlGroup.Location = New System.Drawing.Point(3, 39)
        slotDiffusersControlGroup.Name = "slotDiffusersControlGroup"
        slotDiffusersControlGroup.Size = New System.Drawing.Size(411, 98)
        slotDiffusersControlGroup.TabIndex = 20
        slotDiffusersControlGroup.Text = "Slot diffusers"
        slotDiffusersControlGroup.UseDisabledStatePainter = False
        ' 
        ' TableLayoutPanel3
        ' 
        TableLayoutPanel3.ColumnCount = 2
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190F))
        TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F))
        TableLayoutPanel3.Controls.Add(spreadingRadioGroup, 1, 1)
        TableLayoutPanel3.Controls.Add(orientationRadioGroup, 0, 1)
        TableLayoutPanel3.Controls.Add(lcOrientation, 0, 0)
        TableLayoutPanel3.Controls.Add(lcSpreading, 1, 0)
        TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        TableLayoutPanel3.Location = New System.Drawing.Point(2, 23)
        TableLayoutPanel3.Name = "TableLayoutPanel3"
        TableLayoutPanel3.RowCount = 2
        TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        TableLayoutPanel3.Size = New System.Drawing.Size(407, 73)
        TableLayoutPanel3.TabIndex = 0
        ' 
        ' spreadingRadioGroup
        ' 
        spreadingRadioGroup.Dock = System.Windows.Forms.DockStyle.Fill
        spreadingRadioGroup.Location = New System.Drawing.Point(200, 22)
        spreadingRadioGroup.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        spreadingRadioGroup.MaximumSize = New System.Drawing.Size(0, 50)
        spreadingRadioGroup.MinimumSize = New System.Drawing.Size(0, 50)
        spreadingRadioGroup.Name = "spreadingRadioGroup"
        spreadingRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        spreadingRadioGroup.Properties.Appearance.Options.UseBackColor = True
        spreadingRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        spreadingRadioGroup.Properties.Columns = 1
        spreadingRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Durchgängig"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Einzeln")})
        spreadingRadioGroup.Size = New System.Drawing.Size(204, 50)
        spreadingRadioGroup.TabIndex = 6
        ' 
        ' orientationRadioGroup
        ' 
        orientationRadioGroup.Dock = System.Windows.Forms.DockStyle.Fill
        orientationRadioGroup.Location = New System.Drawing.Point(10, 22)
        orientationRadioGroup.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        orientationRadioGroup.MaximumSize = New System.Drawing.Size(0, 50)
        orientationRadioGroup.MinimumSize = New System.Drawing.Size(0, 50)
        orientationRadioGroup.Name = "orientationRadioGroup"
        orientationRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        orientationRadioGroup.Properties.Appearance.Options.UseBackColor = True
        orientationRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        orientationRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Quer"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Längs")})
        orientationRadioGroup.Size = New System.Drawing.Size(177, 50)
        orientationRadioGroup.TabIndex = 5
        ' 
        ' lcOrientation
        ' 
        lcOrientation.Dock = System.Windows.Forms.DockStyle.Fill
        lcOrientation.Location = New System.Drawing.Point(193, 3)
        lcOrientation.Name = "lcOrientation"
        lcOrientation.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        lcOrientation.Size = New System.Drawing.Size(211, 13)
        lcOrientation.TabIndex = 23
        lcOrientation.Text = "LabelControl1"
        ' 
        ' lcSpreading
        ' 
        lcSpreading.Location = New System.Drawing.Point(3, 3)
        lcSpreading.Name = "lcSpreading"
        lcSpreading.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        lcSpreading.Size = New System.Drawing.Size(74, 13)
        lcSpreading.TabIndex = 24
        lcSpreading.Text = "LabelControl2"
        ' 
        ' gridTabControl
        ' 
        TableLayoutPanel1.SetColumnSpan(gridTabControl, 2)
        gridTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        gridTabControl.Location = New System.Drawing.Point(3, 143)
        gridTabControl.Name = "gridTabControl"
        gridTabControl.SelectedTabPage = withGridTabPage
        gridTabControl.Size = New System.Drawing.Size(411, 620)
        gridTabControl.TabIndex = 22
        gridTabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {withGridTabPage, withoutGridTabPage})
        ' 
        ' withGridTabPage
        ' 
        withGridTabPage.AutoScroll = True
        withGridTabPage.Controls.Add(arrangementWithGridControl)
        withGridTabPage.Name = "withGridTabPage"
        withGridTabPage.Size = New System.Drawing.Size(409, 595)
        withGridTabPage.Text = "Raster"
        ' 
        ' arrangementWithGridControl
        ' 
        arrangementWithGridControl.AutoScroll = True
        arrangementWithGridControl.AutoSize = True
        arrangementWithGridControl.Dock = System.Windows.Forms.DockStyle.Top
        arrangementWithGridControl.Location = New System.Drawing.Point(0, 0)
        arrangementWithGridControl.Name = "arrangementWithGridControl"
        arrangementWithGridControl.Padding = New System.Windows.Forms.Padding(8)
        arrangementWithGridControl.Size = New System.Drawing.Size(409, 546)
        arrangementWithGridControl.TabIndex = 0
        ' 
        ' withoutGridTabPage
        ' 
        withoutGridTabPage.AutoScroll = True
        withoutGridTabPage.Controls.Add(arrangementWithoutGridControl)
        withoutGridTabPage.Name = "withoutGridTabPage"
        withoutGridTabPage.Size = New System.Drawing.Size(409, 595)
        withoutGridTabPage.Text = "Ohne Raster"
        ' 
        ' arrangementWithoutGridControl
        ' 
        arrangementWithoutGridControl.AutoScroll = True
        arrangementWithoutGridControl.AutoSize = True
        arrangementWithoutGridControl.Dock = System.Windows.Forms.DockStyle.Top
        arrangementWithoutGridControl.Location = New System.Drawing.Point(0, 0)
        arrangementWithoutGridControl.Name = "arrangementWithoutGridControl"
        arrangementWithoutGridControl.Padding = New System.Windows.Forms.Padding(8)
        arrangementWithoutGridControl.Size = New System.Drawing.Size(409, 606)
        arrangementWithoutGridControl.TabIndex = 0
        ' 
        ' arrangementRadioGroup
        ' 
        arrangementRadioGroup.AutoSizeInLayoutControl = True
        TableLayoutPanel1.SetColumnSpan(arrangementRadioGroup, 2)
        arrangementRadioGroup.Location = New System.Drawing.Point(3, 3)
        arrangementRadioGroup.Name = "arrangementRadioGroup"
        arrangementRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        arrangementRadioGroup.Properties.Appearance.Options.UseBackColor = True
        arrangementRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        arrangementRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "Automatische Anordnung"), New DevExpress.XtraEditors.Controls.RadioGroupItem(False, "Manuelle Anordnung")})
        arrangementRadioGroup.Size = New System.Drawing.Size(334, 30)
        arrangementRadioGroup.TabIndex = 19
        ' 
        ' PanelControl1
        ' 
        PanelControl1.Controls.Add(TableLayoutPanel1)
        PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        PanelControl1.Location = New System.Drawing.Point(0, 0)
        PanelControl1.Name = "PanelControl1"
        PanelControl1.Size = New System.Drawing.Size(421, 770)
        PanelControl1.TabIndex = 1
        ' 
        ' ArrangementControl2
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        AutoScroll = True
        AutoScrollMinSize = New System.Drawing.Size(360, 0)
        Controls.Add(PanelControl1)
        Name = "ArrangementControl2"
        Size = New System.Drawing.Size(421, 770)
        TableLayoutPanel1.ResumeLayout(False)
        CType(slotDiffusersControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        slotDiffusersControlGroup.ResumeLayout(False)
        TableLayoutPanel3.ResumeLayout(False)
        TableLayoutPanel3.PerformLayout()
        CType(spreadingRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(orientationRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(gridTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        gridTabControl.ResumeLayout(False)
        withGridTabPage.ResumeLayout(False)
        withGridTabPage.PerformLayout()
        withoutGridTabPage.ResumeLayout(False)
        withoutGridTabPage.PerformLayout()
        CType(arrangementRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        PanelControl1.ResumeLayout(False)
        ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents arrangementRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents slotDiffusersControlGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents orientationRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents spreadingRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents gridTabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents withGridTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents arrangementWithGridControl As ArrangementWithGridControl2
    Friend WithEvents withoutGridTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents arrangementWithoutGridControl As ArrangementWithGridControl2
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents lcOrientation As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lcSpreading As DevExpress.XtraEditors.LabelControl
End Class
