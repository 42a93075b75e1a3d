<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RoomMeasurementsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.groupControl = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.heightInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.lengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.widthInputControl = New CYSADEX.Core.Forms.InputControl()
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupControl.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'groupControl
        '
        Me.groupControl.Controls.Add(Me.TableLayoutPanel1)
        Me.groupControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.groupControl.Location = New System.Drawing.Point(0, 0)
        Me.groupControl.Name = "groupControl"
        Me.groupControl.Padding = New System.Windows.Forms.Padding(8)
        Me.groupControl.Size = New System.Drawing.Size(583, 118)
        Me.groupControl.TabIndex = 1
        Me.groupControl.Text = "Raumabmessungen"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.heightInputControl, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lengthInputControl, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.widthInputControl, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 29)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(563, 87)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'heightInputControl
        '
        Me.heightInputControl.CommentID = ""
        Me.heightInputControl.InputWidth = 80.0!
        Me.heightInputControl.LabelID = "Height"
        Me.heightInputControl.LabelWidth = 120.0!
        Me.heightInputControl.Location = New System.Drawing.Point(3, 3)
        Me.heightInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.heightInputControl.MaxValue = 3.8R
        Me.heightInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.heightInputControl.MinValue = 2.6R
        Me.heightInputControl.Name = "heightInputControl"
        Me.heightInputControl.NoValueProvidedText = ""
        Me.heightInputControl.RangeWidth = 70.0!
        Me.heightInputControl.Size = New System.Drawing.Size(341, 23)
        Me.heightInputControl.StandardValues = Nothing
        Me.heightInputControl.StandardValuesExclusive = False
        Me.heightInputControl.TabIndex = 4
        Me.heightInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.heightInputControl.Unit = Tools.Interchange.clsUnits.eUnit.lengthMeter
        Me.heightInputControl.UnitWidth = 50.0!
        '
        'lengthInputControl
        '
        Me.lengthInputControl.CommentID = ""
        Me.lengthInputControl.InputWidth = 80.0!
        Me.lengthInputControl.LabelID = "Length"
        Me.lengthInputControl.LabelWidth = 120.0!
        Me.lengthInputControl.Location = New System.Drawing.Point(3, 32)
        Me.lengthInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.lengthInputControl.MaxValue = 50.0R
        Me.lengthInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.lengthInputControl.MinValue = 3.0R
        Me.lengthInputControl.Name = "lengthInputControl"
        Me.lengthInputControl.NoValueProvidedText = ""
        Me.lengthInputControl.RangeWidth = 70.0!
        Me.lengthInputControl.Size = New System.Drawing.Size(341, 23)
        Me.lengthInputControl.StandardValues = Nothing
        Me.lengthInputControl.StandardValuesExclusive = False
        Me.lengthInputControl.TabIndex = 5
        Me.lengthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.lengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.lengthMeter
        Me.lengthInputControl.UnitWidth = 50.0!
        '
        'widthInputControl
        '
        Me.widthInputControl.CommentID = ""
        Me.widthInputControl.InputWidth = 80.0!
        Me.widthInputControl.LabelID = "Width"
        Me.widthInputControl.LabelWidth = 120.0!
        Me.widthInputControl.Location = New System.Drawing.Point(3, 61)
        Me.widthInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.widthInputControl.MaxValue = 12.0R
        Me.widthInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.widthInputControl.MinValue = 1.2R
        Me.widthInputControl.Name = "widthInputControl"
        Me.widthInputControl.NoValueProvidedText = ""
        Me.widthInputControl.RangeWidth = 70.0!
        Me.widthInputControl.Size = New System.Drawing.Size(342, 23)
        Me.widthInputControl.StandardValues = Nothing
        Me.widthInputControl.StandardValuesExclusive = False
        Me.widthInputControl.TabIndex = 6
        Me.widthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.widthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.lengthMeter
        Me.widthInputControl.UnitWidth = 50.0!
        '
        'RoomMeasurementsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "RoomMeasurementsControl"
        Me.Size = New System.Drawing.Size(583, 118)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        Me.groupControl.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents widthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents lengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents heightInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class
