Imports CYSADEX.Core.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CellFrameForWallInstallationResultControl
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
        Me.resultInputControlWidth = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlHeight = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlClampingDepth = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlWeight = New CYSADEX.Core.Forms.InputControl()
        Me.resultControlTableLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.resultInputControlDepthFilter = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlHeightFilter = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlWidthFilter = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlDepth = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlCartridgeCount = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlDiameter = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlM = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlL = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlB = New CYSADEX.Core.Forms.InputControl()
        Me.resultInputControlA = New CYSADEX.Core.Forms.InputControl()
        Me.filterDepthResultPanel = New System.Windows.Forms.Panel()
        Me.filterDepthOutputControl = New DevExpress.XtraEditors.TextEdit()
        Me.filterDepthLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.filterDepthUnitControl = New DevExpress.XtraEditors.LabelControl()
        Me.resultControlTableLayout.SuspendLayout()
        Me.filterDepthResultPanel.SuspendLayout()
        CType(Me.filterDepthOutputControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'resultInputControlWidth
        '
        Me.resultInputControlWidth.CommentID = ""
        Me.resultInputControlWidth.InputWidth = 80.0!
        Me.resultInputControlWidth.IsReadOnly = True
        Me.resultInputControlWidth.LabelID = "Width"
        Me.resultInputControlWidth.LabelWidth = 150.0!
        Me.resultInputControlWidth.Location = New System.Drawing.Point(3, 3)
        Me.resultInputControlWidth.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlWidth.MaxValue = 1000000000.0R
        Me.resultInputControlWidth.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlWidth.MinValue = -1000000000.0R
        Me.resultInputControlWidth.Name = "resultInputControlWidth"
        Me.resultInputControlWidth.RangeIsVisible = False
        Me.resultInputControlWidth.RangeWidth = 120.0!
        Me.resultInputControlWidth.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlWidth.StandardValues = Nothing
        Me.resultInputControlWidth.StandardValuesExclusive = False
        Me.resultInputControlWidth.TabIndex = 0
        Me.resultInputControlWidth.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlWidth.Tooltip = ""
        Me.resultInputControlWidth.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlWidth.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlWidth.UnitWidth = 50.0!
        '
        'resultInputControlHeight
        '
        Me.resultInputControlHeight.CommentID = ""
        Me.resultInputControlHeight.InputWidth = 80.0!
        Me.resultInputControlHeight.IsReadOnly = True
        Me.resultInputControlHeight.LabelID = "Height"
        Me.resultInputControlHeight.LabelWidth = 150.0!
        Me.resultInputControlHeight.Location = New System.Drawing.Point(3, 63)
        Me.resultInputControlHeight.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlHeight.MaxValue = 1000000000.0R
        Me.resultInputControlHeight.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlHeight.MinValue = -1000000000.0R
        Me.resultInputControlHeight.Name = "resultInputControlHeight"
        Me.resultInputControlHeight.NoValueProvidedText = ""
        Me.resultInputControlHeight.RangeIsVisible = False
        Me.resultInputControlHeight.RangeWidth = 120.0!
        Me.resultInputControlHeight.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlHeight.StandardValues = Nothing
        Me.resultInputControlHeight.StandardValuesExclusive = False
        Me.resultInputControlHeight.TabIndex = 1
        Me.resultInputControlHeight.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlHeight.Tooltip = ""
        Me.resultInputControlHeight.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlHeight.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlHeight.UnitWidth = 50.0!
        '
        'resultInputControlClampingDepth
        '
        Me.resultInputControlClampingDepth.CommentID = ""
        Me.resultInputControlClampingDepth.InputWidth = 80.0!
        Me.resultInputControlClampingDepth.IsReadOnly = True
        Me.resultInputControlClampingDepth.LabelID = "Clamping depth"
        Me.resultInputControlClampingDepth.LabelWidth = 150.0!
        Me.resultInputControlClampingDepth.Location = New System.Drawing.Point(3, 213)
        Me.resultInputControlClampingDepth.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlClampingDepth.MaxValue = 1000000000.0R
        Me.resultInputControlClampingDepth.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlClampingDepth.MinValue = -1000000000.0R
        Me.resultInputControlClampingDepth.Name = "resultInputControlClampingDepth"
        Me.resultInputControlClampingDepth.NoValueProvidedText = ""
        Me.resultInputControlClampingDepth.RangeIsVisible = False
        Me.resultInputControlClampingDepth.RangeWidth = 120.0!
        Me.resultInputControlClampingDepth.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlClampingDepth.StandardValues = Nothing
        Me.resultInputControlClampingDepth.StandardValuesExclusive = False
        Me.resultInputControlClampingDepth.TabIndex = 3
        Me.resultInputControlClampingDepth.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlClampingDepth.Tooltip = ""
        Me.resultInputControlClampingDepth.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlClampingDepth.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlClampingDepth.UnitWidth = 50.0!
        '
        'resultInputControlWeight
        '
        Me.resultInputControlWeight.CommentID = ""
        Me.resultInputControlWeight.InputWidth = 80.0!
        Me.resultInputControlWeight.IsReadOnly = True
        Me.resultInputControlWeight.LabelID = "Weight"
        Me.resultInputControlWeight.LabelWidth = 150.0!
        Me.resultInputControlWeight.Location = New System.Drawing.Point(3, 393)
        Me.resultInputControlWeight.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlWeight.MaxValue = 1000000000.0R
        Me.resultInputControlWeight.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlWeight.MinValue = -1000000000.0R
        Me.resultInputControlWeight.Name = "resultInputControlWeight"
        Me.resultInputControlWeight.NoValueProvidedText = ""
        Me.resultInputControlWeight.RangeIsVisible = False
        Me.resultInputControlWeight.RangeWidth = 120.0!
        Me.resultInputControlWeight.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlWeight.StandardValues = Nothing
        Me.resultInputControlWeight.StandardValuesExclusive = False
        Me.resultInputControlWeight.TabIndex = 4
        Me.resultInputControlWeight.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlWeight.Tooltip = ""
        Me.resultInputControlWeight.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlWeight.Unit = Tools.Interchange.clsUnits.eUnit.Kilogram
        Me.resultInputControlWeight.UnitWidth = 50.0!
        '
        'resultControlTableLayout
        '
        Me.resultControlTableLayout.AutoSize = True
        Me.resultControlTableLayout.ColumnCount = 1
        Me.resultControlTableLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlDepthFilter, 0, 5)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlHeightFilter, 0, 3)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlWidthFilter, 0, 1)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlWidth, 0, 0)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlDepth, 0, 4)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlHeight, 0, 2)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlCartridgeCount, 0, 14)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlWeight, 0, 13)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlDiameter, 0, 12)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlM, 0, 11)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlL, 0, 10)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlB, 0, 9)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlA, 0, 8)
        Me.resultControlTableLayout.Controls.Add(Me.resultInputControlClampingDepth, 0, 7)
        Me.resultControlTableLayout.Controls.Add(Me.filterDepthResultPanel, 0, 6)
        Me.resultControlTableLayout.Dock = System.Windows.Forms.DockStyle.Top
        Me.resultControlTableLayout.Location = New System.Drawing.Point(0, 0)
        Me.resultControlTableLayout.Name = "resultControlTableLayout"
        Me.resultControlTableLayout.RowCount = 15
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.resultControlTableLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.resultControlTableLayout.Size = New System.Drawing.Size(292, 450)
        Me.resultControlTableLayout.TabIndex = 5
        '
        'resultInputControlDepthFilter
        '
        Me.resultInputControlDepthFilter.CommentID = ""
        Me.resultInputControlDepthFilter.InputWidth = 80.0!
        Me.resultInputControlDepthFilter.IsReadOnly = True
        Me.resultInputControlDepthFilter.LabelID = "Filter depth"
        Me.resultInputControlDepthFilter.LabelWidth = 150.0!
        Me.resultInputControlDepthFilter.Location = New System.Drawing.Point(3, 153)
        Me.resultInputControlDepthFilter.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlDepthFilter.MaxValue = 1000000000.0R
        Me.resultInputControlDepthFilter.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlDepthFilter.MinValue = -1000000000.0R
        Me.resultInputControlDepthFilter.Name = "resultInputControlDepthFilter"
        Me.resultInputControlDepthFilter.RangeIsVisible = False
        Me.resultInputControlDepthFilter.RangeWidth = 120.0!
        Me.resultInputControlDepthFilter.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlDepthFilter.StandardValues = Nothing
        Me.resultInputControlDepthFilter.StandardValuesExclusive = False
        Me.resultInputControlDepthFilter.TabIndex = 6
        Me.resultInputControlDepthFilter.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlDepthFilter.Tooltip = ""
        Me.resultInputControlDepthFilter.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlDepthFilter.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlDepthFilter.UnitWidth = 50.0!
        '
        'resultInputControlHeightFilter
        '
        Me.resultInputControlHeightFilter.CommentID = ""
        Me.resultInputControlHeightFilter.InputWidth = 80.0!
        Me.resultInputControlHeightFilter.IsReadOnly = True
        Me.resultInputControlHeightFilter.LabelID = "Filter height"
        Me.resultInputControlHeightFilter.LabelWidth = 150.0!
        Me.resultInputControlHeightFilter.Location = New System.Drawing.Point(3, 93)
        Me.resultInputControlHeightFilter.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlHeightFilter.MaxValue = 1000000000.0R
        Me.resultInputControlHeightFilter.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlHeightFilter.MinValue = -1000000000.0R
        Me.resultInputControlHeightFilter.Name = "resultInputControlHeightFilter"
        Me.resultInputControlHeightFilter.RangeIsVisible = False
        Me.resultInputControlHeightFilter.RangeWidth = 120.0!
        Me.resultInputControlHeightFilter.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlHeightFilter.StandardValues = Nothing
        Me.resultInputControlHeightFilter.StandardValuesExclusive = False
        Me.resultInputControlHeightFilter.TabIndex = 6
        Me.resultInputControlHeightFilter.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlHeightFilter.Tooltip = ""
        Me.resultInputControlHeightFilter.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlHeightFilter.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlHeightFilter.UnitWidth = 50.0!
        '
        'resultInputControlWidthFilter
        '
        Me.resultInputControlWidthFilter.CommentID = ""
        Me.resultInputControlWidthFilter.InputWidth = 80.0!
        Me.resultInputControlWidthFilter.IsReadOnly = True
        Me.resultInputControlWidthFilter.LabelID = "Filter width"
        Me.resultInputControlWidthFilter.LabelWidth = 150.0!
        Me.resultInputControlWidthFilter.Location = New System.Drawing.Point(3, 33)
        Me.resultInputControlWidthFilter.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlWidthFilter.MaxValue = 1000000000.0R
        Me.resultInputControlWidthFilter.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlWidthFilter.MinValue = -1000000000.0R
        Me.resultInputControlWidthFilter.Name = "resultInputControlWidthFilter"
        Me.resultInputControlWidthFilter.RangeIsVisible = False
        Me.resultInputControlWidthFilter.RangeWidth = 120.0!
        Me.resultInputControlWidthFilter.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlWidthFilter.StandardValues = Nothing
        Me.resultInputControlWidthFilter.StandardValuesExclusive = False
        Me.resultInputControlWidthFilter.TabIndex = 6
        Me.resultInputControlWidthFilter.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlWidthFilter.Tooltip = ""
        Me.resultInputControlWidthFilter.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlWidthFilter.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlWidthFilter.UnitWidth = 50.0!
        '
        'resultInputControlDepth
        '
        Me.resultInputControlDepth.CommentID = ""
        Me.resultInputControlDepth.InputWidth = 80.0!
        Me.resultInputControlDepth.IsReadOnly = True
        Me.resultInputControlDepth.LabelID = "Depth"
        Me.resultInputControlDepth.LabelWidth = 150.0!
        Me.resultInputControlDepth.Location = New System.Drawing.Point(3, 123)
        Me.resultInputControlDepth.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlDepth.MaxValue = 1000000000.0R
        Me.resultInputControlDepth.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlDepth.MinValue = -1000000000.0R
        Me.resultInputControlDepth.Name = "resultInputControlDepth"
        Me.resultInputControlDepth.RangeIsVisible = False
        Me.resultInputControlDepth.RangeWidth = 120.0!
        Me.resultInputControlDepth.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlDepth.StandardValues = Nothing
        Me.resultInputControlDepth.StandardValuesExclusive = False
        Me.resultInputControlDepth.TabIndex = 5
        Me.resultInputControlDepth.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlDepth.Tooltip = ""
        Me.resultInputControlDepth.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlDepth.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlDepth.UnitWidth = 50.0!
        '
        'resultInputControlCartridgeCount
        '
        Me.resultInputControlCartridgeCount.CommentID = ""
        Me.resultInputControlCartridgeCount.InputWidth = 80.0!
        Me.resultInputControlCartridgeCount.IsReadOnly = True
        Me.resultInputControlCartridgeCount.LabelID = "Cartridge Count"
        Me.resultInputControlCartridgeCount.LabelWidth = 150.0!
        Me.resultInputControlCartridgeCount.Location = New System.Drawing.Point(3, 423)
        Me.resultInputControlCartridgeCount.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlCartridgeCount.MaxValue = 1000000000.0R
        Me.resultInputControlCartridgeCount.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlCartridgeCount.MinValue = -1000000000.0R
        Me.resultInputControlCartridgeCount.Name = "resultInputControlCartridgeCount"
        Me.resultInputControlCartridgeCount.RangeIsVisible = False
        Me.resultInputControlCartridgeCount.RangeWidth = 120.0!
        Me.resultInputControlCartridgeCount.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlCartridgeCount.StandardValues = Nothing
        Me.resultInputControlCartridgeCount.StandardValuesExclusive = False
        Me.resultInputControlCartridgeCount.TabIndex = 6
        Me.resultInputControlCartridgeCount.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlCartridgeCount.Tooltip = ""
        Me.resultInputControlCartridgeCount.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlCartridgeCount.Unit = Tools.Interchange.clsUnits.eUnit.NoUnit
        Me.resultInputControlCartridgeCount.UnitWidth = 50.0!
        '
        'resultInputControlDiameter
        '
        Me.resultInputControlDiameter.CommentID = ""
        Me.resultInputControlDiameter.InputWidth = 80.0!
        Me.resultInputControlDiameter.IsReadOnly = True
        Me.resultInputControlDiameter.LabelID = "Ø"
        Me.resultInputControlDiameter.LabelWidth = 150.0!
        Me.resultInputControlDiameter.Location = New System.Drawing.Point(3, 363)
        Me.resultInputControlDiameter.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlDiameter.MaxValue = 1000000000.0R
        Me.resultInputControlDiameter.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlDiameter.MinValue = -1000000000.0R
        Me.resultInputControlDiameter.Name = "resultInputControlDiameter"
        Me.resultInputControlDiameter.NoValueProvidedText = ""
        Me.resultInputControlDiameter.RangeIsVisible = False
        Me.resultInputControlDiameter.RangeWidth = 120.0!
        Me.resultInputControlDiameter.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlDiameter.StandardValues = Nothing
        Me.resultInputControlDiameter.StandardValuesExclusive = False
        Me.resultInputControlDiameter.TabIndex = 10
        Me.resultInputControlDiameter.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlDiameter.Tooltip = ""
        Me.resultInputControlDiameter.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlDiameter.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlDiameter.UnitWidth = 50.0!
        '
        'resultInputControlM
        '
        Me.resultInputControlM.CommentID = ""
        Me.resultInputControlM.InputWidth = 80.0!
        Me.resultInputControlM.IsReadOnly = True
        Me.resultInputControlM.LabelID = "M"
        Me.resultInputControlM.LabelWidth = 150.0!
        Me.resultInputControlM.Location = New System.Drawing.Point(3, 333)
        Me.resultInputControlM.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlM.MaxValue = 1000000000.0R
        Me.resultInputControlM.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlM.MinValue = -1000000000.0R
        Me.resultInputControlM.Name = "resultInputControlM"
        Me.resultInputControlM.NoValueProvidedText = ""
        Me.resultInputControlM.RangeIsVisible = False
        Me.resultInputControlM.RangeWidth = 120.0!
        Me.resultInputControlM.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlM.StandardValues = Nothing
        Me.resultInputControlM.StandardValuesExclusive = False
        Me.resultInputControlM.TabIndex = 9
        Me.resultInputControlM.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlM.Tooltip = ""
        Me.resultInputControlM.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlM.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlM.UnitWidth = 50.0!
        '
        'resultInputControlL
        '
        Me.resultInputControlL.CommentID = ""
        Me.resultInputControlL.InputWidth = 80.0!
        Me.resultInputControlL.IsReadOnly = True
        Me.resultInputControlL.LabelID = "L"
        Me.resultInputControlL.LabelWidth = 150.0!
        Me.resultInputControlL.Location = New System.Drawing.Point(3, 303)
        Me.resultInputControlL.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlL.MaxValue = 1000000000.0R
        Me.resultInputControlL.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlL.MinValue = -1000000000.0R
        Me.resultInputControlL.Name = "resultInputControlL"
        Me.resultInputControlL.NoValueProvidedText = ""
        Me.resultInputControlL.RangeIsVisible = False
        Me.resultInputControlL.RangeWidth = 120.0!
        Me.resultInputControlL.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlL.StandardValues = Nothing
        Me.resultInputControlL.StandardValuesExclusive = False
        Me.resultInputControlL.TabIndex = 8
        Me.resultInputControlL.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlL.Tooltip = ""
        Me.resultInputControlL.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlL.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlL.UnitWidth = 50.0!
        '
        'resultInputControlB
        '
        Me.resultInputControlB.CommentID = ""
        Me.resultInputControlB.InputWidth = 80.0!
        Me.resultInputControlB.IsReadOnly = True
        Me.resultInputControlB.LabelID = "B"
        Me.resultInputControlB.LabelWidth = 150.0!
        Me.resultInputControlB.Location = New System.Drawing.Point(3, 273)
        Me.resultInputControlB.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlB.MaxValue = 1000000000.0R
        Me.resultInputControlB.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlB.MinValue = -1000000000.0R
        Me.resultInputControlB.Name = "resultInputControlB"
        Me.resultInputControlB.NoValueProvidedText = ""
        Me.resultInputControlB.RangeIsVisible = False
        Me.resultInputControlB.RangeWidth = 120.0!
        Me.resultInputControlB.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlB.StandardValues = Nothing
        Me.resultInputControlB.StandardValuesExclusive = False
        Me.resultInputControlB.TabIndex = 7
        Me.resultInputControlB.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlB.Tooltip = ""
        Me.resultInputControlB.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlB.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlB.UnitWidth = 50.0!
        '
        'resultInputControlA
        '
        Me.resultInputControlA.CommentID = ""
        Me.resultInputControlA.InputWidth = 80.0!
        Me.resultInputControlA.IsReadOnly = True
        Me.resultInputControlA.LabelID = "A"
        Me.resultInputControlA.LabelWidth = 150.0!
        Me.resultInputControlA.Location = New System.Drawing.Point(3, 243)
        Me.resultInputControlA.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.resultInputControlA.MaxValue = 1000000000.0R
        Me.resultInputControlA.MinimumSize = New System.Drawing.Size(0, 24)
        Me.resultInputControlA.MinValue = -1000000000.0R
        Me.resultInputControlA.Name = "resultInputControlA"
        Me.resultInputControlA.NoValueProvidedText = ""
        Me.resultInputControlA.RangeIsVisible = False
        Me.resultInputControlA.RangeWidth = 120.0!
        Me.resultInputControlA.Size = New System.Drawing.Size(286, 24)
        Me.resultInputControlA.StandardValues = Nothing
        Me.resultInputControlA.StandardValuesExclusive = False
        Me.resultInputControlA.TabIndex = 6
        Me.resultInputControlA.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resultInputControlA.Tooltip = ""
        Me.resultInputControlA.ToolTipIcon = CType(9, DevExpress.Utils.ToolTipIconType)
        Me.resultInputControlA.Unit = Tools.Interchange.clsUnits.eUnit.Millimeter
        Me.resultInputControlA.UnitWidth = 50.0!
        '
        'filterDepthResultPanel
        '
        Me.filterDepthResultPanel.Controls.Add(Me.filterDepthOutputControl)
        Me.filterDepthResultPanel.Controls.Add(Me.filterDepthLabelControl)
        Me.filterDepthResultPanel.Controls.Add(Me.filterDepthUnitControl)
        Me.filterDepthResultPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.filterDepthResultPanel.Location = New System.Drawing.Point(3, 183)
        Me.filterDepthResultPanel.Name = "filterDepthResultPanel"
        Me.filterDepthResultPanel.Size = New System.Drawing.Size(286, 24)
        Me.filterDepthResultPanel.TabIndex = 11
        '
        'filterDepthOutputControl
        '
        Me.filterDepthOutputControl.EditValue = "0"
        Me.filterDepthOutputControl.Location = New System.Drawing.Point(155, 2)
        Me.filterDepthOutputControl.Margin = New System.Windows.Forms.Padding(5)
        Me.filterDepthOutputControl.Name = "filterDepthOutputControl"
        Me.filterDepthOutputControl.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.filterDepthOutputControl.Properties.Appearance.Options.UseBackColor = True
        Me.filterDepthOutputControl.Properties.Appearance.Options.UseTextOptions = True
        Me.filterDepthOutputControl.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.filterDepthOutputControl.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.filterDepthOutputControl.Properties.ReadOnly = True
        Me.filterDepthOutputControl.Size = New System.Drawing.Size(75, 18)
        Me.filterDepthOutputControl.TabIndex = 11
        '
        'filterDepthLabelControl
        '
        Me.filterDepthLabelControl.Location = New System.Drawing.Point(3, 4)
        Me.filterDepthLabelControl.Name = "filterDepthLabelControl"
        Me.filterDepthLabelControl.Size = New System.Drawing.Size(55, 13)
        Me.filterDepthLabelControl.TabIndex = 9
        Me.filterDepthLabelControl.Text = "Filter depth"
        '
        'filterDepthUnitControl
        '
        Me.filterDepthUnitControl.Location = New System.Drawing.Point(233, 5)
        Me.filterDepthUnitControl.Name = "filterDepthUnitControl"
        Me.filterDepthUnitControl.Size = New System.Drawing.Size(16, 13)
        Me.filterDepthUnitControl.TabIndex = 10
        Me.filterDepthUnitControl.Text = "mm"
        '
        'CellFrameForWallInstallationResultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.Controls.Add(Me.resultControlTableLayout)
        Me.Name = "CellFrameForWallInstallationResultControl"
        Me.Size = New System.Drawing.Size(292, 476)
        Me.resultControlTableLayout.ResumeLayout(False)
        Me.filterDepthResultPanel.ResumeLayout(False)
        Me.filterDepthResultPanel.PerformLayout()
        CType(Me.filterDepthOutputControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents resultInputControlWidth As InputControl
    Friend WithEvents resultInputControlHeight As InputControl
    Friend WithEvents resultInputControlClampingDepth As InputControl
    Friend WithEvents resultInputControlWeight As InputControl
    Friend WithEvents resultControlTableLayout As TableLayoutPanel
    Friend WithEvents resultInputControlCartridgeCount As InputControl
    Friend WithEvents resultInputControlDepth As InputControl
    Friend WithEvents resultInputControlDepthFilter As InputControl
    Friend WithEvents resultInputControlHeightFilter As InputControl
    Friend WithEvents resultInputControlWidthFilter As InputControl
    Friend WithEvents resultInputControlB As InputControl
    Friend WithEvents resultInputControlA As InputControl
    Friend WithEvents resultInputControlL As InputControl
    Friend WithEvents resultInputControlM As InputControl
    Friend WithEvents resultInputControlDiameter As InputControl
    Friend WithEvents filterDepthResultPanel As Panel
    Friend WithEvents filterDepthOutputControl As DevExpress.XtraEditors.TextEdit
    Friend WithEvents filterDepthLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents filterDepthUnitControl As DevExpress.XtraEditors.LabelControl
End Class
