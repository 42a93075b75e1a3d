Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Core.Forms
Imports Tools.Interchange

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JetNozzleExtAcousticResults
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
        Me.grpAcousticResults = New GroupControl()
        Me.XtraTabAcousticResults = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabBranchConnection = New DevExpress.XtraTab.XtraTabPage()
        Me.GridAcousticResultBranch = New DevExpress.XtraGrid.GridControl()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PanelControl2 = New PanelControl()
        Me.inpK1 = New InputControl()
        Me.inpK2 = New InputControl()
        Me.XtraTabAxialConnection = New DevExpress.XtraTab.XtraTabPage()
        Me.GridAcousticResultAxial = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PanelControl1 = New PanelControl()
        CType(Me.grpAcousticResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAcousticResults.SuspendLayout()
        CType(Me.XtraTabAcousticResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabAcousticResults.SuspendLayout()
        Me.XtraTabBranchConnection.SuspendLayout()
        CType(Me.GridAcousticResultBranch, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        Me.XtraTabAxialConnection.SuspendLayout()
        CType(Me.GridAcousticResultAxial, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpAcousticResults
        '
        Me.grpAcousticResults.Controls.Add(Me.XtraTabAcousticResults)
        Me.grpAcousticResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAcousticResults.Location = New System.Drawing.Point(0, 0)
        Me.grpAcousticResults.Name = "grpAcousticResults"
        Me.grpAcousticResults.Size = New System.Drawing.Size(383, 351)
        Me.grpAcousticResults.TabIndex = 0
        Me.grpAcousticResults.Text = "Acoustic results"
        '
        'XtraTabAcousticResults
        '
        Me.XtraTabAcousticResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabAcousticResults.Location = New System.Drawing.Point(2, 21)
        Me.XtraTabAcousticResults.Name = "XtraTabAcousticResults"
        Me.XtraTabAcousticResults.SelectedTabPage = Me.XtraTabBranchConnection
        Me.XtraTabAcousticResults.Size = New System.Drawing.Size(379, 328)
        Me.XtraTabAcousticResults.TabIndex = 0
        Me.XtraTabAcousticResults.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabAxialConnection, Me.XtraTabBranchConnection})
        '
        'XtraTabBranchConnection
        '
        Me.XtraTabBranchConnection.Controls.Add(Me.GridAcousticResultBranch)
        Me.XtraTabBranchConnection.Controls.Add(Me.PanelControl2)
        Me.XtraTabBranchConnection.Name = "XtraTabBranchConnection"
        Me.XtraTabBranchConnection.Size = New System.Drawing.Size(373, 300)
        Me.XtraTabBranchConnection.Text = "Branch Installation"
        '
        'GridAcousticResultBranch
        '
        Me.GridAcousticResultBranch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridAcousticResultBranch.Location = New System.Drawing.Point(0, 48)
        Me.GridAcousticResultBranch.MainView = Me.GridView2
        Me.GridAcousticResultBranch.Name = "GridAcousticResultBranch"
        Me.GridAcousticResultBranch.Size = New System.Drawing.Size(373, 252)
        Me.GridAcousticResultBranch.TabIndex = 2
        Me.GridAcousticResultBranch.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView2})
        '
        'GridView2
        '
        Me.GridView2.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn5, Me.GridColumn6, Me.GridColumn7, Me.GridColumn8})
        Me.GridView2.GridControl = Me.GridAcousticResultBranch
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsBehavior.ReadOnly = True
        Me.GridView2.OptionsView.ShowGroupPanel = False
        '
        'GridColumn5
        '
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 0
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "Cooling"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 1
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "Heating"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 2
        '
        'GridColumn8
        '
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 3
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.inpK1)
        Me.PanelControl2.Controls.Add(Me.inpK2)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl2.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(373, 48)
        Me.PanelControl2.TabIndex = 0
        '
        'inpK1
        '
        Me.inpK1.CommentID = ""
        Me.inpK1.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpK1.ExtendedRangeMax = Nothing
        Me.inpK1.ExtendedRangeMin = Nothing
        Me.inpK1.InputWidth = 80.0!
        Me.inpK1.LabelID = "v\K1"
        Me.inpK1.LabelIsVisible = False
        Me.inpK1.LabelWidth = 100.0!
        Me.inpK1.Location = New System.Drawing.Point(2, 26)
        Me.inpK1.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpK1.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpK1.Name = "inpK1"
        Me.inpK1.RangeWidth = 75.0!
        Me.inpK1.Size = New System.Drawing.Size(369, 24)
        Me.inpK1.SpezChar = ""
        Me.inpK1.StandardValues = Nothing
        Me.inpK1.StandardValuesExclusive = False
        Me.inpK1.TabIndex = 4
        Me.inpK1.TextInputBorderStyle = BorderStyles.Default
        Me.inpK1.Tooltip = ""
        Me.inpK1.ToolTipIcon = ToolTipIconType.WindowsLogo
        Me.inpK1.Unit = clsUnits.eUnit.Unknown
        Me.inpK1.UnitWidth = 50.0!
        '
        'inpK2
        '
        Me.inpK2.CommentID = ""
        Me.inpK2.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpK2.ExtendedRangeMax = Nothing
        Me.inpK2.ExtendedRangeMin = Nothing
        Me.inpK2.InputWidth = 80.0!
        Me.inpK2.LabelID = "v\K2"
        Me.inpK2.LabelIsVisible = False
        Me.inpK2.LabelWidth = 100.0!
        Me.inpK2.Location = New System.Drawing.Point(2, 2)
        Me.inpK2.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpK2.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpK2.Name = "inpK2"
        Me.inpK2.RangeWidth = 75.0!
        Me.inpK2.Size = New System.Drawing.Size(369, 24)
        Me.inpK2.SpezChar = ""
        Me.inpK2.StandardValues = Nothing
        Me.inpK2.StandardValuesExclusive = False
        Me.inpK2.TabIndex = 3
        Me.inpK2.TextInputBorderStyle = BorderStyles.Default
        Me.inpK2.Tooltip = ""
        Me.inpK2.ToolTipIcon = ToolTipIconType.WindowsLogo
        Me.inpK2.Unit = clsUnits.eUnit.Unknown
        Me.inpK2.UnitWidth = 50.0!
        '
        'XtraTabAxialConnection
        '
        Me.XtraTabAxialConnection.Controls.Add(Me.GridAcousticResultAxial)
        Me.XtraTabAxialConnection.Controls.Add(Me.PanelControl1)
        Me.XtraTabAxialConnection.Name = "XtraTabAxialConnection"
        Me.XtraTabAxialConnection.Size = New System.Drawing.Size(373, 300)
        Me.XtraTabAxialConnection.Text = "Axial Installation"
        '
        'GridAcousticResultAxial
        '
        Me.GridAcousticResultAxial.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridAcousticResultAxial.Location = New System.Drawing.Point(0, 48)
        Me.GridAcousticResultAxial.MainView = Me.GridView1
        Me.GridAcousticResultAxial.Name = "GridAcousticResultAxial"
        Me.GridAcousticResultAxial.Size = New System.Drawing.Size(373, 252)
        Me.GridAcousticResultAxial.TabIndex = 1
        Me.GridAcousticResultAxial.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn4})
        Me.GridView1.GridControl = Me.GridAcousticResultAxial
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsBehavior.ReadOnly = True
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'GridColumn1
        '
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "Cooling"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Heating"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 2
        '
        'GridColumn4
        '
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 3
        '
        'PanelControl1
        '
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(373, 48)
        Me.PanelControl1.TabIndex = 0
        '
        'JetNozzleExtAcousticResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpAcousticResults)
        Me.Name = "JetNozzleExtAcousticResults"
        Me.Size = New System.Drawing.Size(383, 351)
        CType(Me.grpAcousticResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAcousticResults.ResumeLayout(False)
        CType(Me.XtraTabAcousticResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabAcousticResults.ResumeLayout(False)
        Me.XtraTabBranchConnection.ResumeLayout(False)
        CType(Me.GridAcousticResultBranch, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.XtraTabAxialConnection.ResumeLayout(False)
        CType(Me.GridAcousticResultAxial, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpAcousticResults As GroupControl
    Friend WithEvents XtraTabAcousticResults As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabAxialConnection As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl1 As PanelControl
    Friend WithEvents XtraTabBranchConnection As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents GridAcousticResultBranch As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn5 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn6 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn7 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn8 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents PanelControl2 As PanelControl
    Friend WithEvents inpK2 As InputControl
    Friend WithEvents GridAcousticResultAxial As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridColumn1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn2 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn3 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridColumn4 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents inpK1 As InputControl
End Class
