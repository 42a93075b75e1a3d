<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.ToolboxItem(False)> _
Partial Class ArrangementWithGridControl2
    Inherits DevExpress.XtraEditors.XtraUserControl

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

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.isSymmetricCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.WidthGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutWidth = New System.Windows.Forms.TableLayoutPanel()
        Me.rasterInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceX2InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceX1InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.numberOfInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.numberOfRowsInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.spacingBInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.frontLengthInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceWidthSimpleLabelItem = New DevExpress.XtraEditors.LabelControl()
        Me.LengthGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutLength = New System.Windows.Forms.TableLayoutPanel()
        Me.rasterInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.totalLengthLabelItem = New DevExpress.XtraEditors.LabelControl()
        Me.numberOfInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.numberOfRowsInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.spacingAInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.frontLengthInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceLengthSimpleLabelItem = New DevExpress.XtraEditors.LabelControl()
        Me.distanceY1InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceY2InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.isSymmetricCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WidthGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WidthGroupControl.SuspendLayout()
        Me.TableLayoutWidth.SuspendLayout()
        CType(Me.LengthGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LengthGroupControl.SuspendLayout()
        Me.TableLayoutLength.SuspendLayout()
        Me.SuspendLayout()
        '
        'isSymmetricCheckEdit
        '
        Me.isSymmetricCheckEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.isSymmetricCheckEdit.Location = New System.Drawing.Point(8, 8)
        Me.isSymmetricCheckEdit.Name = "isSymmetricCheckEdit"
        Me.isSymmetricCheckEdit.Properties.Caption = "Symmetrische Anordnung"
        Me.isSymmetricCheckEdit.Size = New System.Drawing.Size(662, 19)
        Me.isSymmetricCheckEdit.TabIndex = 22
        '
        'WidthGroupControl
        '
        Me.WidthGroupControl.Controls.Add(Me.TableLayoutWidth)
        Me.WidthGroupControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.WidthGroupControl.Location = New System.Drawing.Point(8, 35)
        Me.WidthGroupControl.Name = "WidthGroupControl"
        Me.WidthGroupControl.Size = New System.Drawing.Size(662, 254)
        Me.WidthGroupControl.TabIndex = 23
        Me.WidthGroupControl.Text = "GroupControl1"
        Me.WidthGroupControl.UseDisabledStatePainter = False
        '
        'TableLayoutWidth
        '
        Me.TableLayoutWidth.AutoSize = True
        Me.TableLayoutWidth.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutWidth.ColumnCount = 1
        Me.TableLayoutWidth.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutWidth.Controls.Add(Me.rasterInWidthInputControl, 0, 3)
        Me.TableLayoutWidth.Controls.Add(Me.distanceX2InputControl, 0, 7)
        Me.TableLayoutWidth.Controls.Add(Me.distanceX1InputControl, 0, 6)
        Me.TableLayoutWidth.Controls.Add(Me.numberOfInWidthInputControl, 0, 0)
        Me.TableLayoutWidth.Controls.Add(Me.numberOfRowsInWidthInputControl, 0, 1)
        Me.TableLayoutWidth.Controls.Add(Me.spacingBInputControl, 0, 2)
        Me.TableLayoutWidth.Controls.Add(Me.frontLengthInWidthInputControl, 0, 4)
        Me.TableLayoutWidth.Controls.Add(Me.distanceWidthSimpleLabelItem, 0, 5)
        Me.TableLayoutWidth.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutWidth.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutWidth.Name = "TableLayoutWidth"
        Me.TableLayoutWidth.RowCount = 8
        Me.TableLayoutWidth.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutWidth.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutWidth.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutWidth.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutWidth.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutWidth.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutWidth.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutWidth.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutWidth.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutWidth.Size = New System.Drawing.Size(658, 230)
        Me.TableLayoutWidth.TabIndex = 0
        '
        'rasterInWidthInputControl
        '
        Me.rasterInWidthInputControl.CommentID = ""
        Me.rasterInWidthInputControl.CommentImage = Nothing
        Me.rasterInWidthInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.rasterInWidthInputControl.ExtendedRangeMax = Nothing
        Me.rasterInWidthInputControl.ExtendedRangeMin = Nothing
        Me.rasterInWidthInputControl.InputWidth = 80.0!
        Me.rasterInWidthInputControl.LabelID = "Raster"
        Me.rasterInWidthInputControl.LabelWidth = 180.0!
        Me.rasterInWidthInputControl.Location = New System.Drawing.Point(3, 91)
        Me.rasterInWidthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.rasterInWidthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.rasterInWidthInputControl.Name = "rasterInWidthInputControl"
        Me.rasterInWidthInputControl.NoValueProvidedText = ""
        Me.rasterInWidthInputControl.RangeWidth = 70.0!
        Me.rasterInWidthInputControl.Size = New System.Drawing.Size(405, 24)
        Me.rasterInWidthInputControl.SpezChar = ""
        Me.rasterInWidthInputControl.StandardValues = Nothing
        Me.rasterInWidthInputControl.StandardValuesExclusive = False
        Me.rasterInWidthInputControl.TabIndex = 24
        Me.rasterInWidthInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.rasterInWidthInputControl.Tooltip = ""
        Me.rasterInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.NoUnit
        Me.rasterInWidthInputControl.UnitWidth = 50.0!
        '
        'distanceX2InputControl
        '
        Me.distanceX2InputControl.CommentID = ""
        Me.distanceX2InputControl.CommentImage = Nothing
        Me.distanceX2InputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.distanceX2InputControl.Enabled = False
        Me.distanceX2InputControl.ExtendedRangeMax = Nothing
        Me.distanceX2InputControl.ExtendedRangeMin = Nothing
        Me.distanceX2InputControl.InputWidth = 80.0!
        Me.distanceX2InputControl.IsReadOnly = True
        Me.distanceX2InputControl.LabelID = "X2"
        Me.distanceX2InputControl.LabelWidth = 180.0!
        Me.distanceX2InputControl.Location = New System.Drawing.Point(3, 204)
        Me.distanceX2InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceX2InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceX2InputControl.Name = "distanceX2InputControl"
        Me.distanceX2InputControl.NoValueProvidedText = ""
        Me.distanceX2InputControl.RangeIsVisible = False
        Me.distanceX2InputControl.RangeWidth = 70.0!
        Me.distanceX2InputControl.Size = New System.Drawing.Size(405, 23)
        Me.distanceX2InputControl.SpezChar = ""
        Me.distanceX2InputControl.StandardValues = Nothing
        Me.distanceX2InputControl.StandardValuesExclusive = False
        Me.distanceX2InputControl.TabIndex = 23
        Me.distanceX2InputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.distanceX2InputControl.Tooltip = ""
        Me.distanceX2InputControl.Unit = Tools.Interchange.clsUnits.eUnit.MillimeterK
        Me.distanceX2InputControl.UnitWidth = 50.0!
        '
        'distanceX1InputControl
        '
        Me.distanceX1InputControl.CommentID = ""
        Me.distanceX1InputControl.CommentImage = Nothing
        Me.distanceX1InputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.distanceX1InputControl.ExtendedRangeMax = Nothing
        Me.distanceX1InputControl.ExtendedRangeMin = Nothing
        Me.distanceX1InputControl.InputWidth = 80.0!
        Me.distanceX1InputControl.LabelID = "X1"
        Me.distanceX1InputControl.LabelWidth = 180.0!
        Me.distanceX1InputControl.Location = New System.Drawing.Point(3, 175)
        Me.distanceX1InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceX1InputControl.MaxValue = 3.5R
        Me.distanceX1InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceX1InputControl.MinValue = 0.2R
        Me.distanceX1InputControl.Name = "distanceX1InputControl"
        Me.distanceX1InputControl.NoValueProvidedText = ""
        Me.distanceX1InputControl.RangeWidth = 70.0!
        Me.distanceX1InputControl.Size = New System.Drawing.Size(405, 23)
        Me.distanceX1InputControl.SpezChar = ""
        Me.distanceX1InputControl.StandardValues = Nothing
        Me.distanceX1InputControl.StandardValuesExclusive = False
        Me.distanceX1InputControl.TabIndex = 22
        Me.distanceX1InputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.distanceX1InputControl.Tooltip = ""
        Me.distanceX1InputControl.Unit = Tools.Interchange.clsUnits.eUnit.MillimeterK
        Me.distanceX1InputControl.UnitWidth = 50.0!
        '
        'numberOfInWidthInputControl
        '
        Me.numberOfInWidthInputControl.CommentID = ""
        Me.numberOfInWidthInputControl.CommentImage = Nothing
        Me.numberOfInWidthInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.numberOfInWidthInputControl.ExtendedRangeMax = Nothing
        Me.numberOfInWidthInputControl.ExtendedRangeMin = Nothing
        Me.numberOfInWidthInputControl.InputWidth = 80.0!
        Me.numberOfInWidthInputControl.LabelID = "Anzahl"
        Me.numberOfInWidthInputControl.LabelWidth = 180.0!
        Me.numberOfInWidthInputControl.Location = New System.Drawing.Point(3, 3)
        Me.numberOfInWidthInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.numberOfInWidthInputControl.MaxValue = 6.0R
        Me.numberOfInWidthInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.numberOfInWidthInputControl.MinValue = 1.0R
        Me.numberOfInWidthInputControl.Name = "numberOfInWidthInputControl"
        Me.numberOfInWidthInputControl.NoValueProvidedText = ""
        Me.numberOfInWidthInputControl.RangeWidth = 70.0!
        Me.numberOfInWidthInputControl.Size = New System.Drawing.Size(405, 23)
        Me.numberOfInWidthInputControl.SpezChar = ""
        Me.numberOfInWidthInputControl.StandardValues = Nothing
        Me.numberOfInWidthInputControl.StandardValuesExclusive = False
        Me.numberOfInWidthInputControl.TabIndex = 7
        Me.numberOfInWidthInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.numberOfInWidthInputControl.Tooltip = ""
        Me.numberOfInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.KilogramMinute
        Me.numberOfInWidthInputControl.UnitWidth = 50.0!
        '
        'numberOfRowsInWidthInputControl
        '
        Me.numberOfRowsInWidthInputControl.CommentID = ""
        Me.numberOfRowsInWidthInputControl.CommentImage = Nothing
        Me.numberOfRowsInWidthInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.numberOfRowsInWidthInputControl.ExtendedRangeMax = Nothing
        Me.numberOfRowsInWidthInputControl.ExtendedRangeMin = Nothing
        Me.numberOfRowsInWidthInputControl.InputWidth = 80.0!
        Me.numberOfRowsInWidthInputControl.LabelID = "Anzahl Reihen"
        Me.numberOfRowsInWidthInputControl.LabelWidth = 180.0!
        Me.numberOfRowsInWidthInputControl.Location = New System.Drawing.Point(3, 32)
        Me.numberOfRowsInWidthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.numberOfRowsInWidthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.numberOfRowsInWidthInputControl.Name = "numberOfRowsInWidthInputControl"
        Me.numberOfRowsInWidthInputControl.NoValueProvidedText = ""
        Me.numberOfRowsInWidthInputControl.RangeWidth = 70.0!
        Me.numberOfRowsInWidthInputControl.Size = New System.Drawing.Size(405, 24)
        Me.numberOfRowsInWidthInputControl.SpezChar = ""
        Me.numberOfRowsInWidthInputControl.StandardValues = Nothing
        Me.numberOfRowsInWidthInputControl.StandardValuesExclusive = False
        Me.numberOfRowsInWidthInputControl.TabIndex = 18
        Me.numberOfRowsInWidthInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.numberOfRowsInWidthInputControl.Tooltip = ""
        Me.numberOfRowsInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.KilogramMinute
        Me.numberOfRowsInWidthInputControl.UnitWidth = 50.0!
        '
        'spacingBInputControl
        '
        Me.spacingBInputControl.CommentID = ""
        Me.spacingBInputControl.CommentImage = Nothing
        Me.spacingBInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.spacingBInputControl.ExtendedRangeMax = Nothing
        Me.spacingBInputControl.ExtendedRangeMin = Nothing
        Me.spacingBInputControl.InputWidth = 80.0!
        Me.spacingBInputControl.LabelID = "Zwischenraum B"
        Me.spacingBInputControl.LabelWidth = 180.0!
        Me.spacingBInputControl.Location = New System.Drawing.Point(3, 62)
        Me.spacingBInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.spacingBInputControl.MaxValue = 3.5R
        Me.spacingBInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.spacingBInputControl.MinValue = 1.2R
        Me.spacingBInputControl.Name = "spacingBInputControl"
        Me.spacingBInputControl.NoValueProvidedText = ""
        Me.spacingBInputControl.RangeWidth = 70.0!
        Me.spacingBInputControl.Size = New System.Drawing.Size(405, 23)
        Me.spacingBInputControl.SpezChar = ""
        Me.spacingBInputControl.StandardValues = Nothing
        Me.spacingBInputControl.StandardValuesExclusive = False
        Me.spacingBInputControl.TabIndex = 19
        Me.spacingBInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.spacingBInputControl.Tooltip = ""
        Me.spacingBInputControl.Unit = Tools.Interchange.clsUnits.eUnit.MillimeterK
        Me.spacingBInputControl.UnitWidth = 50.0!
        '
        'frontLengthInWidthInputControl
        '
        Me.frontLengthInWidthInputControl.CommentID = ""
        Me.frontLengthInWidthInputControl.CommentImage = Nothing
        Me.frontLengthInWidthInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.frontLengthInWidthInputControl.ExtendedRangeMax = Nothing
        Me.frontLengthInWidthInputControl.ExtendedRangeMin = Nothing
        Me.frontLengthInWidthInputControl.InputWidth = 80.0!
        Me.frontLengthInWidthInputControl.LabelID = "Frontlänge"
        Me.frontLengthInWidthInputControl.LabelWidth = 180.0!
        Me.frontLengthInWidthInputControl.Location = New System.Drawing.Point(3, 121)
        Me.frontLengthInWidthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.frontLengthInWidthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.frontLengthInWidthInputControl.Name = "frontLengthInWidthInputControl"
        Me.frontLengthInWidthInputControl.NoValueProvidedText = ""
        Me.frontLengthInWidthInputControl.RangeWidth = 70.0!
        Me.frontLengthInWidthInputControl.Size = New System.Drawing.Size(405, 24)
        Me.frontLengthInWidthInputControl.SpezChar = ""
        Me.frontLengthInWidthInputControl.StandardValues = Nothing
        Me.frontLengthInWidthInputControl.StandardValuesExclusive = False
        Me.frontLengthInWidthInputControl.TabIndex = 20
        Me.frontLengthInWidthInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.frontLengthInWidthInputControl.Tooltip = ""
        Me.frontLengthInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.MillimeterK
        Me.frontLengthInWidthInputControl.UnitWidth = 50.0!
        '
        'distanceWidthSimpleLabelItem
        '
        Me.distanceWidthSimpleLabelItem.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.distanceWidthSimpleLabelItem.Location = New System.Drawing.Point(3, 156)
        Me.distanceWidthSimpleLabelItem.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.distanceWidthSimpleLabelItem.Name = "distanceWidthSimpleLabelItem"
        Me.distanceWidthSimpleLabelItem.Size = New System.Drawing.Size(405, 13)
        Me.distanceWidthSimpleLabelItem.TabIndex = 21
        Me.distanceWidthSimpleLabelItem.Text = "LabelControl1"
        '
        'LengthGroupControl
        '
        Me.LengthGroupControl.Controls.Add(Me.TableLayoutLength)
        Me.LengthGroupControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.LengthGroupControl.Location = New System.Drawing.Point(8, 297)
        Me.LengthGroupControl.Name = "LengthGroupControl"
        Me.LengthGroupControl.Size = New System.Drawing.Size(662, 277)
        Me.LengthGroupControl.TabIndex = 24
        Me.LengthGroupControl.Text = "GroupControl2"
        Me.LengthGroupControl.UseDisabledStatePainter = False
        '
        'TableLayoutLength
        '
        Me.TableLayoutLength.AutoSize = True
        Me.TableLayoutLength.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutLength.ColumnCount = 1
        Me.TableLayoutLength.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutLength.Controls.Add(Me.rasterInLengthInputControl, 0, 3)
        Me.TableLayoutLength.Controls.Add(Me.totalLengthLabelItem, 0, 8)
        Me.TableLayoutLength.Controls.Add(Me.numberOfInLengthInputControl, 0, 0)
        Me.TableLayoutLength.Controls.Add(Me.numberOfRowsInLengthInputControl, 0, 1)
        Me.TableLayoutLength.Controls.Add(Me.spacingAInputControl, 0, 2)
        Me.TableLayoutLength.Controls.Add(Me.frontLengthInLengthInputControl, 0, 4)
        Me.TableLayoutLength.Controls.Add(Me.distanceLengthSimpleLabelItem, 0, 5)
        Me.TableLayoutLength.Controls.Add(Me.distanceY1InputControl, 0, 6)
        Me.TableLayoutLength.Controls.Add(Me.distanceY2InputControl, 0, 7)
        Me.TableLayoutLength.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutLength.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutLength.Name = "TableLayoutLength"
        Me.TableLayoutLength.RowCount = 9
        Me.TableLayoutLength.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutLength.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutLength.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutLength.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutLength.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutLength.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutLength.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutLength.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutLength.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutLength.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutLength.Size = New System.Drawing.Size(658, 254)
        Me.TableLayoutLength.TabIndex = 0
        '
        'rasterInLengthInputControl
        '
        Me.rasterInLengthInputControl.CommentID = ""
        Me.rasterInLengthInputControl.CommentImage = Nothing
        Me.rasterInLengthInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.rasterInLengthInputControl.ExtendedRangeMax = Nothing
        Me.rasterInLengthInputControl.ExtendedRangeMin = Nothing
        Me.rasterInLengthInputControl.InputWidth = 80.0!
        Me.rasterInLengthInputControl.LabelID = "Raster"
        Me.rasterInLengthInputControl.LabelWidth = 180.0!
        Me.rasterInLengthInputControl.Location = New System.Drawing.Point(3, 91)
        Me.rasterInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.rasterInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.rasterInLengthInputControl.Name = "rasterInLengthInputControl"
        Me.rasterInLengthInputControl.NoValueProvidedText = ""
        Me.rasterInLengthInputControl.RangeWidth = 70.0!
        Me.rasterInLengthInputControl.Size = New System.Drawing.Size(405, 24)
        Me.rasterInLengthInputControl.SpezChar = ""
        Me.rasterInLengthInputControl.StandardValues = Nothing
        Me.rasterInLengthInputControl.StandardValuesExclusive = False
        Me.rasterInLengthInputControl.TabIndex = 26
        Me.rasterInLengthInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.rasterInLengthInputControl.Tooltip = ""
        Me.rasterInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.NoUnit
        Me.rasterInLengthInputControl.UnitWidth = 50.0!
        '
        'totalLengthLabelItem
        '
        Me.totalLengthLabelItem.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.totalLengthLabelItem.Location = New System.Drawing.Point(3, 238)
        Me.totalLengthLabelItem.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.totalLengthLabelItem.Name = "totalLengthLabelItem"
        Me.totalLengthLabelItem.Size = New System.Drawing.Size(388, 13)
        Me.totalLengthLabelItem.TabIndex = 25
        '
        'numberOfInLengthInputControl
        '
        Me.numberOfInLengthInputControl.CommentID = ""
        Me.numberOfInLengthInputControl.CommentImage = Nothing
        Me.numberOfInLengthInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.numberOfInLengthInputControl.ExtendedRangeMax = Nothing
        Me.numberOfInLengthInputControl.ExtendedRangeMin = Nothing
        Me.numberOfInLengthInputControl.InputWidth = 80.0!
        Me.numberOfInLengthInputControl.LabelID = "Anzahl"
        Me.numberOfInLengthInputControl.LabelWidth = 180.0!
        Me.numberOfInLengthInputControl.Location = New System.Drawing.Point(3, 3)
        Me.numberOfInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.numberOfInLengthInputControl.MaxValue = 6.0R
        Me.numberOfInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.numberOfInLengthInputControl.MinValue = 1.0R
        Me.numberOfInLengthInputControl.Name = "numberOfInLengthInputControl"
        Me.numberOfInLengthInputControl.NoValueProvidedText = ""
        Me.numberOfInLengthInputControl.RangeWidth = 70.0!
        Me.numberOfInLengthInputControl.Size = New System.Drawing.Size(405, 23)
        Me.numberOfInLengthInputControl.SpezChar = ""
        Me.numberOfInLengthInputControl.StandardValues = Nothing
        Me.numberOfInLengthInputControl.StandardValuesExclusive = False
        Me.numberOfInLengthInputControl.TabIndex = 8
        Me.numberOfInLengthInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.numberOfInLengthInputControl.Tooltip = ""
        Me.numberOfInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.KilogramMinute
        Me.numberOfInLengthInputControl.UnitWidth = 50.0!
        '
        'numberOfRowsInLengthInputControl
        '
        Me.numberOfRowsInLengthInputControl.CommentID = ""
        Me.numberOfRowsInLengthInputControl.CommentImage = Nothing
        Me.numberOfRowsInLengthInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.numberOfRowsInLengthInputControl.ExtendedRangeMax = Nothing
        Me.numberOfRowsInLengthInputControl.ExtendedRangeMin = Nothing
        Me.numberOfRowsInLengthInputControl.InputWidth = 80.0!
        Me.numberOfRowsInLengthInputControl.LabelID = "Anzahl Reihen"
        Me.numberOfRowsInLengthInputControl.LabelWidth = 180.0!
        Me.numberOfRowsInLengthInputControl.Location = New System.Drawing.Point(3, 32)
        Me.numberOfRowsInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.numberOfRowsInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.numberOfRowsInLengthInputControl.Name = "numberOfRowsInLengthInputControl"
        Me.numberOfRowsInLengthInputControl.NoValueProvidedText = ""
        Me.numberOfRowsInLengthInputControl.RangeWidth = 70.0!
        Me.numberOfRowsInLengthInputControl.Size = New System.Drawing.Size(405, 24)
        Me.numberOfRowsInLengthInputControl.SpezChar = ""
        Me.numberOfRowsInLengthInputControl.StandardValues = Nothing
        Me.numberOfRowsInLengthInputControl.StandardValuesExclusive = False
        Me.numberOfRowsInLengthInputControl.TabIndex = 19
        Me.numberOfRowsInLengthInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.numberOfRowsInLengthInputControl.Tooltip = ""
        Me.numberOfRowsInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.KilogramMinute
        Me.numberOfRowsInLengthInputControl.UnitWidth = 50.0!
        '
        'spacingAInputControl
        '
        Me.spacingAInputControl.CommentID = ""
        Me.spacingAInputControl.CommentImage = Nothing
        Me.spacingAInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.spacingAInputControl.ExtendedRangeMax = Nothing
        Me.spacingAInputControl.ExtendedRangeMin = Nothing
        Me.spacingAInputControl.InputWidth = 80.0!
        Me.spacingAInputControl.LabelID = "Zwischenraum A"
        Me.spacingAInputControl.LabelWidth = 180.0!
        Me.spacingAInputControl.Location = New System.Drawing.Point(3, 62)
        Me.spacingAInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.spacingAInputControl.MaxValue = 1.1R
        Me.spacingAInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.spacingAInputControl.MinValue = 0.9R
        Me.spacingAInputControl.Name = "spacingAInputControl"
        Me.spacingAInputControl.NoValueProvidedText = ""
        Me.spacingAInputControl.RangeWidth = 70.0!
        Me.spacingAInputControl.Size = New System.Drawing.Size(405, 23)
        Me.spacingAInputControl.SpezChar = ""
        Me.spacingAInputControl.StandardValues = Nothing
        Me.spacingAInputControl.StandardValuesExclusive = False
        Me.spacingAInputControl.TabIndex = 20
        Me.spacingAInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.spacingAInputControl.Tooltip = ""
        Me.spacingAInputControl.Unit = Tools.Interchange.clsUnits.eUnit.MillimeterK
        Me.spacingAInputControl.UnitWidth = 50.0!
        '
        'frontLengthInLengthInputControl
        '
        Me.frontLengthInLengthInputControl.CommentID = ""
        Me.frontLengthInLengthInputControl.CommentImage = Nothing
        Me.frontLengthInLengthInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.frontLengthInLengthInputControl.ExtendedRangeMax = Nothing
        Me.frontLengthInLengthInputControl.ExtendedRangeMin = Nothing
        Me.frontLengthInLengthInputControl.InputWidth = 80.0!
        Me.frontLengthInLengthInputControl.LabelID = "Frontlänge"
        Me.frontLengthInLengthInputControl.LabelWidth = 180.0!
        Me.frontLengthInLengthInputControl.Location = New System.Drawing.Point(3, 121)
        Me.frontLengthInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.frontLengthInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.frontLengthInLengthInputControl.Name = "frontLengthInLengthInputControl"
        Me.frontLengthInLengthInputControl.NoValueProvidedText = ""
        Me.frontLengthInLengthInputControl.RangeWidth = 70.0!
        Me.frontLengthInLengthInputControl.Size = New System.Drawing.Size(405, 24)
        Me.frontLengthInLengthInputControl.SpezChar = ""
        Me.frontLengthInLengthInputControl.StandardValues = Nothing
        Me.frontLengthInLengthInputControl.StandardValuesExclusive = False
        Me.frontLengthInLengthInputControl.TabIndex = 21
        Me.frontLengthInLengthInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.frontLengthInLengthInputControl.Tooltip = ""
        Me.frontLengthInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.MillimeterK
        Me.frontLengthInLengthInputControl.UnitWidth = 50.0!
        '
        'distanceLengthSimpleLabelItem
        '
        Me.distanceLengthSimpleLabelItem.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.distanceLengthSimpleLabelItem.Location = New System.Drawing.Point(3, 156)
        Me.distanceLengthSimpleLabelItem.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.distanceLengthSimpleLabelItem.Name = "distanceLengthSimpleLabelItem"
        Me.distanceLengthSimpleLabelItem.Size = New System.Drawing.Size(388, 13)
        Me.distanceLengthSimpleLabelItem.TabIndex = 22
        Me.distanceLengthSimpleLabelItem.Text = "LabelControl1"
        '
        'distanceY1InputControl
        '
        Me.distanceY1InputControl.CommentID = ""
        Me.distanceY1InputControl.CommentImage = Nothing
        Me.distanceY1InputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.distanceY1InputControl.ExtendedRangeMax = Nothing
        Me.distanceY1InputControl.ExtendedRangeMin = Nothing
        Me.distanceY1InputControl.InputWidth = 80.0!
        Me.distanceY1InputControl.LabelID = "Y1"
        Me.distanceY1InputControl.LabelWidth = 180.0!
        Me.distanceY1InputControl.Location = New System.Drawing.Point(3, 175)
        Me.distanceY1InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceY1InputControl.MaxValue = 5.3R
        Me.distanceY1InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceY1InputControl.MinValue = 0.5R
        Me.distanceY1InputControl.Name = "distanceY1InputControl"
        Me.distanceY1InputControl.NoValueProvidedText = ""
        Me.distanceY1InputControl.RangeWidth = 70.0!
        Me.distanceY1InputControl.Size = New System.Drawing.Size(405, 23)
        Me.distanceY1InputControl.SpezChar = ""
        Me.distanceY1InputControl.StandardValues = Nothing
        Me.distanceY1InputControl.StandardValuesExclusive = False
        Me.distanceY1InputControl.TabIndex = 23
        Me.distanceY1InputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.distanceY1InputControl.Tooltip = ""
        Me.distanceY1InputControl.Unit = Tools.Interchange.clsUnits.eUnit.MillimeterK
        Me.distanceY1InputControl.UnitWidth = 50.0!
        '
        'distanceY2InputControl
        '
        Me.distanceY2InputControl.CommentID = ""
        Me.distanceY2InputControl.CommentImage = Nothing
        Me.distanceY2InputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.distanceY2InputControl.Enabled = False
        Me.distanceY2InputControl.ExtendedRangeMax = Nothing
        Me.distanceY2InputControl.ExtendedRangeMin = Nothing
        Me.distanceY2InputControl.InputWidth = 80.0!
        Me.distanceY2InputControl.IsReadOnly = True
        Me.distanceY2InputControl.LabelID = "Y2"
        Me.distanceY2InputControl.LabelWidth = 180.0!
        Me.distanceY2InputControl.Location = New System.Drawing.Point(3, 204)
        Me.distanceY2InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceY2InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceY2InputControl.Name = "distanceY2InputControl"
        Me.distanceY2InputControl.NoValueProvidedText = ""
        Me.distanceY2InputControl.RangeIsVisible = False
        Me.distanceY2InputControl.RangeWidth = 70.0!
        Me.distanceY2InputControl.Size = New System.Drawing.Size(405, 23)
        Me.distanceY2InputControl.SpezChar = ""
        Me.distanceY2InputControl.StandardValues = Nothing
        Me.distanceY2InputControl.StandardValuesExclusive = False
        Me.distanceY2InputControl.TabIndex = 24
        Me.distanceY2InputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.distanceY2InputControl.Tooltip = ""
        Me.distanceY2InputControl.Unit = Tools.Interchange.clsUnits.eUnit.MillimeterK
        Me.distanceY2InputControl.UnitWidth = 50.0!
        '
        'LabelControl3
        '
        Me.LabelControl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelControl3.Location = New System.Drawing.Point(8, 27)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(662, 8)
        Me.LabelControl3.TabIndex = 25
        '
        'LabelControl4
        '
        Me.LabelControl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl4.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelControl4.Location = New System.Drawing.Point(8, 289)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(662, 8)
        Me.LabelControl4.TabIndex = 26
        '
        'LabelControl1
        '
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelControl1.Location = New System.Drawing.Point(8, 574)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(662, 8)
        Me.LabelControl1.TabIndex = 27
        '
        'ArrangementWithGridControl2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.LengthGroupControl)
        Me.Controls.Add(Me.LabelControl4)
        Me.Controls.Add(Me.WidthGroupControl)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.isSymmetricCheckEdit)
        Me.Name = "ArrangementWithGridControl2"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.Size = New System.Drawing.Size(678, 595)
        CType(Me.isSymmetricCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WidthGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WidthGroupControl.ResumeLayout(False)
        Me.WidthGroupControl.PerformLayout()
        Me.TableLayoutWidth.ResumeLayout(False)
        CType(Me.LengthGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LengthGroupControl.ResumeLayout(False)
        Me.LengthGroupControl.PerformLayout()
        Me.TableLayoutLength.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents isSymmetricCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents WidthGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LengthGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TableLayoutWidth As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutLength As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents numberOfInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents numberOfRowsInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents spacingBInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents frontLengthInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceWidthSimpleLabelItem As DevExpress.XtraEditors.LabelControl
    Friend WithEvents distanceX1InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceX2InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents numberOfInLengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents numberOfRowsInLengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents spacingAInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents frontLengthInLengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceLengthSimpleLabelItem As DevExpress.XtraEditors.LabelControl
    Friend WithEvents distanceY1InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceY2InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents totalLengthLabelItem As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rasterInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents rasterInLengthInputControl As CYSADEX.Core.Forms.InputControl

End Class
