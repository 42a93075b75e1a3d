<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class XCubeResultEffiziencyControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        Me.RemoveEventHandler()
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(XCubeResultEffiziencyControl))
        Me.gridResultProperties = New DevExpress.XtraGrid.GridControl()
        Me.propertiesGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.tlpResultProperties = New System.Windows.Forms.TableLayoutPanel()
        Me.EuroventLogo = New CYSADEX.Core.Forms.EuroventLogo()
        Me.lbEcoDesign2016 = New DevExpress.XtraEditors.LabelControl()
        Me.lbEcoDesign2018 = New DevExpress.XtraEditors.LabelControl()
        Me.LbCtrlXCubeCofiguratorRemark = New DevExpress.XtraEditors.LabelControl()
        Me.EfficiencyLogo = New CYSADEX.Core.Forms.EfficiencyLogo()
        Me.tblRemarks = New System.Windows.Forms.TableLayoutPanel()
        Me.LBcTRltRemark = New DevExpress.XtraEditors.LabelControl()
        CType(Me.gridResultProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.propertiesGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpResultProperties.SuspendLayout()
        Me.tblRemarks.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridResultProperties
        '
        Me.tlpResultProperties.SetColumnSpan(Me.gridResultProperties, 4)
        Me.gridResultProperties.Location = New System.Drawing.Point(3, 3)
        Me.gridResultProperties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.gridResultProperties.MainView = Me.propertiesGridView
        Me.gridResultProperties.Name = "gridResultProperties"
        Me.gridResultProperties.Size = New System.Drawing.Size(461, 312)
        Me.gridResultProperties.TabIndex = 0
        Me.gridResultProperties.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.propertiesGridView})
        '
        'propertiesGridView
        '
        Me.propertiesGridView.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.propertiesGridView.GridControl = Me.gridResultProperties
        Me.propertiesGridView.Name = "propertiesGridView"
        Me.propertiesGridView.OptionsView.ShowColumnHeaders = False
        Me.propertiesGridView.OptionsView.ShowGroupPanel = False
        Me.propertiesGridView.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.propertiesGridView.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'tlpResultProperties
        '
        Me.tlpResultProperties.AutoSize = True
        Me.tlpResultProperties.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpResultProperties.ColumnCount = 4
        Me.tlpResultProperties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpResultProperties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpResultProperties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpResultProperties.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpResultProperties.Controls.Add(Me.EuroventLogo, 2, 1)
        Me.tlpResultProperties.Controls.Add(Me.gridResultProperties, 0, 0)
        Me.tlpResultProperties.Controls.Add(Me.lbEcoDesign2016, 1, 2)
        Me.tlpResultProperties.Controls.Add(Me.lbEcoDesign2018, 3, 2)
        Me.tlpResultProperties.Controls.Add(Me.EfficiencyLogo, 3, 1)
        Me.tlpResultProperties.Controls.Add(Me.tblRemarks, 0, 1)
        Me.tlpResultProperties.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpResultProperties.Location = New System.Drawing.Point(0, 0)
        Me.tlpResultProperties.Name = "tlpResultProperties"
        Me.tlpResultProperties.RowCount = 3
        Me.tlpResultProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpResultProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 95.0!))
        Me.tlpResultProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpResultProperties.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpResultProperties.Size = New System.Drawing.Size(1031, 592)
        Me.tlpResultProperties.TabIndex = 5
        '
        'EuroventLogo
        '
        Me.EuroventLogo.BackColor = System.Drawing.Color.White
        Me.EuroventLogo.Class = CYSADEX.Core.Forms.EuroventClass.KeineClass
        Me.EuroventLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EuroventLogo.Location = New System.Drawing.Point(851, 477)
        Me.EuroventLogo.Margin = New System.Windows.Forms.Padding(0)
        Me.EuroventLogo.Name = "EuroventLogo"
        Me.EuroventLogo.Size = New System.Drawing.Size(90, 95)
        Me.EuroventLogo.TabIndex = 10
        Me.EuroventLogo.Visible = False
        '
        'lbEcoDesign2016
        '
        Me.lbEcoDesign2016.Appearance.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.lbEcoDesign2016.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lbEcoDesign2016.Appearance.Image = My.Resources.Resources.CheckBoxHS
        Me.lbEcoDesign2016.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lbEcoDesign2016.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbEcoDesign2016.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.tlpResultProperties.SetColumnSpan(Me.lbEcoDesign2016, 2)
        Me.lbEcoDesign2016.Dock = System.Windows.Forms.DockStyle.Right
        Me.lbEcoDesign2016.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.RightCenter
        Me.lbEcoDesign2016.Location = New System.Drawing.Point(832, 573)
        Me.lbEcoDesign2016.Margin = New System.Windows.Forms.Padding(1, 1, 0, 1)
        Me.lbEcoDesign2016.Name = "lbEcoDesign2016"
        Me.lbEcoDesign2016.Size = New System.Drawing.Size(109, 20)
        Me.lbEcoDesign2016.TabIndex = 14
        Me.lbEcoDesign2016.Text = "Eco design    2016"
        '
        'lbEcoDesign2018
        '
        Me.lbEcoDesign2018.Appearance.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.lbEcoDesign2018.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lbEcoDesign2018.Appearance.Image = CType(resources.GetObject("lbEcoDesign2018.Appearance.Image"), System.Drawing.Image)
        Me.lbEcoDesign2018.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.[Near]
        Me.lbEcoDesign2018.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.lbEcoDesign2018.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lbEcoDesign2018.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbEcoDesign2018.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.RightCenter
        Me.lbEcoDesign2018.Location = New System.Drawing.Point(952, 573)
        Me.lbEcoDesign2018.Margin = New System.Windows.Forms.Padding(11, 1, 8, 1)
        Me.lbEcoDesign2018.Name = "lbEcoDesign2018"
        Me.lbEcoDesign2018.Size = New System.Drawing.Size(71, 20)
        Me.lbEcoDesign2018.TabIndex = 15
        Me.lbEcoDesign2018.Text = " 2018"
        '
        'LbCtrlXCubeCofiguratorRemark
        '
        Me.LbCtrlXCubeCofiguratorRemark.Appearance.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.LbCtrlXCubeCofiguratorRemark.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LbCtrlXCubeCofiguratorRemark.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LbCtrlXCubeCofiguratorRemark.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LbCtrlXCubeCofiguratorRemark.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LbCtrlXCubeCofiguratorRemark.Location = New System.Drawing.Point(3, 3)
        Me.LbCtrlXCubeCofiguratorRemark.Name = "LbCtrlXCubeCofiguratorRemark"
        Me.LbCtrlXCubeCofiguratorRemark.Size = New System.Drawing.Size(839, 12)
        Me.LbCtrlXCubeCofiguratorRemark.TabIndex = 9
        Me.LbCtrlXCubeCofiguratorRemark.Text = "LbCtrlXCubeCofiguratorRemark"
        '
        'EfficiencyLogo
        '
        Me.EfficiencyLogo.BackColor = System.Drawing.Color.White
        Me.EfficiencyLogo.Class = CYSADEX.Core.Forms.EfficiencyClass.B
        Me.EfficiencyLogo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfficiencyLogo.Location = New System.Drawing.Point(946, 484)
        Me.EfficiencyLogo.Margin = New System.Windows.Forms.Padding(5, 7, 5, 8)
        Me.EfficiencyLogo.Name = "EfficiencyLogo"
        Me.EfficiencyLogo.Size = New System.Drawing.Size(80, 80)
        Me.EfficiencyLogo.TabIndex = 7
        Me.EfficiencyLogo.Visible = False
        '
        'tblRemarks
        '
        Me.tblRemarks.AutoSize = True
        Me.tblRemarks.ColumnCount = 1
        Me.tlpResultProperties.SetColumnSpan(Me.tblRemarks, 2)
        Me.tblRemarks.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblRemarks.Controls.Add(Me.LBcTRltRemark, 0, 1)
        Me.tblRemarks.Controls.Add(Me.LbCtrlXCubeCofiguratorRemark, 0, 0)
        Me.tblRemarks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tblRemarks.Location = New System.Drawing.Point(3, 480)
        Me.tblRemarks.Name = "tblRemarks"
        Me.tblRemarks.RowCount = 2
        Me.tblRemarks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblRemarks.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tblRemarks.Size = New System.Drawing.Size(845, 89)
        Me.tblRemarks.TabIndex = 16
        '
        'LBcTRltRemark
        '
        Me.LBcTRltRemark.Appearance.Font = New System.Drawing.Font("Tahoma", 7.25!)
        Me.LBcTRltRemark.Appearance.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.LBcTRltRemark.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.LBcTRltRemark.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LBcTRltRemark.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LBcTRltRemark.Location = New System.Drawing.Point(3, 47)
        Me.LBcTRltRemark.Name = "LBcTRltRemark"
        Me.LBcTRltRemark.Size = New System.Drawing.Size(839, 12)
        Me.LBcTRltRemark.TabIndex = 15
        Me.LBcTRltRemark.Text = "RltRemark"
        '
        'XCubeResultEffiziencyControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.Controls.Add(Me.tlpResultProperties)
        Me.Name = "XCubeResultEffiziencyControl"
        Me.Size = New System.Drawing.Size(1031, 592)
        CType(Me.gridResultProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.propertiesGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpResultProperties.ResumeLayout(False)
        Me.tlpResultProperties.PerformLayout()
        Me.tblRemarks.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gridResultProperties As DevExpress.XtraGrid.GridControl
    Friend WithEvents propertiesGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tlpResultProperties As TableLayoutPanel
    Friend WithEvents EfficiencyLogo As CYSADEX.Core.Forms.EfficiencyLogo
    Friend WithEvents LbCtrlXCubeCofiguratorRemark As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbEcoDesign2016 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbEcoDesign2018 As DevExpress.XtraEditors.LabelControl
    Private WithEvents EuroventLogo As CYSADEX.Core.Forms.EuroventLogo
    Friend WithEvents tblRemarks As TableLayoutPanel
    Friend WithEvents LBcTRltRemark As DevExpress.XtraEditors.LabelControl
End Class
