<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NozzleTubeDiffuserLayout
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
    Private Sub InitializeComponent()
        Me.spcMain = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.grpInput = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.IndicatorF2 = New CYSADEX.Core.Forms.Indicator()
        Me.IndicatorF1 = New CYSADEX.Core.Forms.Indicator()
        Me.IndicatorF3 = New CYSADEX.Core.Forms.Indicator()
        Me.IndicatorF4 = New CYSADEX.Core.Forms.Indicator()
        Me.IndicatorF5 = New CYSADEX.Core.Forms.Indicator()
        Me.grpMedia = New DevExpress.XtraEditors.GroupControl()
        Me.pnlConfiguration = New DevExpress.XtraEditors.PanelControl()
        Me.tabConfiguration = New DevExpress.XtraTab.XtraTabControl()
        Me.tpDiffuserView = New DevExpress.XtraTab.XtraTabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblLeftNozzle1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblMiddleNozzle1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblRightNozzle1 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlNozzlesLeft = New DevExpress.XtraEditors.PanelControl()
        Me.pnlNozzlesMiddle = New DevExpress.XtraEditors.PanelControl()
        Me.pnlNozzlesRight = New DevExpress.XtraEditors.PanelControl()
        Me.TabPage2 = New DevExpress.XtraTab.XtraTabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblLeftNozzle2 = New DevExpress.XtraEditors.LabelControl()
        Me.lblMiddleNozzle2 = New DevExpress.XtraEditors.LabelControl()
        Me.lblRightNozzle2 = New DevExpress.XtraEditors.LabelControl()
        Me.pnlAeroLeft = New DevExpress.XtraEditors.PanelControl()
        Me.pnlAeroMiddle = New DevExpress.XtraEditors.PanelControl()
        Me.pnlAeroRight = New DevExpress.XtraEditors.PanelControl()
        Me.TabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.ctlAcousticMiddle = New CYSADEX.Core.Forms.Controls.AcousticDataControl()
        Me.ctlAcousticRight = New CYSADEX.Core.Forms.Controls.AcousticDataControl()
        Me.ctlAcousticLeft = New CYSADEX.Core.Forms.Controls.AcousticDataControl()
        Me.lblLeftNozzle3 = New DevExpress.XtraEditors.LabelControl()
        Me.lblMiddleNozzle3 = New DevExpress.XtraEditors.LabelControl()
        Me.lblRightNozzle3 = New DevExpress.XtraEditors.LabelControl()
        Me.navInput = New DevExpress.XtraNavBar.NavBarControl()
        Me.NavBarGroupDiffuser = New DevExpress.XtraNavBar.NavBarGroup()
        Me.ccTubeConfig = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        Me.ccRoomData = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        Me.NavBarGroupRoomData = New DevExpress.XtraNavBar.NavBarGroup()
        Me.NavBarGroupMisc = New DevExpress.XtraNavBar.NavBarGroup()
        Me.pnlVolumeflow = New DevExpress.XtraEditors.PanelControl()
        Me.mvwMedia = New CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer()
        CType(Me.spcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpInput.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.grpMedia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlConfiguration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlConfiguration.SuspendLayout()
        CType(Me.tabConfiguration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabConfiguration.SuspendLayout()
        Me.tpDiffuserView.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.pnlNozzlesLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlNozzlesMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlNozzlesRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pnlAeroLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlAeroMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlAeroRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        CType(Me.navInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navInput.SuspendLayout()
        CType(Me.pnlVolumeflow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'spcMain
        '
        Me.spcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spcMain.Location = New System.Drawing.Point(0, 0)
        Me.spcMain.Name = "spcMain"
        Me.spcMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.TableLayoutPanel2)
        Me.spcMain.Panel1MinSize = 286
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.pnlConfiguration)
        Me.spcMain.Panel2MinSize = 200
        Me.spcMain.Size = New System.Drawing.Size(893, 590)
        Me.spcMain.SplitterDistance = 310
        Me.spcMain.TabIndex = 1
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 324.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.grpInput, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.grpMedia, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(893, 310)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'grpInput
        '
        Me.grpInput.Controls.Add(Me.TableLayoutPanel4)
        Me.grpInput.Location = New System.Drawing.Point(3, 3)
        Me.grpInput.Name = "grpInput"
        Me.grpInput.Size = New System.Drawing.Size(200, 256)
        Me.grpInput.TabIndex = 0
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 5
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.IndicatorF2, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.IndicatorF1, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.IndicatorF3, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.IndicatorF4, 3, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.IndicatorF5, 4, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(2, 210)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(196, 44)
        Me.TableLayoutPanel4.TabIndex = 4
        '
        'IndicatorF2
        '
        Me.IndicatorF2.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IndicatorF2.Appearance.Options.UseForeColor = True
        Me.IndicatorF2.CaptionToolTip = "ToolTip"
        Me.IndicatorF2.Color = System.Drawing.Color.Red
        Me.IndicatorF2.Location = New System.Drawing.Point(42, 3)
        Me.IndicatorF2.Name = "IndicatorF2"
        Me.IndicatorF2.Padding = New System.Windows.Forms.Padding(4)
        Me.IndicatorF2.Size = New System.Drawing.Size(33, 38)
        Me.IndicatorF2.TabIndex = 4
        Me.IndicatorF2.ToolTip = "ToolTip"
        Me.IndicatorF2.Value = 50
        '
        'IndicatorF1
        '
        Me.IndicatorF1.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IndicatorF1.Appearance.Options.UseForeColor = True
        Me.IndicatorF1.CaptionToolTip = "ToolTip"
        Me.IndicatorF1.Color = System.Drawing.Color.Red
        Me.IndicatorF1.Location = New System.Drawing.Point(3, 3)
        Me.IndicatorF1.Name = "IndicatorF1"
        Me.IndicatorF1.Padding = New System.Windows.Forms.Padding(4)
        Me.IndicatorF1.Size = New System.Drawing.Size(33, 38)
        Me.IndicatorF1.TabIndex = 0
        Me.IndicatorF1.ToolTip = "ToolTip"
        Me.IndicatorF1.Value = 50
        '
        'IndicatorF3
        '
        Me.IndicatorF3.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IndicatorF3.Appearance.Options.UseForeColor = True
        Me.IndicatorF3.CaptionToolTip = "ToolTip"
        Me.IndicatorF3.Color = System.Drawing.Color.Red
        Me.IndicatorF3.Location = New System.Drawing.Point(81, 3)
        Me.IndicatorF3.Name = "IndicatorF3"
        Me.IndicatorF3.Padding = New System.Windows.Forms.Padding(4)
        Me.IndicatorF3.Size = New System.Drawing.Size(33, 38)
        Me.IndicatorF3.TabIndex = 1
        Me.IndicatorF3.ToolTip = "ToolTip"
        Me.IndicatorF3.Value = 50
        '
        'IndicatorF4
        '
        Me.IndicatorF4.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IndicatorF4.Appearance.Options.UseForeColor = True
        Me.IndicatorF4.CaptionToolTip = "ToolTip"
        Me.IndicatorF4.Color = System.Drawing.Color.Red
        Me.IndicatorF4.Location = New System.Drawing.Point(120, 3)
        Me.IndicatorF4.Name = "IndicatorF4"
        Me.IndicatorF4.Padding = New System.Windows.Forms.Padding(4)
        Me.IndicatorF4.Size = New System.Drawing.Size(33, 38)
        Me.IndicatorF4.TabIndex = 2
        Me.IndicatorF4.ToolTip = "ToolTip"
        Me.IndicatorF4.Value = 50
        '
        'IndicatorF5
        '
        Me.IndicatorF5.Appearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IndicatorF5.Appearance.Options.UseForeColor = True
        Me.IndicatorF5.CaptionToolTip = "ToolTip"
        Me.IndicatorF5.Color = System.Drawing.Color.Red
        Me.IndicatorF5.Location = New System.Drawing.Point(159, 3)
        Me.IndicatorF5.Name = "IndicatorF5"
        Me.IndicatorF5.Padding = New System.Windows.Forms.Padding(4)
        Me.IndicatorF5.Size = New System.Drawing.Size(34, 38)
        Me.IndicatorF5.TabIndex = 3
        Me.IndicatorF5.ToolTip = "ToolTip"
        Me.IndicatorF5.Value = 50
        '
        'grpMedia
        '
        Me.grpMedia.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpMedia.Location = New System.Drawing.Point(572, 3)
        Me.grpMedia.Name = "grpMedia"
        Me.grpMedia.Size = New System.Drawing.Size(318, 256)
        Me.grpMedia.TabIndex = 1
        '
        'pnlConfiguration
        '
        Me.pnlConfiguration.Appearance.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.pnlConfiguration.Appearance.Options.UseBackColor = True
        Me.pnlConfiguration.Controls.Add(Me.tabConfiguration)
        Me.pnlConfiguration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlConfiguration.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfiguration.Name = "pnlConfiguration"
        Me.pnlConfiguration.Size = New System.Drawing.Size(893, 276)
        Me.pnlConfiguration.TabIndex = 0
        '
        'tabConfiguration
        '
        Me.tabConfiguration.Appearance.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.tabConfiguration.Appearance.Options.UseBackColor = True
        Me.tabConfiguration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabConfiguration.Location = New System.Drawing.Point(2, 2)
        Me.tabConfiguration.Name = "tabConfiguration"
        Me.tabConfiguration.SelectedTabPage = Me.tpDiffuserView
        Me.tabConfiguration.Size = New System.Drawing.Size(889, 272)
        Me.tabConfiguration.TabIndex = 34
        Me.tabConfiguration.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpDiffuserView, Me.TabPage2, Me.TabPage1})
        '
        'tpDiffuserView
        '
        Me.tpDiffuserView.Controls.Add(Me.TableLayoutPanel3)
        Me.tpDiffuserView.Name = "tpDiffuserView"
        Me.tpDiffuserView.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDiffuserView.Size = New System.Drawing.Size(883, 244)
        Me.tpDiffuserView.Text = "tpDiffuserView"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 7
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.lblLeftNozzle1, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lblMiddleNozzle1, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lblRightNozzle1, 5, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.pnlNozzlesLeft, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.pnlNozzlesMiddle, 3, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.pnlNozzlesRight, 5, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(877, 238)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'lblLeftNozzle1
        '
        Me.lblLeftNozzle1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblLeftNozzle1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLeftNozzle1.LineLocation = DevExpress.XtraEditors.LineLocation.Center
        Me.lblLeftNozzle1.Location = New System.Drawing.Point(23, 3)
        Me.lblLeftNozzle1.Name = "lblLeftNozzle1"
        Me.lblLeftNozzle1.Size = New System.Drawing.Size(258, 26)
        Me.lblLeftNozzle1.TabIndex = 2
        Me.lblLeftNozzle1.Text = "Left Nozzle"
        '
        'lblMiddleNozzle1
        '
        Me.lblMiddleNozzle1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMiddleNozzle1.Location = New System.Drawing.Point(307, 3)
        Me.lblMiddleNozzle1.Name = "lblMiddleNozzle1"
        Me.lblMiddleNozzle1.Size = New System.Drawing.Size(66, 13)
        Me.lblMiddleNozzle1.TabIndex = 1
        Me.lblMiddleNozzle1.Text = "MiddleNozzles"
        '
        'lblRightNozzle1
        '
        Me.lblRightNozzle1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRightNozzle1.Location = New System.Drawing.Point(591, 3)
        Me.lblRightNozzle1.Name = "lblRightNozzle1"
        Me.lblRightNozzle1.Size = New System.Drawing.Size(64, 13)
        Me.lblRightNozzle1.TabIndex = 0
        Me.lblRightNozzle1.Text = "Right Nozzles"
        '
        'pnlNozzlesLeft
        '
        Me.pnlNozzlesLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNozzlesLeft.Location = New System.Drawing.Point(23, 35)
        Me.pnlNozzlesLeft.Name = "pnlNozzlesLeft"
        Me.pnlNozzlesLeft.Size = New System.Drawing.Size(258, 200)
        Me.pnlNozzlesLeft.TabIndex = 3
        '
        'pnlNozzlesMiddle
        '
        Me.pnlNozzlesMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNozzlesMiddle.Location = New System.Drawing.Point(307, 35)
        Me.pnlNozzlesMiddle.Name = "pnlNozzlesMiddle"
        Me.pnlNozzlesMiddle.Size = New System.Drawing.Size(258, 200)
        Me.pnlNozzlesMiddle.TabIndex = 3
        '
        'pnlNozzlesRight
        '
        Me.pnlNozzlesRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNozzlesRight.Location = New System.Drawing.Point(591, 35)
        Me.pnlNozzlesRight.Name = "pnlNozzlesRight"
        Me.pnlNozzlesRight.Size = New System.Drawing.Size(258, 200)
        Me.pnlNozzlesRight.TabIndex = 3
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(883, 244)
        Me.TabPage2.Text = "TabPage2"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 7
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblLeftNozzle2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblMiddleNozzle2, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblRightNozzle2, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlAeroLeft, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlAeroMiddle, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlAeroRight, 5, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(877, 238)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'lblLeftNozzle2
        '
        Me.lblLeftNozzle2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLeftNozzle2.Location = New System.Drawing.Point(23, 3)
        Me.lblLeftNozzle2.Name = "lblLeftNozzle2"
        Me.lblLeftNozzle2.Size = New System.Drawing.Size(258, 26)
        Me.lblLeftNozzle2.TabIndex = 2
        Me.lblLeftNozzle2.Text = "Left Nozzle"
        '
        'lblMiddleNozzle2
        '
        Me.lblMiddleNozzle2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMiddleNozzle2.Location = New System.Drawing.Point(309, 3)
        Me.lblMiddleNozzle2.Name = "lblMiddleNozzle2"
        Me.lblMiddleNozzle2.Size = New System.Drawing.Size(260, 26)
        Me.lblMiddleNozzle2.TabIndex = 1
        Me.lblMiddleNozzle2.Text = "MiddleNozzles"
        '
        'lblRightNozzle2
        '
        Me.lblRightNozzle2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRightNozzle2.Location = New System.Drawing.Point(595, 3)
        Me.lblRightNozzle2.Name = "lblRightNozzle2"
        Me.lblRightNozzle2.Size = New System.Drawing.Size(260, 26)
        Me.lblRightNozzle2.TabIndex = 0
        Me.lblRightNozzle2.Text = "Right Nozzles"
        '
        'pnlAeroLeft
        '
        Me.pnlAeroLeft.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAeroLeft.Appearance.Options.UseBackColor = True
        Me.pnlAeroLeft.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.pnlAeroLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAeroLeft.Location = New System.Drawing.Point(23, 35)
        Me.pnlAeroLeft.Name = "pnlAeroLeft"
        Me.pnlAeroLeft.Size = New System.Drawing.Size(260, 204)
        Me.pnlAeroLeft.TabIndex = 3
        '
        'pnlAeroMiddle
        '
        Me.pnlAeroMiddle.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAeroMiddle.Appearance.Options.UseBackColor = True
        Me.pnlAeroMiddle.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.pnlAeroMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAeroMiddle.Location = New System.Drawing.Point(309, 35)
        Me.pnlAeroMiddle.Name = "pnlAeroMiddle"
        Me.pnlAeroMiddle.Size = New System.Drawing.Size(260, 204)
        Me.pnlAeroMiddle.TabIndex = 3
        '
        'pnlAeroRight
        '
        Me.pnlAeroRight.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.pnlAeroRight.Appearance.Options.UseBackColor = True
        Me.pnlAeroRight.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.pnlAeroRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAeroRight.Location = New System.Drawing.Point(595, 35)
        Me.pnlAeroRight.Name = "pnlAeroRight"
        Me.pnlAeroRight.Size = New System.Drawing.Size(260, 204)
        Me.pnlAeroRight.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel5)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(883, 244)
        Me.TabPage1.Text = "TabPage1"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 7
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.ctlAcousticMiddle, 3, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.ctlAcousticRight, 5, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.ctlAcousticLeft, 1, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.lblLeftNozzle3, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.lblMiddleNozzle3, 3, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.lblRightNozzle3, 5, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(877, 238)
        Me.TableLayoutPanel5.TabIndex = 1
        '
        'ctlAcousticMiddle
        '
        Me.ctlAcousticMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlAcousticMiddle.FrequencyLWValues = Nothing
        Me.ctlAcousticMiddle.Location = New System.Drawing.Point(307, 35)
        Me.ctlAcousticMiddle.Name = "ctlAcousticMiddle"
        Me.ctlAcousticMiddle.OutputFields = Nothing
        Me.ctlAcousticMiddle.OutputValues = Nothing
        Me.ctlAcousticMiddle.Size = New System.Drawing.Size(258, 200)
        Me.ctlAcousticMiddle.TabIndex = 38
        '
        'ctlAcousticRight
        '
        Me.ctlAcousticRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlAcousticRight.FrequencyLWValues = Nothing
        Me.ctlAcousticRight.Location = New System.Drawing.Point(591, 35)
        Me.ctlAcousticRight.Name = "ctlAcousticRight"
        Me.ctlAcousticRight.OutputFields = Nothing
        Me.ctlAcousticRight.OutputValues = Nothing
        Me.ctlAcousticRight.Size = New System.Drawing.Size(258, 200)
        Me.ctlAcousticRight.TabIndex = 37
        '
        'ctlAcousticLeft
        '
        Me.ctlAcousticLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ctlAcousticLeft.FrequencyLWValues = Nothing
        Me.ctlAcousticLeft.Location = New System.Drawing.Point(23, 35)
        Me.ctlAcousticLeft.Name = "ctlAcousticLeft"
        Me.ctlAcousticLeft.OutputFields = Nothing
        Me.ctlAcousticLeft.OutputValues = Nothing
        Me.ctlAcousticLeft.Size = New System.Drawing.Size(258, 200)
        Me.ctlAcousticLeft.TabIndex = 36
        '
        'lblLeftNozzle3
        '
        Me.lblLeftNozzle3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLeftNozzle3.Location = New System.Drawing.Point(23, 3)
        Me.lblLeftNozzle3.Name = "lblLeftNozzle3"
        Me.lblLeftNozzle3.Size = New System.Drawing.Size(258, 26)
        Me.lblLeftNozzle3.TabIndex = 2
        Me.lblLeftNozzle3.Text = "Left Nozzle"
        '
        'lblMiddleNozzle3
        '
        Me.lblMiddleNozzle3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblMiddleNozzle3.Location = New System.Drawing.Point(307, 3)
        Me.lblMiddleNozzle3.Name = "lblMiddleNozzle3"
        Me.lblMiddleNozzle3.Size = New System.Drawing.Size(258, 26)
        Me.lblMiddleNozzle3.TabIndex = 1
        Me.lblMiddleNozzle3.Text = "MiddleNozzles"
        '
        'lblRightNozzle3
        '
        Me.lblRightNozzle3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRightNozzle3.Location = New System.Drawing.Point(591, 3)
        Me.lblRightNozzle3.Name = "lblRightNozzle3"
        Me.lblRightNozzle3.Size = New System.Drawing.Size(258, 26)
        Me.lblRightNozzle3.TabIndex = 0
        Me.lblRightNozzle3.Text = "Right Nozzles"
        '
        'navInput
        '
        Me.navInput.ActiveGroup = Me.NavBarGroupDiffuser
        Me.navInput.Appearance.GroupBackground.BackColor = System.Drawing.SystemColors.Control
        Me.navInput.Appearance.GroupBackground.Options.UseBackColor = True
        Me.navInput.Controls.Add(Me.ccRoomData)
        Me.navInput.Controls.Add(Me.ccTubeConfig)
        Me.navInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navInput.DragDropFlags = DevExpress.XtraNavBar.NavBarDragDrop.None
        Me.navInput.ExplorerBarGroupInterval = 6
        Me.navInput.ExplorerBarGroupOuterIndent = 3
        Me.navInput.ForeColor = System.Drawing.SystemColors.WindowText
        Me.navInput.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.NavBarGroupRoomData, Me.NavBarGroupDiffuser})
        Me.navInput.Location = New System.Drawing.Point(10, 60)
        Me.navInput.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
        Me.navInput.MaximumSize = New System.Drawing.Size(0, 256)
        Me.navInput.Name = "navInput"
        Me.navInput.OptionsNavPane.ExpandedWidth = 603
        Me.navInput.Size = New System.Drawing.Size(0, 154)
        Me.navInput.SkinExplorerBarViewScrollStyle = DevExpress.XtraNavBar.SkinExplorerBarViewScrollStyle.ScrollBar
        Me.navInput.StoreDefaultPaintStyleName = True
        Me.navInput.TabIndex = 2
        Me.navInput.Text = "NavBarControl1"
        '
        'NavBarGroupDiffuser
        '
        Me.NavBarGroupDiffuser.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.NavBarGroupDiffuser.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.NavBarGroupDiffuser.AppearanceBackground.BackColor = System.Drawing.SystemColors.Control
        Me.NavBarGroupDiffuser.AppearanceBackground.BorderColor = System.Drawing.Color.Silver
        Me.NavBarGroupDiffuser.AppearanceBackground.Options.UseBackColor = True
        Me.NavBarGroupDiffuser.AppearanceBackground.Options.UseBorderColor = True
        Me.NavBarGroupDiffuser.Caption = "Düsenrohr-Konfiguration"
        Me.NavBarGroupDiffuser.ControlContainer = Me.ccTubeConfig
        Me.NavBarGroupDiffuser.Expanded = True
        Me.NavBarGroupDiffuser.GroupClientHeight = 114
        Me.NavBarGroupDiffuser.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.NavBarGroupDiffuser.Name = "NavBarGroupDiffuser"
        '
        'ccTubeConfig
        '
        Me.ccTubeConfig.Name = "ccTubeConfig"
        Me.ccTubeConfig.Padding = New System.Windows.Forms.Padding(3)
        Me.ccTubeConfig.Size = New System.Drawing.Size(572, 107)
        Me.ccTubeConfig.TabIndex = 1
        '
        'ccRoomData
        '
        Me.ccRoomData.Name = "ccRoomData"
        Me.ccRoomData.Padding = New System.Windows.Forms.Padding(3)
        Me.ccRoomData.Size = New System.Drawing.Size(572, 78)
        Me.ccRoomData.TabIndex = 2
        '
        'NavBarGroupRoomData
        '
        Me.NavBarGroupRoomData.Caption = "Raumdaten"
        Me.NavBarGroupRoomData.ControlContainer = Me.ccRoomData
        Me.NavBarGroupRoomData.Expanded = True
        Me.NavBarGroupRoomData.GroupClientHeight = 85
        Me.NavBarGroupRoomData.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.NavBarGroupRoomData.Name = "NavBarGroupRoomData"
        '
        'NavBarGroupMisc
        '
        Me.NavBarGroupMisc.Name = "NavBarGroupMisc"
        '
        'pnlVolumeflow
        '
        Me.pnlVolumeflow.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlVolumeflow.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlVolumeflow.Location = New System.Drawing.Point(10, 29)
        Me.pnlVolumeflow.Name = "pnlVolumeflow"
        Me.pnlVolumeflow.Padding = New System.Windows.Forms.Padding(12, 0, 0, 0)
        Me.pnlVolumeflow.Size = New System.Drawing.Size(603, 31)
        Me.pnlVolumeflow.TabIndex = 4
        '
        'mvwMedia
        '
        Me.mvwMedia.BackColor = System.Drawing.Color.Transparent
        Me.mvwMedia.DisposeMediaViewerDataSourceWithMediaViewer = True
        Me.mvwMedia.Dock = System.Windows.Forms.DockStyle.Top
        Me.mvwMedia.Location = New System.Drawing.Point(2, 21)
        Me.mvwMedia.Name = "mvwMedia"
        Me.mvwMedia.ShowAll = False
        Me.mvwMedia.Size = New System.Drawing.Size(320, 256)
        Me.mvwMedia.TabIndex = 21
        '
        'NozzleTubeDiffuserLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcMain)
        Me.Name = "NozzleTubeDiffuserLayout"
        Me.Size = New System.Drawing.Size(893, 590)
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel2.ResumeLayout(False)
        CType(Me.spcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcMain.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.grpInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpInput.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        CType(Me.grpMedia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlConfiguration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlConfiguration.ResumeLayout(False)
        CType(Me.tabConfiguration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabConfiguration.ResumeLayout(False)
        Me.tpDiffuserView.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.pnlNozzlesLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlNozzlesMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlNozzlesRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.pnlAeroLeft, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlAeroMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlAeroRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        CType(Me.navInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navInput.ResumeLayout(False)
        CType(Me.pnlVolumeflow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents spcMain As SplitContainer
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents grpInput As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpMedia As DevExpress.XtraEditors.GroupControl
    Friend WithEvents mvwMedia As Core.Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents tabConfiguration As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpDiffuserView As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TabPage2 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents navInput As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents ccTubeConfig As DevExpress.XtraNavBar.NavBarGroupControlContainer
    Friend WithEvents ccRoomData As DevExpress.XtraNavBar.NavBarGroupControlContainer
    Friend WithEvents NavBarGroupDiffuser As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents NavBarGroupRoomData As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents NavBarGroupMisc As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents pnlVolumeflow As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents IndicatorF1 As Core.Forms.Indicator
    Friend WithEvents IndicatorF3 As Core.Forms.Indicator
    Friend WithEvents IndicatorF4 As Core.Forms.Indicator
    Friend WithEvents IndicatorF5 As Core.Forms.Indicator
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents lblLeftNozzle1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMiddleNozzle1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRightNozzle1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlNozzlesLeft As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlNozzlesMiddle As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlNozzlesRight As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TableLayoutPanel5 As TableLayoutPanel
    Friend WithEvents ctlAcousticMiddle As Core.Forms.Controls.AcousticDataControl
    Friend WithEvents ctlAcousticRight As Core.Forms.Controls.AcousticDataControl
    Friend WithEvents ctlAcousticLeft As Core.Forms.Controls.AcousticDataControl
    Friend WithEvents lblLeftNozzle3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMiddleNozzle3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRightNozzle3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents lblLeftNozzle2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblMiddleNozzle2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRightNozzle2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlAeroMiddle As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlAeroRight As DevExpress.XtraEditors.PanelControl
    Friend WithEvents IndicatorF2 As Core.Forms.Indicator
    Friend WithEvents pnlAeroLeft As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlConfiguration As DevExpress.XtraEditors.PanelControl
End Class
