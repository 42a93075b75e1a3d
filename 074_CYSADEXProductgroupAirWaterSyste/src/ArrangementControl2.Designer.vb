<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.gridTabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.withGridTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.arrangementWithGridControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.ArrangementWithGridControl2()
        Me.withoutGridTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.arrangementWithoutGridControl = New CYSADEX.Productgroup.AirWaterSystems.Wizards.ArrangementWithoutGridControl2()
        Me.arragementRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.orientationLayoutControlGroup = New DevExpress.XtraEditors.GroupControl()
        Me.orientationRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.spreadingLayoutControlGroup = New DevExpress.XtraEditors.GroupControl()
        Me.spreadingRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.gridTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gridTabControl.SuspendLayout()
        Me.withGridTabPage.SuspendLayout()
        Me.withoutGridTabPage.SuspendLayout()
        CType(Me.arragementRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.orientationLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.orientationLayoutControlGroup.SuspendLayout()
        CType(Me.orientationRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spreadingLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spreadingLayoutControlGroup.SuspendLayout()
        CType(Me.spreadingRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.gridTabControl, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.arragementRadioGroup, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.orientationLayoutControlGroup, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.spreadingLayoutControlGroup, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 2)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(699, 473)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'gridTabControl
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.gridTabControl, 2)
        Me.gridTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridTabControl.Location = New System.Drawing.Point(3, 121)
        Me.gridTabControl.Name = "gridTabControl"
        Me.gridTabControl.SelectedTabPage = Me.withGridTabPage
        Me.gridTabControl.Size = New System.Drawing.Size(693, 349)
        Me.gridTabControl.TabIndex = 22
        Me.gridTabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.withGridTabPage, Me.withoutGridTabPage})
        '
        'withGridTabPage
        '
        Me.withGridTabPage.AutoScroll = True
        Me.withGridTabPage.Controls.Add(Me.arrangementWithGridControl)
        Me.withGridTabPage.Name = "withGridTabPage"
        Me.withGridTabPage.Size = New System.Drawing.Size(687, 321)
        Me.withGridTabPage.Text = "Raster"
        '
        'arrangementWithGridControl
        '
        Me.arrangementWithGridControl.AutoScroll = True
        Me.arrangementWithGridControl.AutoSize = True
        Me.arrangementWithGridControl.DistanceX1 = 0R
        Me.arrangementWithGridControl.DistanceX2 = 0R
        Me.arrangementWithGridControl.DistanceY1 = 0R
        Me.arrangementWithGridControl.DistanceY2 = 0R
        Me.arrangementWithGridControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.arrangementWithGridControl.FrontLengthInLength = 0R
        Me.arrangementWithGridControl.FrontLengthInWidth = 0R
        Me.arrangementWithGridControl.IsSymmetric = False
        Me.arrangementWithGridControl.Location = New System.Drawing.Point(0, 0)
        Me.arrangementWithGridControl.Name = "arrangementWithGridControl"
        Me.arrangementWithGridControl.NumberOfGridsInLength = 0R
        Me.arrangementWithGridControl.NumberOfGridsInWidth = 0R
        Me.arrangementWithGridControl.NumberOfInLength = 0R
        Me.arrangementWithGridControl.NumberOfInWidth = 0R
        Me.arrangementWithGridControl.NumberOfRowsInLength = 0R
        Me.arrangementWithGridControl.NumberOfRowsInWidth = 0R
        Me.arrangementWithGridControl.Padding = New System.Windows.Forms.Padding(8)
        Me.arrangementWithGridControl.Size = New System.Drawing.Size(670, 601)
        Me.arrangementWithGridControl.SpacingA = 0R
        Me.arrangementWithGridControl.SpacingB = 0R
        Me.arrangementWithGridControl.TabIndex = 0
        Me.arrangementWithGridControl.WithGrid = False
        '
        'withoutGridTabPage
        '
        Me.withoutGridTabPage.AutoScroll = True
        Me.withoutGridTabPage.Controls.Add(Me.arrangementWithoutGridControl)
        Me.withoutGridTabPage.Name = "withoutGridTabPage"
        Me.withoutGridTabPage.Size = New System.Drawing.Size(687, 321)
        Me.withoutGridTabPage.Text = "Ohne Raster"
        '
        'arrangementWithoutGridControl
        '
        Me.arrangementWithoutGridControl.AutoScroll = True
        Me.arrangementWithoutGridControl.AutoSize = True
        Me.arrangementWithoutGridControl.DistanceX1 = 0R
        Me.arrangementWithoutGridControl.DistanceX2 = 0R
        Me.arrangementWithoutGridControl.DistanceY1 = 0R
        Me.arrangementWithoutGridControl.DistanceY2 = 0R
        Me.arrangementWithoutGridControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.arrangementWithoutGridControl.FrontLengthInLength = 0R
        Me.arrangementWithoutGridControl.FrontLengthInWidth = 0R
        Me.arrangementWithoutGridControl.IsSymmetric = False
        Me.arrangementWithoutGridControl.Location = New System.Drawing.Point(0, 0)
        Me.arrangementWithoutGridControl.Name = "arrangementWithoutGridControl"
        Me.arrangementWithoutGridControl.NumberOfInLength = 0R
        Me.arrangementWithoutGridControl.NumberOfInWidth = 0R
        Me.arrangementWithoutGridControl.NumberOfRowsInLength = 0R
        Me.arrangementWithoutGridControl.NumberOfRowsInWidth = 0R
        Me.arrangementWithoutGridControl.Padding = New System.Windows.Forms.Padding(8)
        Me.arrangementWithoutGridControl.Size = New System.Drawing.Size(687, 541)
        Me.arrangementWithoutGridControl.SpacingA = 0R
        Me.arrangementWithoutGridControl.SpacingB = 0R
        Me.arrangementWithoutGridControl.TabIndex = 0
        '
        'arragementRadioGroup
        '
        Me.arragementRadioGroup.AutoSizeInLayoutControl = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.arragementRadioGroup, 2)
        Me.arragementRadioGroup.Location = New System.Drawing.Point(3, 3)
        Me.arragementRadioGroup.Name = "arragementRadioGroup"
        Me.arragementRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.arragementRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.arragementRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.arragementRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "Automatische Anordnung"), New DevExpress.XtraEditors.Controls.RadioGroupItem(False, "Manuelle Anordnung")})
        Me.arragementRadioGroup.Size = New System.Drawing.Size(418, 30)
        Me.arragementRadioGroup.TabIndex = 19
        '
        'orientationLayoutControlGroup
        '
        Me.orientationLayoutControlGroup.Controls.Add(Me.orientationRadioGroup)
        Me.orientationLayoutControlGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.orientationLayoutControlGroup.Location = New System.Drawing.Point(3, 39)
        Me.orientationLayoutControlGroup.Name = "orientationLayoutControlGroup"
        Me.orientationLayoutControlGroup.Size = New System.Drawing.Size(343, 76)
        Me.orientationLayoutControlGroup.TabIndex = 20
        Me.orientationLayoutControlGroup.Text = "GroupControl1"
        Me.orientationLayoutControlGroup.UseDisabledStatePainter = False
        '
        'orientationRadioGroup
        '
        Me.orientationRadioGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.orientationRadioGroup.Location = New System.Drawing.Point(2, 21)
        Me.orientationRadioGroup.MaximumSize = New System.Drawing.Size(0, 50)
        Me.orientationRadioGroup.MinimumSize = New System.Drawing.Size(0, 50)
        Me.orientationRadioGroup.Name = "orientationRadioGroup"
        Me.orientationRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.orientationRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.orientationRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.orientationRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Quer"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Längs")})
        Me.orientationRadioGroup.Size = New System.Drawing.Size(339, 50)
        Me.orientationRadioGroup.TabIndex = 5
        '
        'spreadingLayoutControlGroup
        '
        Me.spreadingLayoutControlGroup.Controls.Add(Me.spreadingRadioGroup)
        Me.spreadingLayoutControlGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.spreadingLayoutControlGroup.Location = New System.Drawing.Point(352, 39)
        Me.spreadingLayoutControlGroup.Name = "spreadingLayoutControlGroup"
        Me.spreadingLayoutControlGroup.Size = New System.Drawing.Size(344, 76)
        Me.spreadingLayoutControlGroup.TabIndex = 21
        Me.spreadingLayoutControlGroup.Text = "GroupControl2"
        Me.spreadingLayoutControlGroup.UseDisabledStatePainter = False
        '
        'spreadingRadioGroup
        '
        Me.spreadingRadioGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.spreadingRadioGroup.Location = New System.Drawing.Point(2, 21)
        Me.spreadingRadioGroup.MaximumSize = New System.Drawing.Size(0, 50)
        Me.spreadingRadioGroup.MinimumSize = New System.Drawing.Size(0, 50)
        Me.spreadingRadioGroup.Name = "spreadingRadioGroup"
        Me.spreadingRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.spreadingRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.spreadingRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.spreadingRadioGroup.Properties.Columns = 1
        Me.spreadingRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Durchgängig"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Einzeln")})
        Me.spreadingRadioGroup.Size = New System.Drawing.Size(340, 50)
        Me.spreadingRadioGroup.TabIndex = 6
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.TableLayoutPanel1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(703, 477)
        Me.PanelControl1.TabIndex = 1
        '
        'ArrangementControl2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelControl1)
        Me.Name = "ArrangementControl2"
        Me.Size = New System.Drawing.Size(703, 477)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.gridTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gridTabControl.ResumeLayout(False)
        Me.withGridTabPage.ResumeLayout(False)
        Me.withGridTabPage.PerformLayout()
        Me.withoutGridTabPage.ResumeLayout(False)
        Me.withoutGridTabPage.PerformLayout()
        CType(Me.arragementRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.orientationLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.orientationLayoutControlGroup.ResumeLayout(False)
        CType(Me.orientationRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spreadingLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spreadingLayoutControlGroup.ResumeLayout(False)
        CType(Me.spreadingRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents arragementRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents orientationLayoutControlGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents spreadingLayoutControlGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents orientationRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents spreadingRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents gridTabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents withGridTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents arrangementWithGridControl As CYSADEX.Productgroup.AirWaterSystems.Wizards.ArrangementWithGridControl2
    Friend WithEvents withoutGridTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents arrangementWithoutGridControl As CYSADEX.Productgroup.AirWaterSystems.Wizards.ArrangementWithoutGridControl2
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl

End Class
