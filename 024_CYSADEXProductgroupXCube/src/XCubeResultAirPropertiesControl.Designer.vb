<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class XCubeResultAirPropertiesControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XCubeResultAirPropertiesControl))
        Me.airPropertiesGridControl = New DevExpress.XtraGrid.GridControl()
        Me.airPropertiesGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.EfficiencyLogo = New CYSADEX.Core.Forms.EfficiencyLogo()
        Me.EuroventLogo = New CYSADEX.Core.Forms.EuroventLogo()
        Me.lbEcoDesign2018 = New DevExpress.XtraEditors.LabelControl()
        Me.lbEcoDesign2016 = New DevExpress.XtraEditors.LabelControl()
        Me.tblRemarks = New System.Windows.Forms.TableLayoutPanel()
        Me.lbCtrlXCubeRltRemark = New DevExpress.XtraEditors.LabelControl()
        Me.LbCtrlXCubeCofiguratorRemark = New DevExpress.XtraEditors.LabelControl()
        CType(Me.airPropertiesGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.airPropertiesGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tblRemarks.SuspendLayout()
        Me.SuspendLayout()
        '
        'airPropertiesGridControl
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.airPropertiesGridControl, 4)
        Me.airPropertiesGridControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.airPropertiesGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.airPropertiesGridControl.Location = New System.Drawing.Point(3, 3)
        Me.airPropertiesGridControl.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.airPropertiesGridControl.MainView = Me.airPropertiesGridView
        Me.airPropertiesGridControl.Name = "airPropertiesGridControl"
        Me.airPropertiesGridControl.Size = New System.Drawing.Size(1025, 373)
        Me.airPropertiesGridControl.TabIndex = 0
        Me.airPropertiesGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.airPropertiesGridView})
        '
        'airPropertiesGridView
        '
        Me.airPropertiesGridView.FooterPanelHeight = 30
        Me.airPropertiesGridView.GridControl = Me.airPropertiesGridControl
        Me.airPropertiesGridView.Name = "airPropertiesGridView"
        Me.airPropertiesGridView.OptionsView.ShowGroupPanel = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.airPropertiesGridControl, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.EfficiencyLogo, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.EuroventLogo, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbEcoDesign2018, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lbEcoDesign2016, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.tblRemarks, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1031, 496)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'EfficiencyLogo
        '
        Me.EfficiencyLogo.BackColor = System.Drawing.Color.White
        Me.EfficiencyLogo.Class = CYSADEX.Core.Forms.EfficiencyClass.A
        Me.EfficiencyLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfficiencyLogo.Location = New System.Drawing.Point(946, 386)
        Me.EfficiencyLogo.Margin = New System.Windows.Forms.Padding(5, 7, 5, 8)
        Me.EfficiencyLogo.Name = "EfficiencyLogo"
        Me.EfficiencyLogo.Size = New System.Drawing.Size(80, 80)
        Me.EfficiencyLogo.TabIndex = 6
        Me.EfficiencyLogo.Visible = False
        '
        'EuroventLogo
        '
        Me.EuroventLogo.BackColor = System.Drawing.Color.White
        Me.EuroventLogo.Class = CYSADEX.Core.Forms.EuroventClass.Modern
        Me.EuroventLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EuroventLogo.Enabled = False
        Me.EuroventLogo.Location = New System.Drawing.Point(851, 379)
        Me.EuroventLogo.Margin = New System.Windows.Forms.Padding(0)
        Me.EuroventLogo.Name = "EuroventLogo"
        Me.EuroventLogo.Size = New System.Drawing.Size(90, 95)
        Me.EuroventLogo.TabIndex = 9
        '
        'lbEcoDesign2018
        '
        Me.lbEcoDesign2018.Appearance.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.lbEcoDesign2018.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lbEcoDesign2018.Appearance.Image = CType(resources.GetObject("lbEcoDesign2018.Appearance.Image"), System.Drawing.Image)
        Me.lbEcoDesign2018.Appearance.Options.UseFont = True
        Me.lbEcoDesign2018.Appearance.Options.UseForeColor = True
        Me.lbEcoDesign2018.Appearance.Options.UseImage = True
        Me.lbEcoDesign2018.Appearance.Options.UseTextOptions = True
        Me.lbEcoDesign2018.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.lbEcoDesign2018.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbEcoDesign2018.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbEcoDesign2018.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.RightCenter
        Me.lbEcoDesign2018.Location = New System.Drawing.Point(952, 475)
        Me.lbEcoDesign2018.Margin = New System.Windows.Forms.Padding(11, 1, 8, 1)
        Me.lbEcoDesign2018.Name = "lbEcoDesign2018"
        Me.lbEcoDesign2018.Size = New System.Drawing.Size(71, 20)
        Me.lbEcoDesign2018.TabIndex = 11
        Me.lbEcoDesign2018.Text = " 2018"
        '
        'lbEcoDesign2016
        '
        Me.lbEcoDesign2016.Appearance.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.lbEcoDesign2016.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lbEcoDesign2016.Appearance.Image = My.Resources.Resources.CheckBoxHS
        Me.lbEcoDesign2016.Appearance.Options.UseFont = True
        Me.lbEcoDesign2016.Appearance.Options.UseForeColor = True
        Me.lbEcoDesign2016.Appearance.Options.UseImage = True
        Me.lbEcoDesign2016.Appearance.Options.UseTextOptions = True
        Me.lbEcoDesign2016.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lbEcoDesign2016.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbEcoDesign2016.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.TableLayoutPanel1.SetColumnSpan(Me.lbEcoDesign2016, 2)
        Me.lbEcoDesign2016.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbEcoDesign2016.Dock = System.Windows.Forms.DockStyle.Right
        Me.lbEcoDesign2016.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.RightCenter
        Me.lbEcoDesign2016.Location = New System.Drawing.Point(832, 475)
        Me.lbEcoDesign2016.Margin = New System.Windows.Forms.Padding(1, 1, 0, 1)
        Me.lbEcoDesign2016.Name = "lbEcoDesign2016"
        Me.lbEcoDesign2016.Size = New System.Drawing.Size(109, 20)
        Me.lbEcoDesign2016.TabIndex = 13
        Me.lbEcoDesign2016.Text = "Eco design    2016"
        '
        'tblRemarks
        '
        Me.tblRemarks.AutoSize = True
        Me.tblRemarks.ColumnCount = 1
        Me.TableLayoutPanel1.SetColumnSpan(Me.tblRemarks, 2)
        Me.tblRemarks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblRemarks.Controls.Add(Me.lbCtrlXCubeRltRemark, 0, 1)
        Me.tblRemarks.Controls.Add(Me.LbCtrlXCubeCofiguratorRemark, 0, 0)
        Me.tblRemarks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemarks.Location = New System.Drawing.Point(3, 382)
        Me.tblRemarks.Name = "tblRemarks"
        Me.tblRemarks.RowCount = 2
        Me.tblRemarks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblRemarks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblRemarks.Size = New System.Drawing.Size(845, 89)
        Me.tblRemarks.TabIndex = 15
        '
        'lbCtrlXCubeRltRemark
        '
        Me.lbCtrlXCubeRltRemark.Appearance.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.lbCtrlXCubeRltRemark.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lbCtrlXCubeRltRemark.Appearance.Options.UseFont = True
        Me.lbCtrlXCubeRltRemark.Appearance.Options.UseForeColor = True
        Me.lbCtrlXCubeRltRemark.Appearance.Options.UseTextOptions = True
        Me.lbCtrlXCubeRltRemark.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbCtrlXCubeRltRemark.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbCtrlXCubeRltRemark.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbCtrlXCubeRltRemark.Location = New System.Drawing.Point(3, 47)
        Me.lbCtrlXCubeRltRemark.Name = "lbCtrlXCubeRltRemark"
        Me.lbCtrlXCubeRltRemark.Size = New System.Drawing.Size(839, 39)
        Me.lbCtrlXCubeRltRemark.TabIndex = 14
        Me.lbCtrlXCubeRltRemark.Text = "RltRemark"
        Me.lbCtrlXCubeRltRemark.Visible = False
        '
        'LbCtrlXCubeCofiguratorRemark
        '
        Me.LbCtrlXCubeCofiguratorRemark.Appearance.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.LbCtrlXCubeCofiguratorRemark.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LbCtrlXCubeCofiguratorRemark.Appearance.Options.UseFont = True
        Me.LbCtrlXCubeCofiguratorRemark.Appearance.Options.UseForeColor = True
        Me.LbCtrlXCubeCofiguratorRemark.Appearance.Options.UseTextOptions = True
        Me.LbCtrlXCubeCofiguratorRemark.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LbCtrlXCubeCofiguratorRemark.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LbCtrlXCubeCofiguratorRemark.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LbCtrlXCubeCofiguratorRemark.Location = New System.Drawing.Point(3, 3)
        Me.LbCtrlXCubeCofiguratorRemark.Name = "LbCtrlXCubeCofiguratorRemark"
        Me.LbCtrlXCubeCofiguratorRemark.Size = New System.Drawing.Size(839, 38)
        Me.LbCtrlXCubeCofiguratorRemark.TabIndex = 8
        Me.LbCtrlXCubeCofiguratorRemark.Text = "XCubeCofiguratorRemark"
        '
        'XCubeResultAirPropertiesControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "XCubeResultAirPropertiesControl"
        Me.Size = New System.Drawing.Size(1031, 496)
        CType(Me.airPropertiesGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.airPropertiesGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tblRemarks.ResumeLayout(False)
        Me.tblRemarks.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents airPropertiesGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents airPropertiesGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents EfficiencyLogo As Core.Forms.EfficiencyLogo
    Friend WithEvents EuroventLogo As Core.Forms.EuroventLogo
    Friend WithEvents LbCtrlXCubeCofiguratorRemark As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbEcoDesign2018 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbEcoDesign2016 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tblRemarks As TableLayoutPanel
    Friend WithEvents lbCtrlXCubeRltRemark As DevExpress.XtraEditors.LabelControl
End Class
