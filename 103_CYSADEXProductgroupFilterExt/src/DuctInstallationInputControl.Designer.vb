<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DuctInstallationInputControl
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
        selectFiltertype = New DevExpress.XtraEditors.ComboBoxEdit()
        selectFilterLabel = New DevExpress.XtraEditors.LabelControl()
        selectCombination = New DevExpress.XtraEditors.ComboBoxEdit()
        selectCombinationLabel = New DevExpress.XtraEditors.LabelControl()
        TableLayoutPanel1 = New TableLayoutPanel()
        airVolumeflowInputControl = New CYSADEX.Core.Forms.InputControl()
        CType(selectFiltertype.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(selectCombination.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' selectFiltertype
        ' 
        selectFiltertype.Dock = DockStyle.Fill
        selectFiltertype.Location = New Point(68, 3)
        selectFiltertype.Name = "selectFiltertype"
        selectFiltertype.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        selectFiltertype.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        selectFiltertype.Size = New Size(351, 20)
        selectFiltertype.TabIndex = 1
        ' 
        ' selectFilterLabel
        ' 
        selectFilterLabel.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        selectFilterLabel.Location = New Point(3, 6)
        selectFilterLabel.Name = "selectFilterLabel"
        selectFilterLabel.Size = New Size(49, 13)
        selectFilterLabel.TabIndex = 2
        selectFilterLabel.Text = "Filter type"
        ' 
        ' selectCombination
        ' 
        selectCombination.Dock = DockStyle.Fill
        selectCombination.Location = New Point(68, 29)
        selectCombination.Name = "selectCombination"
        selectCombination.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        selectCombination.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        selectCombination.Size = New Size(351, 20)
        selectCombination.TabIndex = 3
        ' 
        ' selectCombinationLabel
        ' 
        selectCombinationLabel.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        selectCombinationLabel.Location = New Point(3, 32)
        selectCombinationLabel.Name = "selectCombinationLabel"
        selectCombinationLabel.Size = New Size(59, 13)
        selectCombinationLabel.TabIndex = 4
        selectCombinationLabel.Text = "Combination"
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle())
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.Controls.Add(airVolumeflowInputControl, 0, 2)
        TableLayoutPanel1.Controls.Add(selectFilterLabel, 0, 0)
        TableLayoutPanel1.Controls.Add(selectFiltertype, 1, 0)
        TableLayoutPanel1.Controls.Add(selectCombination, 1, 1)
        TableLayoutPanel1.Controls.Add(selectCombinationLabel, 0, 1)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 3
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.Size = New Size(422, 137)
        TableLayoutPanel1.TabIndex = 5
        ' 
        ' airVolumeflowInputControl
        ' 
        airVolumeflowInputControl.AllowDrop = True
        TableLayoutPanel1.SetColumnSpan(airVolumeflowInputControl, 2)
        airVolumeflowInputControl.CommentID = ""
        airVolumeflowInputControl.ExtendedRangeMin = True
        airVolumeflowInputControl.InputWidth = 70F
        airVolumeflowInputControl.InternalValue = Double.NaN
        airVolumeflowInputControl.IsEmpty = True
        airVolumeflowInputControl.IsOptional = True
        airVolumeflowInputControl.LabelID = "Air volume flow"
        airVolumeflowInputControl.LabelWidth = 120F
        airVolumeflowInputControl.Location = New Point(3, 55)
        airVolumeflowInputControl.MaximumSize = New Size(10000, 24)
        airVolumeflowInputControl.MaxValue = 5000R
        airVolumeflowInputControl.MinimumSize = New Size(0, 24)
        airVolumeflowInputControl.MinValue = 0R
        airVolumeflowInputControl.Name = "airVolumeflowInputControl"
        airVolumeflowInputControl.NoValueProvidedText = ""
        airVolumeflowInputControl.RangeWidth = 100F
        airVolumeflowInputControl.Size = New Size(416, 24)
        airVolumeflowInputControl.StandardValues = Nothing
        airVolumeflowInputControl.StandardValuesExclusive = False
        airVolumeflowInputControl.TabIndex = 0
        airVolumeflowInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
        airVolumeflowInputControl.Tooltip = ""
        airVolumeflowInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
        airVolumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.m3_per_h
        airVolumeflowInputControl.UnitWidth = 45F
        ' 
        ' DuctInstallationInputControl
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(TableLayoutPanel1)
        Name = "DuctInstallationInputControl"
        Size = New Size(422, 137)
        CType(selectFiltertype.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(selectCombination.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        ResumeLayout(False)
    End Sub
    Friend WithEvents airVolumeflowInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents selectFiltertype As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents selectFilterLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents selectCombination As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents selectCombinationLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class
