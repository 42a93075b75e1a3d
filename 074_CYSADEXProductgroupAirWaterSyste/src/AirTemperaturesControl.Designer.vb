<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirTemperaturesControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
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
        Me.groupControl.Padding = New System.Windows.Forms.Padding(5)
        Me.groupControl.Size = New System.Drawing.Size(417, 136)
        Me.groupControl.TabIndex = 2
        Me.groupControl.Text = "Temperaturen"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.supplyAirTemperatureInputControl, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.roomAirTemperatureInputControl, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(7, 26)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(403, 58)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'supplyAirTemperatureInputControl
        '
        Me.supplyAirTemperatureInputControl.CommentID = ""
        Me.supplyAirTemperatureInputControl.InputWidth = 50.0!
        Me.supplyAirTemperatureInputControl.LabelID = "Zuluft"
        Me.supplyAirTemperatureInputControl.LabelWidth = 149.0!
        Me.supplyAirTemperatureInputControl.Location = New System.Drawing.Point(3, 32)
        Me.supplyAirTemperatureInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.supplyAirTemperatureInputControl.MaxValue = 28.0R
        Me.supplyAirTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.supplyAirTemperatureInputControl.MinValue = 14.0R
        Me.supplyAirTemperatureInputControl.Name = "supplyAirTemperatureInputControl"
        Me.supplyAirTemperatureInputControl.RangeWidth = 70.0!
        Me.supplyAirTemperatureInputControl.Size = New System.Drawing.Size(389, 23)
        Me.supplyAirTemperatureInputControl.StandardValues = Nothing
        Me.supplyAirTemperatureInputControl.StandardValuesExclusive = False
        Me.supplyAirTemperatureInputControl.TabIndex = 5
        Me.supplyAirTemperatureInputControl.Tooltip = ""
        Me.supplyAirTemperatureInputControl.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.supplyAirTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Temp_K
        Me.supplyAirTemperatureInputControl.UnitWidth = 34.0!
        '
        'roomAirTemperatureInputControl
        '
        Me.roomAirTemperatureInputControl.CommentID = ""
        Me.roomAirTemperatureInputControl.InputWidth = 50.0!
        Me.roomAirTemperatureInputControl.LabelID = "Raumluft"
        Me.roomAirTemperatureInputControl.LabelWidth = 149.0!
        Me.roomAirTemperatureInputControl.Location = New System.Drawing.Point(3, 3)
        Me.roomAirTemperatureInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.roomAirTemperatureInputControl.MaxValue = 27.0R
        Me.roomAirTemperatureInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.roomAirTemperatureInputControl.MinValue = 19.0R
        Me.roomAirTemperatureInputControl.Name = "roomAirTemperatureInputControl"
        Me.roomAirTemperatureInputControl.RangeWidth = 70.0!
        Me.roomAirTemperatureInputControl.Size = New System.Drawing.Size(389, 23)
        Me.roomAirTemperatureInputControl.StandardValues = Nothing
        Me.roomAirTemperatureInputControl.StandardValuesExclusive = False
        Me.roomAirTemperatureInputControl.TabIndex = 4
        Me.roomAirTemperatureInputControl.Tooltip = ""
        Me.roomAirTemperatureInputControl.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.roomAirTemperatureInputControl.Unit = Tools.Interchange.clsUnits.eUnit.Temp_K
        Me.roomAirTemperatureInputControl.UnitWidth = 34.0!
        '
        'AirTemperaturesControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.groupControl)
        Me.Name = "AirTemperaturesControl"
        Me.Size = New System.Drawing.Size(417, 136)
        CType(Me.groupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupControl.ResumeLayout(False)
        Me.groupControl.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents groupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents supplyAirTemperatureInputControl As Core.Forms.InputControl
    Friend WithEvents roomAirTemperatureInputControl As Core.Forms.InputControl
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
End Class
