<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.ToolboxItem(false)> _
Partial Class AirTemperaturesControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        roomAirTemperatureInputControl = Nothing
        supplyAirTemperatureInputControl = Nothing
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
        Me.supplyAirTemperatureInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.roomAirTemperatureInputControl = New CYSADEX.Core.Forms.InputControl()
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
        Me.groupControl.Size = New System.Drawing.Size(509, 100)
        Me.groupControl.TabIndex = 2
        Me.groupControl.Text = "Temperaturen"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.supplyAirTemperatureInputControl, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.roomAirTemperatureInputControl, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 29)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(489, 58)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'supplyAirTemperatureInputControl
        '
        Me.supplyAirTemperatureInputControl.CommentID = ""
        Me.supplyAirTemperatureInputControl.CommentImage = Nothing
        Me.supplyAirTemperatureInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.supplyAirTemperatureInputControl.ExtendedRangeMax = Nothing
        Me.supplyAirTemperatureInputControl.ExtendedRangeMin = Nothing
        Me.supplyAirTemperatureInputControl.InputWidth = 80.0!
        Me.supplyAirTemperatureInputControl.LabelID = "Zuluft"
        Me.supplyAirTemperatureInputControl.LabelWidth = 225.0!
        Me.supplyAirTemperatureInputControl.Location = New System.Drawing.Point(3, 32)
        Me.supplyAirTemperatureInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.supplyAirTemperatureInputControl.MaxValue = 0R
        Me.supplyAirTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.supplyAirTemperatureInputControl.MinValue = 0R
        Me.supplyAirTemperatureInputControl.Name = "supplyAirTemperatureInputControl"
        Me.supplyAirTemperatureInputControl.NoValueProvidedText = ""
        Me.supplyAirTemperatureInputControl.RangeWidth = 70.0!
        Me.supplyAirTemperatureInputControl.Size = New System.Drawing.Size(483, 23)
        Me.supplyAirTemperatureInputControl.SpezChar = ""
        Me.supplyAirTemperatureInputControl.StandardValues = Nothing
        Me.supplyAirTemperatureInputControl.StandardValuesExclusive = False
        Me.supplyAirTemperatureInputControl.TabIndex = 5
        Me.supplyAirTemperatureInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.supplyAirTemperatureInputControl.Tooltip = ""
        Me.supplyAirTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Temperature
        Me.supplyAirTemperatureInputControl.UnitWidth = 50.0!
        '
        'roomAirTemperatureInputControl
        '
        Me.roomAirTemperatureInputControl.CommentID = ""
        Me.roomAirTemperatureInputControl.CommentImage = Nothing
        Me.roomAirTemperatureInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.roomAirTemperatureInputControl.ExtendedRangeMax = Nothing
        Me.roomAirTemperatureInputControl.ExtendedRangeMin = Nothing
        Me.roomAirTemperatureInputControl.InputWidth = 80.0!
        Me.roomAirTemperatureInputControl.LabelID = "Raumluft"
        Me.roomAirTemperatureInputControl.LabelWidth = 225.0!
        Me.roomAirTemperatureInputControl.Location = New System.Drawing.Point(3, 3)
        Me.roomAirTemperatureInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.roomAirTemperatureInputControl.MaxValue = 0R
        Me.roomAirTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.roomAirTemperatureInputControl.MinValue = 0R
        Me.roomAirTemperatureInputControl.Name = "roomAirTemperatureInputControl"
        Me.roomAirTemperatureInputControl.NoValueProvidedText = ""
        Me.roomAirTemperatureInputControl.RangeWidth = 70.0!
        Me.roomAirTemperatureInputControl.Size = New System.Drawing.Size(483, 23)
        Me.roomAirTemperatureInputControl.SpezChar = ""
        Me.roomAirTemperatureInputControl.StandardValues = Nothing
        Me.roomAirTemperatureInputControl.StandardValuesExclusive = False
        Me.roomAirTemperatureInputControl.TabIndex = 4
        Me.roomAirTemperatureInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.roomAirTemperatureInputControl.Tooltip = ""
        Me.roomAirTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Temperature
        Me.roomAirTemperatureInputControl.UnitWidth = 50.0!
        '
        'AirTemperaturesControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "AirTemperaturesControl"
        Me.Size = New System.Drawing.Size(509, 100)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        Me.groupControl.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents supplyAirTemperatureInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents roomAirTemperatureInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel

End Class
