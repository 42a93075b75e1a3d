<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HEPAFilterResultControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    ''' <summary>
    ''' Implementation of Visual Studio generated code for disposing.
    ''' </summary>
    ''' <remarks>Dispose realized in own method for removing event handler.</remarks>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If

        RemoveEventHandler()

        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.filterDepthLabelControl = New DevExpress.XtraEditors.LabelControl()
		Me.filterDepthUnitControl = New DevExpress.XtraEditors.LabelControl()
		Me.filterDepthOutputControl = New DevExpress.XtraEditors.TextEdit()
		Me.filterHeightOutputControl = New CYSADEX.Core.Forms.InputControl()
		Me.filterWidthOutputControl = New CYSADEX.Core.Forms.InputControl()
		Me.temperatureDifferenceLOutputControl = New CYSADEX.Core.Forms.InputControl()
		Me.VelocityAtLOutputControl = New CYSADEX.Core.Forms.InputControl()
		Me.temperatureDifferenceH1OutputControl = New CYSADEX.Core.Forms.InputControl()
		Me.VelocityAtH1OutputControl = New CYSADEX.Core.Forms.InputControl()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
		CType(Me.filterDepthOutputControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TableLayoutPanel1.SuspendLayout()
		Me.XtraScrollableControl1.SuspendLayout()
		Me.SuspendLayout()
		'
		'filterDepthLabelControl
		'
		Me.filterDepthLabelControl.Location = New System.Drawing.Point(6, 150)
		Me.filterDepthLabelControl.Margin = New System.Windows.Forms.Padding(6)
		Me.filterDepthLabelControl.Name = "filterDepthLabelControl"
		Me.filterDepthLabelControl.Size = New System.Drawing.Size(55, 13)
		Me.filterDepthLabelControl.TabIndex = 6
		Me.filterDepthLabelControl.Text = "Filter depth"
		'
		'filterDepthUnitControl
		'
		Me.filterDepthUnitControl.Location = New System.Drawing.Point(192, 150)
		Me.filterDepthUnitControl.Margin = New System.Windows.Forms.Padding(6)
		Me.filterDepthUnitControl.Name = "filterDepthUnitControl"
		Me.filterDepthUnitControl.Size = New System.Drawing.Size(16, 13)
		Me.filterDepthUnitControl.TabIndex = 7
		Me.filterDepthUnitControl.Text = "mm"
		'
		'filterDepthOutputControl
		'
		Me.filterDepthOutputControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.filterDepthOutputControl.Location = New System.Drawing.Point(109, 149)
		Me.filterDepthOutputControl.Margin = New System.Windows.Forms.Padding(5)
		Me.filterDepthOutputControl.Name = "filterDepthOutputControl"
		Me.filterDepthOutputControl.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
		Me.filterDepthOutputControl.Properties.Appearance.Options.UseBackColor = True
		Me.filterDepthOutputControl.Properties.Appearance.Options.UseTextOptions = True
		Me.filterDepthOutputControl.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
		Me.filterDepthOutputControl.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.filterDepthOutputControl.Properties.ReadOnly = True
		Me.filterDepthOutputControl.Size = New System.Drawing.Size(72, 18)
		Me.filterDepthOutputControl.TabIndex = 8
		'
		'filterHeightOutputControl
		'
		Me.TableLayoutPanel1.SetColumnSpan(Me.filterHeightOutputControl, 3)
		Me.filterHeightOutputControl.CommentID = ""
		Me.filterHeightOutputControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.filterHeightOutputControl.ExtendedRangeMax = Nothing
		Me.filterHeightOutputControl.ExtendedRangeMin = Nothing
		Me.filterHeightOutputControl.InputWidth = 60!
		Me.filterHeightOutputControl.IsReadOnly = True
		Me.filterHeightOutputControl.LabelID = "Filter height"
		Me.filterHeightOutputControl.LabelWidth = 120!
		Me.filterHeightOutputControl.Location = New System.Drawing.Point(3, 120)
		Me.filterHeightOutputControl.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.filterHeightOutputControl.MaximumSize = New System.Drawing.Size(10000, 24)
		Me.filterHeightOutputControl.MaxValue = 1.0E+09R
		Me.filterHeightOutputControl.MinimumSize = New System.Drawing.Size(0, 24)
		Me.filterHeightOutputControl.MinValue = -1.0E+09R
		Me.filterHeightOutputControl.Name = "filterHeightOutputControl"
		Me.filterHeightOutputControl.RangeIsVisible = False
		Me.filterHeightOutputControl.RangeWidth = 120!
		Me.filterHeightOutputControl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.filterHeightOutputControl.Size = New System.Drawing.Size(402, 24)
		Me.filterHeightOutputControl.SpezChar = ""
		Me.filterHeightOutputControl.StandardValues = Nothing
		Me.filterHeightOutputControl.StandardValuesExclusive = False
		Me.filterHeightOutputControl.TabIndex = 5
		Me.filterHeightOutputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.filterHeightOutputControl.Tooltip = ""
		Me.filterHeightOutputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
		Me.filterHeightOutputControl.Unit = Tools.Interchange.clsUnits.eUnit.Dimension
		Me.filterHeightOutputControl.UnitWidth = 50!
		'
		'filterWidthOutputControl
		'
		Me.TableLayoutPanel1.SetColumnSpan(Me.filterWidthOutputControl, 3)
		Me.filterWidthOutputControl.CommentID = ""
		Me.filterWidthOutputControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.filterWidthOutputControl.ExtendedRangeMax = Nothing
		Me.filterWidthOutputControl.ExtendedRangeMin = Nothing
		Me.filterWidthOutputControl.InputWidth = 60!
		Me.filterWidthOutputControl.IsReadOnly = True
		Me.filterWidthOutputControl.LabelID = "Filter width"
		Me.filterWidthOutputControl.LabelWidth = 120!
		Me.filterWidthOutputControl.Location = New System.Drawing.Point(3, 96)
		Me.filterWidthOutputControl.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.filterWidthOutputControl.MaximumSize = New System.Drawing.Size(10000, 24)
		Me.filterWidthOutputControl.MaxValue = 1.0E+09R
		Me.filterWidthOutputControl.MinimumSize = New System.Drawing.Size(0, 24)
		Me.filterWidthOutputControl.MinValue = -1.0E+09R
		Me.filterWidthOutputControl.Name = "filterWidthOutputControl"
		Me.filterWidthOutputControl.RangeIsVisible = False
		Me.filterWidthOutputControl.RangeWidth = 120!
		Me.filterWidthOutputControl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.filterWidthOutputControl.Size = New System.Drawing.Size(402, 24)
		Me.filterWidthOutputControl.SpezChar = ""
		Me.filterWidthOutputControl.StandardValues = Nothing
		Me.filterWidthOutputControl.StandardValuesExclusive = False
		Me.filterWidthOutputControl.TabIndex = 4
		Me.filterWidthOutputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.filterWidthOutputControl.Tooltip = ""
		Me.filterWidthOutputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
		Me.filterWidthOutputControl.Unit = Tools.Interchange.clsUnits.eUnit.Dimension
		Me.filterWidthOutputControl.UnitWidth = 50!
		'
		'temperatureDifferenceLOutputControl
		'
		Me.TableLayoutPanel1.SetColumnSpan(Me.temperatureDifferenceLOutputControl, 3)
		Me.temperatureDifferenceLOutputControl.CommentID = ""
		Me.temperatureDifferenceLOutputControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.temperatureDifferenceLOutputControl.ExtendedRangeMax = Nothing
		Me.temperatureDifferenceLOutputControl.ExtendedRangeMin = Nothing
		Me.temperatureDifferenceLOutputControl.InputWidth = 60!
		Me.temperatureDifferenceLOutputControl.IsReadOnly = True
		Me.temperatureDifferenceLOutputControl.LabelID = "Δt\L"
		Me.temperatureDifferenceLOutputControl.LabelWidth = 120!
		Me.temperatureDifferenceLOutputControl.Location = New System.Drawing.Point(3, 72)
		Me.temperatureDifferenceLOutputControl.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.temperatureDifferenceLOutputControl.MaximumSize = New System.Drawing.Size(10000, 24)
		Me.temperatureDifferenceLOutputControl.MaxValue = 1.0E+09R
		Me.temperatureDifferenceLOutputControl.MinimumSize = New System.Drawing.Size(0, 24)
		Me.temperatureDifferenceLOutputControl.MinValue = -1.0E+09R
		Me.temperatureDifferenceLOutputControl.Name = "temperatureDifferenceLOutputControl"
		Me.temperatureDifferenceLOutputControl.RangeIsVisible = False
		Me.temperatureDifferenceLOutputControl.RangeWidth = 120!
		Me.temperatureDifferenceLOutputControl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.temperatureDifferenceLOutputControl.Size = New System.Drawing.Size(402, 24)
		Me.temperatureDifferenceLOutputControl.SpezChar = ""
		Me.temperatureDifferenceLOutputControl.StandardValues = Nothing
		Me.temperatureDifferenceLOutputControl.StandardValuesExclusive = False
		Me.temperatureDifferenceLOutputControl.TabIndex = 3
		Me.temperatureDifferenceLOutputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.temperatureDifferenceLOutputControl.Tooltip = ""
		Me.temperatureDifferenceLOutputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
		Me.temperatureDifferenceLOutputControl.Unit = Tools.Interchange.clsUnits.eUnit.K
		Me.temperatureDifferenceLOutputControl.UnitWidth = 50!
		'
		'VelocityAtLOutputControl
		'
		Me.TableLayoutPanel1.SetColumnSpan(Me.VelocityAtLOutputControl, 3)
		Me.VelocityAtLOutputControl.CommentID = ""
		Me.VelocityAtLOutputControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.VelocityAtLOutputControl.ExtendedRangeMax = Nothing
		Me.VelocityAtLOutputControl.ExtendedRangeMin = Nothing
		Me.VelocityAtLOutputControl.InputWidth = 60!
		Me.VelocityAtLOutputControl.IsReadOnly = True
		Me.VelocityAtLOutputControl.LabelID = "v\L"
		Me.VelocityAtLOutputControl.LabelWidth = 120!
		Me.VelocityAtLOutputControl.Location = New System.Drawing.Point(3, 48)
		Me.VelocityAtLOutputControl.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.VelocityAtLOutputControl.MaximumSize = New System.Drawing.Size(10000, 24)
		Me.VelocityAtLOutputControl.MaxValue = 1.0E+09R
		Me.VelocityAtLOutputControl.MinimumSize = New System.Drawing.Size(0, 24)
		Me.VelocityAtLOutputControl.MinValue = -1.0E+09R
		Me.VelocityAtLOutputControl.Name = "VelocityAtLOutputControl"
		Me.VelocityAtLOutputControl.RangeIsVisible = False
		Me.VelocityAtLOutputControl.RangeWidth = 120!
		Me.VelocityAtLOutputControl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.VelocityAtLOutputControl.Size = New System.Drawing.Size(402, 24)
		Me.VelocityAtLOutputControl.SpezChar = ""
		Me.VelocityAtLOutputControl.StandardValues = Nothing
		Me.VelocityAtLOutputControl.StandardValuesExclusive = False
		Me.VelocityAtLOutputControl.TabIndex = 2
		Me.VelocityAtLOutputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.VelocityAtLOutputControl.Tooltip = ""
		Me.VelocityAtLOutputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
		Me.VelocityAtLOutputControl.Unit = Tools.Interchange.clsUnits.eUnit.Velocity
		Me.VelocityAtLOutputControl.UnitWidth = 50!
		'
		'temperatureDifferenceH1OutputControl
		'
		Me.TableLayoutPanel1.SetColumnSpan(Me.temperatureDifferenceH1OutputControl, 3)
		Me.temperatureDifferenceH1OutputControl.CommentID = ""
		Me.temperatureDifferenceH1OutputControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.temperatureDifferenceH1OutputControl.ExtendedRangeMax = Nothing
		Me.temperatureDifferenceH1OutputControl.ExtendedRangeMin = Nothing
		Me.temperatureDifferenceH1OutputControl.InputWidth = 60!
		Me.temperatureDifferenceH1OutputControl.IsReadOnly = True
		Me.temperatureDifferenceH1OutputControl.LabelID = "Δt\h1"
		Me.temperatureDifferenceH1OutputControl.LabelWidth = 120!
		Me.temperatureDifferenceH1OutputControl.Location = New System.Drawing.Point(3, 24)
		Me.temperatureDifferenceH1OutputControl.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.temperatureDifferenceH1OutputControl.MaximumSize = New System.Drawing.Size(10000, 24)
		Me.temperatureDifferenceH1OutputControl.MaxValue = 1.0E+09R
		Me.temperatureDifferenceH1OutputControl.MinimumSize = New System.Drawing.Size(0, 24)
		Me.temperatureDifferenceH1OutputControl.MinValue = -1.0E+09R
		Me.temperatureDifferenceH1OutputControl.Name = "TemperatureDifferenceH1OutputControl"
		Me.temperatureDifferenceH1OutputControl.RangeIsVisible = False
		Me.temperatureDifferenceH1OutputControl.RangeWidth = 120!
		Me.temperatureDifferenceH1OutputControl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.temperatureDifferenceH1OutputControl.Size = New System.Drawing.Size(402, 24)
		Me.temperatureDifferenceH1OutputControl.SpezChar = ""
		Me.temperatureDifferenceH1OutputControl.StandardValues = Nothing
		Me.temperatureDifferenceH1OutputControl.StandardValuesExclusive = False
		Me.temperatureDifferenceH1OutputControl.TabIndex = 1
		Me.temperatureDifferenceH1OutputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.temperatureDifferenceH1OutputControl.Tooltip = ""
		Me.temperatureDifferenceH1OutputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
		Me.temperatureDifferenceH1OutputControl.Unit = Tools.Interchange.clsUnits.eUnit.K
		Me.temperatureDifferenceH1OutputControl.UnitWidth = 50!
		'
		'VelocityAtH1OutputControl
		'
		Me.TableLayoutPanel1.SetColumnSpan(Me.VelocityAtH1OutputControl, 3)
		Me.VelocityAtH1OutputControl.CommentID = ""
		Me.VelocityAtH1OutputControl.Dock = System.Windows.Forms.DockStyle.Top
		Me.VelocityAtH1OutputControl.ExtendedRangeMax = Nothing
		Me.VelocityAtH1OutputControl.ExtendedRangeMin = Nothing
		Me.VelocityAtH1OutputControl.InputWidth = 60!
		Me.VelocityAtH1OutputControl.IsReadOnly = True
		Me.VelocityAtH1OutputControl.LabelID = "v\h1"
		Me.VelocityAtH1OutputControl.LabelWidth = 120!
		Me.VelocityAtH1OutputControl.Location = New System.Drawing.Point(3, 0)
		Me.VelocityAtH1OutputControl.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
		Me.VelocityAtH1OutputControl.MaximumSize = New System.Drawing.Size(10000, 24)
		Me.VelocityAtH1OutputControl.MaxValue = 1.0E+09R
		Me.VelocityAtH1OutputControl.MinimumSize = New System.Drawing.Size(0, 24)
		Me.VelocityAtH1OutputControl.MinValue = -1.0E+09R
		Me.VelocityAtH1OutputControl.Name = "VelocityAtH1OutputControl"
		Me.VelocityAtH1OutputControl.RangeIsVisible = False
		Me.VelocityAtH1OutputControl.RangeWidth = 120!
		Me.VelocityAtH1OutputControl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.VelocityAtH1OutputControl.Size = New System.Drawing.Size(402, 24)
		Me.VelocityAtH1OutputControl.SpezChar = ""
		Me.VelocityAtH1OutputControl.StandardValues = Nothing
		Me.VelocityAtH1OutputControl.StandardValuesExclusive = False
		Me.VelocityAtH1OutputControl.TabIndex = 0
		Me.VelocityAtH1OutputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.VelocityAtH1OutputControl.Tooltip = ""
		Me.VelocityAtH1OutputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.WindLogo
		Me.VelocityAtH1OutputControl.Unit = Tools.Interchange.clsUnits.eUnit.Velocity
		Me.VelocityAtH1OutputControl.UnitWidth = 50!
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.AutoSize = True
		Me.TableLayoutPanel1.ColumnCount = 3
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 104.0!))
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 82.0!))
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.Controls.Add(Me.VelocityAtH1OutputControl, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.filterDepthUnitControl, 2, 6)
		Me.TableLayoutPanel1.Controls.Add(Me.filterDepthOutputControl, 1, 6)
		Me.TableLayoutPanel1.Controls.Add(Me.temperatureDifferenceH1OutputControl, 0, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.VelocityAtLOutputControl, 0, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.filterDepthLabelControl, 0, 6)
		Me.TableLayoutPanel1.Controls.Add(Me.temperatureDifferenceLOutputControl, 0, 3)
		Me.TableLayoutPanel1.Controls.Add(Me.filterHeightOutputControl, 0, 5)
		Me.TableLayoutPanel1.Controls.Add(Me.filterWidthOutputControl, 0, 4)
		Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 7
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(408, 172)
		Me.TableLayoutPanel1.TabIndex = 9
		'
		'XtraScrollableControl1
		'
		Me.XtraScrollableControl1.Controls.Add(Me.TableLayoutPanel1)
		Me.XtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.XtraScrollableControl1.Location = New System.Drawing.Point(4, 4)
		Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
		Me.XtraScrollableControl1.Size = New System.Drawing.Size(408, 246)
		Me.XtraScrollableControl1.TabIndex = 10
		'
		'HEPAFilterResultControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.XtraScrollableControl1)
		Me.Name = "HEPAFilterResultControl"
		Me.Padding = New System.Windows.Forms.Padding(4)
		Me.Size = New System.Drawing.Size(416, 254)
		CType(Me.filterDepthOutputControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel1.PerformLayout()
		Me.XtraScrollableControl1.ResumeLayout(False)
		Me.XtraScrollableControl1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents VelocityAtH1OutputControl As Core.Forms.InputControl
	Friend WithEvents temperatureDifferenceH1OutputControl As Core.Forms.InputControl
	Friend WithEvents VelocityAtLOutputControl As Core.Forms.InputControl
	Friend WithEvents temperatureDifferenceLOutputControl As Core.Forms.InputControl
	Friend WithEvents filterWidthOutputControl As Core.Forms.InputControl
	Friend WithEvents filterHeightOutputControl As Core.Forms.InputControl
	Friend WithEvents filterDepthLabelControl As DevExpress.XtraEditors.LabelControl
	Friend WithEvents filterDepthUnitControl As DevExpress.XtraEditors.LabelControl
	Friend WithEvents filterDepthOutputControl As DevExpress.XtraEditors.TextEdit
	Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
	Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl
End Class
