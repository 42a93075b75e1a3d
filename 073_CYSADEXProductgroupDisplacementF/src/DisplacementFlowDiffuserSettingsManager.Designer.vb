<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DisplacementFlowDiffuserSettingsManager
    Inherits System.Windows.Forms.Form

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
        Me.TabPageDisplFlowDiffSettings = New System.Windows.Forms.TabPage()
        Me.dummyTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.grbHeight = New System.Windows.Forms.GroupBox()
        Me.grbAirDensity = New System.Windows.Forms.GroupBox()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.TabControlDisplacemFlDiff = New System.Windows.Forms.TabControl()
        Me.TabPageDisplFlowDiffSettings.SuspendLayout()
        CType(Me.dummyTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControlDisplacemFlDiff.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabPageDisplFlowDiffSettings
        '
        Me.TabPageDisplFlowDiffSettings.Controls.Add(Me.dummyTextEdit)
        Me.TabPageDisplFlowDiffSettings.Controls.Add(Me.grbHeight)
        Me.TabPageDisplFlowDiffSettings.Controls.Add(Me.grbAirDensity)
        Me.TabPageDisplFlowDiffSettings.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDisplFlowDiffSettings.Name = "TabPageDisplFlowDiffSettings"
        Me.TabPageDisplFlowDiffSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDisplFlowDiffSettings.Size = New System.Drawing.Size(534, 375)
        Me.TabPageDisplFlowDiffSettings.TabIndex = 3
        Me.TabPageDisplFlowDiffSettings.Text = "Displacement Flowdiffusers"
        '
        'dummyTextEdit
        '
        Me.dummyTextEdit.Location = New System.Drawing.Point(80, 225)
        Me.dummyTextEdit.Margin = New System.Windows.Forms.Padding(2)
        Me.dummyTextEdit.Name = "dummyTextEdit"
        Me.dummyTextEdit.Properties.Mask.EditMask = "n2"
        Me.dummyTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.dummyTextEdit.Size = New System.Drawing.Size(28, 20)
        Me.dummyTextEdit.TabIndex = 7
        Me.dummyTextEdit.Visible = False
        '
        'grbHeight
        '
        Me.grbHeight.Location = New System.Drawing.Point(138, 102)
        Me.grbHeight.Name = "grbHeight"
        Me.grbHeight.Padding = New System.Windows.Forms.Padding(8, 3, 3, 3)
        Me.grbHeight.Size = New System.Drawing.Size(259, 41)
        Me.grbHeight.TabIndex = 10
        Me.grbHeight.TabStop = False
        Me.grbHeight.Text = "Height above floor"
        '
        'grbAirDensity
        '
        Me.grbAirDensity.Location = New System.Drawing.Point(138, 38)
        Me.grbAirDensity.Name = "grbAirDensity"
        Me.grbAirDensity.Padding = New System.Windows.Forms.Padding(8, 3, 3, 3)
        Me.grbAirDensity.Size = New System.Drawing.Size(259, 41)
        Me.grbAirDensity.TabIndex = 9
        Me.grbAirDensity.TabStop = False
        Me.grbAirDensity.Text = "Air-density constant"
        '
        'GridView1
        '
        Me.GridView1.Name = "GridView1"
        '
        'TabControlDisplacemFlDiff
        '
        Me.TabControlDisplacemFlDiff.Controls.Add(Me.TabPageDisplFlowDiffSettings)
        Me.TabControlDisplacemFlDiff.Location = New System.Drawing.Point(5, 13)
        Me.TabControlDisplacemFlDiff.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControlDisplacemFlDiff.Name = "TabControlDisplacemFlDiff"
        Me.TabControlDisplacemFlDiff.SelectedIndex = 0
        Me.TabControlDisplacemFlDiff.Size = New System.Drawing.Size(542, 401)
        Me.TabControlDisplacemFlDiff.TabIndex = 0
        '
        'DisplacementFlowDiffuserSettingsManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 420)
        Me.Controls.Add(Me.TabControlDisplacemFlDiff)
        Me.Name = "DisplacementFlowDiffuserSettingsManager"
        Me.Text = "DisplacementFlowDiffuserSettingsTabPage"
        Me.TabPageDisplFlowDiffSettings.ResumeLayout(False)
        CType(Me.dummyTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControlDisplacemFlDiff.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabPageDisplFlowDiffSettings As System.Windows.Forms.TabPage
    Friend WithEvents dummyTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents TabControlDisplacemFlDiff As TabControl
    Friend WithEvents grbHeight As GroupBox
    Friend WithEvents grbAirDensity As GroupBox
End Class
