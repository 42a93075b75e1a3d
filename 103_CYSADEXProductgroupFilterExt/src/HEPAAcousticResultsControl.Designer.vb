<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HEPAAcousticResultsControl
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
        Me.ExtractAirListView = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabPage1 = New DevExpress.XtraTab.XtraTabPage()
        Me.NoDataLabel = New System.Windows.Forms.Label()
        Me.SupplyAirTab = New DevExpress.XtraTab.XtraTabPage()
        Me.SupplyAirListView = New System.Windows.Forms.ListView()
        Me.ExtractAirTab = New DevExpress.XtraTab.XtraTabPage()
        Me.ListView1 = New System.Windows.Forms.ListView()
        CType(Me.ExtractAirListView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ExtractAirListView.SuspendLayout()
        Me.XtraTabPage1.SuspendLayout()
        Me.SupplyAirTab.SuspendLayout()
        Me.ExtractAirTab.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExtractAirListView
        '
        Me.ExtractAirListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExtractAirListView.Location = New System.Drawing.Point(0, 0)
        Me.ExtractAirListView.Name = "ExtractAirListView"
        Me.ExtractAirListView.SelectedTabPage = Me.XtraTabPage1
        Me.ExtractAirListView.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[True]
        Me.ExtractAirListView.Size = New System.Drawing.Size(417, 267)
        Me.ExtractAirListView.TabIndex = 0
        Me.ExtractAirListView.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabPage1, Me.SupplyAirTab, Me.ExtractAirTab})
        '
        'XtraTabPage1
        '
        Me.XtraTabPage1.Controls.Add(Me.NoDataLabel)
        Me.XtraTabPage1.Name = "XtraTabPage1"
        Me.XtraTabPage1.Size = New System.Drawing.Size(411, 239)
        Me.XtraTabPage1.Text = "No Air"
        '
        'NoDataLabel
        '
        Me.NoDataLabel.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NoDataLabel.AutoSize = True
        Me.NoDataLabel.Location = New System.Drawing.Point(183, 114)
        Me.NoDataLabel.Name = "NoDataLabel"
        Me.NoDataLabel.Size = New System.Drawing.Size(45, 13)
        Me.NoDataLabel.TabIndex = 0
        Me.NoDataLabel.Text = "No data"
        Me.NoDataLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SupplyAirTab
        '
        Me.SupplyAirTab.Controls.Add(Me.SupplyAirListView)
        Me.SupplyAirTab.Name = "SupplyAirTab"
        Me.SupplyAirTab.Size = New System.Drawing.Size(411, 239)
        Me.SupplyAirTab.Text = "Supply Air"
        '
        'SupplyAirListView
        '
        Me.SupplyAirListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SupplyAirListView.Location = New System.Drawing.Point(0, 0)
        Me.SupplyAirListView.Name = "SupplyAirListView"
        Me.SupplyAirListView.Size = New System.Drawing.Size(411, 239)
        Me.SupplyAirListView.TabIndex = 0
        Me.SupplyAirListView.UseCompatibleStateImageBehavior = False
        Me.SupplyAirListView.View = System.Windows.Forms.View.Details
        '
        'ExtractAirTab
        '
        Me.ExtractAirTab.Controls.Add(Me.ListView1)
        Me.ExtractAirTab.Name = "ExtractAirTab"
        Me.ExtractAirTab.Size = New System.Drawing.Size(411, 239)
        Me.ExtractAirTab.Text = "Extract Air"
        '
        'ListView1
        '
        Me.ListView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListView1.Location = New System.Drawing.Point(0, 0)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(411, 239)
        Me.ListView1.TabIndex = 1
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'HEPAAcousticResultsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ExtractAirListView)
        Me.Name = "HEPAAcousticResultsControl"
        Me.Size = New System.Drawing.Size(417, 267)
        CType(Me.ExtractAirListView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ExtractAirListView.ResumeLayout(False)
        Me.XtraTabPage1.ResumeLayout(False)
        Me.XtraTabPage1.PerformLayout()
        Me.SupplyAirTab.ResumeLayout(False)
        Me.ExtractAirTab.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ExtractAirListView As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabPage1 As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents SupplyAirTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents SupplyAirListView As System.Windows.Forms.ListView
    Friend WithEvents ExtractAirTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents NoDataLabel As System.Windows.Forms.Label
End Class
