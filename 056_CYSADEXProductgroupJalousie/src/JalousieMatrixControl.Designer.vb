<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JalousieMatrixControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If

        RemoveEventHandler()

        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'Required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim AppearanceObject7 As DevExpress.Utils.AppearanceObject = New DevExpress.Utils.AppearanceObject()
        Dim AppearanceObject8 As DevExpress.Utils.AppearanceObject = New DevExpress.Utils.AppearanceObject()
        Me.tabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.volumeFlowTab = New DevExpress.XtraTab.XtraTabPage()
        Me.matrixGridControl = New CYSADEX.Core.Forms.MatrixGridControl()
        Me.gridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ductVelocityTab = New DevExpress.XtraTab.XtraTabPage()
        Me.pressureDropTab = New DevExpress.XtraTab.XtraTabPage()
        Me.soundPowerLevelTab = New DevExpress.XtraTab.XtraTabPage()
        Me.weightTab = New DevExpress.XtraTab.XtraTabPage()
        CType(Me.tabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabControl.SuspendLayout()
        Me.volumeFlowTab.SuspendLayout()
        CType(Me.matrixGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tabControl
        '
        Me.tabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabControl.Location = New System.Drawing.Point(0, 0)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedTabPage = Me.volumeFlowTab
        Me.tabControl.Size = New System.Drawing.Size(695, 500)
        Me.tabControl.TabIndex = 0
        Me.tabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.volumeFlowTab, Me.ductVelocityTab, Me.pressureDropTab, Me.soundPowerLevelTab, Me.weightTab})
        '
        'volumeFlowTab
        '
        Me.volumeFlowTab.Controls.Add(Me.matrixGridControl)
        Me.volumeFlowTab.Name = "volumeFlowTab"
        Me.volumeFlowTab.Size = New System.Drawing.Size(689, 472)
        Me.volumeFlowTab.Text = "Volume flow"
        '
        'matrixGridControl
        '
        AppearanceObject7.Options.UseTextOptions = True
        AppearanceObject7.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.matrixGridControl.AppearanceCell = AppearanceObject7
        AppearanceObject8.Options.UseTextOptions = True
        AppearanceObject8.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.matrixGridControl.AppearanceHeader = AppearanceObject8
        Me.matrixGridControl.CellErrorBinding = "VolumeflowWarningMessages"
        Me.matrixGridControl.CellSelectableBinding = "IsSelectable"
        Me.matrixGridControl.CellValueBinding = "Volumeflow"
        Me.matrixGridControl.ColumnHeaderBinding = "Width"
        Me.matrixGridControl.ColumnMinWidth = 50
        Me.matrixGridControl.CrossHeader = "H/W"
        Me.matrixGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.matrixGridControl.Location = New System.Drawing.Point(0, 0)
        Me.matrixGridControl.MainView = Me.gridView
        Me.matrixGridControl.Name = "matrixGridControl"
        Me.matrixGridControl.RowHeaderBinding = "Height"
        Me.matrixGridControl.SelectedValue = Nothing
        Me.matrixGridControl.Size = New System.Drawing.Size(689, 472)
        Me.matrixGridControl.TabIndex = 7
        Me.matrixGridControl.TabStop = False
        Me.matrixGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridView})
        Me.matrixGridControl.WarningIcon = My.Resources.Resources._109_AllAnnotations_Warning_16x16_72
        '
        'gridView
        '
        Me.gridView.GridControl = Me.matrixGridControl
        Me.gridView.Name = "gridView"
        Me.gridView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.False
        Me.gridView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False
        Me.gridView.OptionsBehavior.Editable = False
        Me.gridView.OptionsBehavior.ReadOnly = True
        Me.gridView.OptionsCustomization.AllowColumnMoving = False
        Me.gridView.OptionsCustomization.AllowColumnResizing = False
        Me.gridView.OptionsCustomization.AllowFilter = False
        Me.gridView.OptionsCustomization.AllowGroup = False
        Me.gridView.OptionsCustomization.AllowQuickHideColumns = False
        Me.gridView.OptionsCustomization.AllowSort = False
        Me.gridView.OptionsDetail.EnableMasterViewMode = False
        Me.gridView.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gridView.OptionsFind.AllowFindPanel = False
        Me.gridView.OptionsLayout.Columns.AddNewColumns = False
        Me.gridView.OptionsLayout.Columns.RemoveOldColumns = False
        Me.gridView.OptionsLayout.Columns.StoreLayout = False
        Me.gridView.OptionsMenu.EnableColumnMenu = False
        Me.gridView.OptionsMenu.EnableFooterMenu = False
        Me.gridView.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridView.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.False
        '
        'ductVelocityTab
        '
        Me.ductVelocityTab.Name = "ductVelocityTab"
        Me.ductVelocityTab.Size = New System.Drawing.Size(689, 472)
        Me.ductVelocityTab.Text = "Duct air velocity"
        '
        'pressureDropTab
        '
        Me.pressureDropTab.Name = "pressureDropTab"
        Me.pressureDropTab.Size = New System.Drawing.Size(689, 472)
        Me.pressureDropTab.Text = "Pressure drop"
        '
        'soundPowerLevelTab
        '
        Me.soundPowerLevelTab.Name = "soundPowerLevelTab"
        Me.soundPowerLevelTab.Size = New System.Drawing.Size(689, 472)
        Me.soundPowerLevelTab.Text = "Sound power level"
        '
        'weightTab
        '
        Me.weightTab.Name = "weightTab"
        Me.weightTab.Size = New System.Drawing.Size(689, 472)
        Me.weightTab.Text = "Weight"
        '
        'JalousieMatrixControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tabControl)
        Me.Name = "JalousieMatrixControl"
        Me.Size = New System.Drawing.Size(695, 500)
        CType(Me.tabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabControl.ResumeLayout(False)
        Me.volumeFlowTab.ResumeLayout(False)
        CType(Me.matrixGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabControl As DevExpress.XtraTab.XtraTabControl 
    Friend WithEvents volumeFlowTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ductVelocityTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents pressureDropTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents soundPowerLevelTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents weightTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents matrixGridControl As CYSADEX.Core.Forms.MatrixGridControl
    Friend WithEvents gridView As DevExpress.XtraGrid.Views.Grid.GridView
End Class
