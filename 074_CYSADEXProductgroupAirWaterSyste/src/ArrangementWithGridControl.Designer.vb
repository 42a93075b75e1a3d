<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArrangementWithGridControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'XtraUserControl overrides dispose to clean up the component list.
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
        Me.RadioGroup2 = New DevExpress.XtraEditors.RadioGroup()
        Me.RadioGroup3 = New DevExpress.XtraEditors.RadioGroup()
        Me.RadioGroup1 = New DevExpress.XtraEditors.RadioGroup()
        Me.layoutControl = New DevExpress.XtraLayout.LayoutControl()
        Me.rasterInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.frontLengthInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.numberOfRowsInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.numberOfRowsInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.rasterInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceY2InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceX2InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.spacingAInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.spacingBInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.isSymmetricCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.numberOfInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.numberOfInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.frontLengthInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceY1InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceX1InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.layoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.WidthLayoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.distanceX2LayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.numberOfInWidthInputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.spacingBInputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.frontLengthInWidthInputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.distanceX1InputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.numberOfRowsInWidthInputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.distanceWidthSimpleLabelItem = New DevExpress.XtraLayout.SimpleLabelItem()
        Me.rasterInWidthInputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LengthLayoutControlGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.spacingAInputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.numberOfInLengthInputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.numberOfRowsInLengthInputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.frontLengthInLengthInputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.distanceY1InputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.distanceY2LayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.distanceLengthSimpleLabelItem = New DevExpress.XtraLayout.SimpleLabelItem()
        Me.rasterInLengthInputLayoutControl = New DevExpress.XtraLayout.LayoutControlItem()
        Me.totalLengthLabelItem = New DevExpress.XtraLayout.SimpleLabelItem()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.RadioGroup2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioGroup3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RadioGroup1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.layoutControl.SuspendLayout()
        CType(Me.isSymmetricCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WidthLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.distanceX2LayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numberOfInWidthInputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spacingBInputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frontLengthInWidthInputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.distanceX1InputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numberOfRowsInWidthInputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.distanceWidthSimpleLabelItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rasterInWidthInputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LengthLayoutControlGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spacingAInputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numberOfInLengthInputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numberOfRowsInLengthInputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.frontLengthInLengthInputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.distanceY1InputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.distanceY2LayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.distanceLengthSimpleLabelItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rasterInLengthInputLayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.totalLengthLabelItem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadioGroup2
        '
        Me.RadioGroup2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RadioGroup2.Location = New System.Drawing.Point(3, 18)
        Me.RadioGroup2.Name = "RadioGroup2"
        Me.RadioGroup2.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RadioGroup2.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroup2.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.RadioGroup2.Size = New System.Drawing.Size(348, 389)
        Me.RadioGroup2.TabIndex = 0
        '
        'RadioGroup3
        '
        Me.RadioGroup3.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadioGroup3.Location = New System.Drawing.Point(3, 18)
        Me.RadioGroup3.Name = "RadioGroup3"
        Me.RadioGroup3.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RadioGroup3.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroup3.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Durchgängig"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Einzeln")})
        Me.RadioGroup3.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.RadioGroup3.Size = New System.Drawing.Size(348, 65)
        Me.RadioGroup3.TabIndex = 1
        '
        'RadioGroup1
        '
        Me.RadioGroup1.Dock = System.Windows.Forms.DockStyle.Top
        Me.RadioGroup1.Location = New System.Drawing.Point(3, 18)
        Me.RadioGroup1.Name = "RadioGroup1"
        Me.RadioGroup1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RadioGroup1.Properties.Appearance.Options.UseBackColor = True
        Me.RadioGroup1.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Quer"), New DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Längs")})
        Me.RadioGroup1.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat
        Me.RadioGroup1.Size = New System.Drawing.Size(306, 65)
        Me.RadioGroup1.TabIndex = 0
        '
        'layoutControl
        '
        Me.layoutControl.Controls.Add(Me.rasterInLengthInputControl)
        Me.layoutControl.Controls.Add(Me.frontLengthInLengthInputControl)
        Me.layoutControl.Controls.Add(Me.numberOfRowsInLengthInputControl)
        Me.layoutControl.Controls.Add(Me.numberOfRowsInWidthInputControl)
        Me.layoutControl.Controls.Add(Me.rasterInWidthInputControl)
        Me.layoutControl.Controls.Add(Me.distanceY2InputControl)
        Me.layoutControl.Controls.Add(Me.distanceX2InputControl)
        Me.layoutControl.Controls.Add(Me.spacingAInputControl)
        Me.layoutControl.Controls.Add(Me.spacingBInputControl)
        Me.layoutControl.Controls.Add(Me.isSymmetricCheckEdit)
        Me.layoutControl.Controls.Add(Me.numberOfInLengthInputControl)
        Me.layoutControl.Controls.Add(Me.numberOfInWidthInputControl)
        Me.layoutControl.Controls.Add(Me.frontLengthInWidthInputControl)
        Me.layoutControl.Controls.Add(Me.distanceY1InputControl)
        Me.layoutControl.Controls.Add(Me.distanceX1InputControl)
        Me.layoutControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.layoutControl.Location = New System.Drawing.Point(0, 0)
        Me.layoutControl.Name = "layoutControl"
        Me.layoutControl.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(0, 206, 760, 611)
        Me.layoutControl.Root = Me.layoutControlGroup
        Me.layoutControl.Size = New System.Drawing.Size(923, 563)
        Me.layoutControl.TabIndex = 0
        Me.layoutControl.Text = "LayoutControl"
        '
        'rasterInLengthInputControl
        '
        Me.rasterInLengthInputControl.CommentID = ""
        Me.rasterInLengthInputControl.InputWidth = 80.0!
        Me.rasterInLengthInputControl.LabelID = "Raster"
        Me.rasterInLengthInputControl.LabelWidth = 180.0!
        Me.rasterInLengthInputControl.Location = New System.Drawing.Point(24, 400)
        Me.rasterInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.rasterInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.rasterInLengthInputControl.Name = "rasterInLengthInputControl"
        Me.rasterInLengthInputControl.NoValueProvidedText = ""
        Me.rasterInLengthInputControl.RangeWidth = 70.0!
        Me.rasterInLengthInputControl.Size = New System.Drawing.Size(858, 24)
        Me.rasterInLengthInputControl.StandardValues = Nothing
        Me.rasterInLengthInputControl.StandardValuesExclusive = False
        Me.rasterInLengthInputControl.TabIndex = 22
        Me.rasterInLengthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.rasterInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.mm
        Me.rasterInLengthInputControl.UnitWidth = 50.0!
        '
        'frontLengthInLengthInputControl
        '
        Me.frontLengthInLengthInputControl.CommentID = ""
        Me.frontLengthInLengthInputControl.InputWidth = 80.0!
        Me.frontLengthInLengthInputControl.LabelID = "Frontlänge"
        Me.frontLengthInLengthInputControl.LabelWidth = 180.0!
        Me.frontLengthInLengthInputControl.Location = New System.Drawing.Point(24, 428)
        Me.frontLengthInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.frontLengthInLengthInputControl.MaxValue = 12.0R
        Me.frontLengthInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.frontLengthInLengthInputControl.MinValue = 0.0R
        Me.frontLengthInLengthInputControl.Name = "frontLengthInLengthInputControl"
        Me.frontLengthInLengthInputControl.NoValueProvidedText = ""
        Me.frontLengthInLengthInputControl.RangeWidth = 70.0!
        Me.frontLengthInLengthInputControl.Size = New System.Drawing.Size(858, 24)
        Me.frontLengthInLengthInputControl.StandardValues = Nothing
        Me.frontLengthInLengthInputControl.StandardValuesExclusive = False
        Me.frontLengthInLengthInputControl.TabIndex = 21
        Me.frontLengthInLengthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.frontLengthInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.degree
        Me.frontLengthInLengthInputControl.UnitWidth = 50.0!
        '
        'numberOfRowsInLengthInputControl
        '
        Me.numberOfRowsInLengthInputControl.CommentID = ""
        Me.numberOfRowsInLengthInputControl.InputWidth = 80.0!
        Me.numberOfRowsInLengthInputControl.LabelID = "Anzahl Durchlässe"
        Me.numberOfRowsInLengthInputControl.LabelWidth = 180.0!
        Me.numberOfRowsInLengthInputControl.Location = New System.Drawing.Point(24, 345)
        Me.numberOfRowsInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.numberOfRowsInLengthInputControl.MaxValue = 9.0R
        Me.numberOfRowsInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.numberOfRowsInLengthInputControl.MinValue = 1.0R
        Me.numberOfRowsInLengthInputControl.Name = "numberOfRowsInLengthInputControl"
        Me.numberOfRowsInLengthInputControl.NoValueProvidedText = ""
        Me.numberOfRowsInLengthInputControl.RangeWidth = 70.0!
        Me.numberOfRowsInLengthInputControl.Size = New System.Drawing.Size(858, 24)
        Me.numberOfRowsInLengthInputControl.StandardValues = Nothing
        Me.numberOfRowsInLengthInputControl.StandardValuesExclusive = False
        Me.numberOfRowsInLengthInputControl.TabIndex = 20
        Me.numberOfRowsInLengthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.numberOfRowsInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.degree
        Me.numberOfRowsInLengthInputControl.UnitWidth = 50.0!
        '
        'numberOfRowsInWidthInputControl
        '
        Me.numberOfRowsInWidthInputControl.CommentID = ""
        Me.numberOfRowsInWidthInputControl.InputWidth = 80.0!
        Me.numberOfRowsInWidthInputControl.LabelID = "Anzahl Durchlässe"
        Me.numberOfRowsInWidthInputControl.LabelWidth = 180.0!
        Me.numberOfRowsInWidthInputControl.Location = New System.Drawing.Point(24, 93)
        Me.numberOfRowsInWidthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.numberOfRowsInWidthInputControl.MaxValue = 6.0R
        Me.numberOfRowsInWidthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.numberOfRowsInWidthInputControl.MinValue = 1.0R
        Me.numberOfRowsInWidthInputControl.Name = "numberOfRowsInWidthInputControl"
        Me.numberOfRowsInWidthInputControl.NoValueProvidedText = ""
        Me.numberOfRowsInWidthInputControl.RangeWidth = 70.0!
        Me.numberOfRowsInWidthInputControl.Size = New System.Drawing.Size(858, 24)
        Me.numberOfRowsInWidthInputControl.StandardValues = Nothing
        Me.numberOfRowsInWidthInputControl.StandardValuesExclusive = False
        Me.numberOfRowsInWidthInputControl.TabIndex = 19
        Me.numberOfRowsInWidthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.numberOfRowsInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.degree
        Me.numberOfRowsInWidthInputControl.UnitWidth = 50.0!
        '
        'rasterInWidthInputControl
        '
        Me.rasterInWidthInputControl.CommentID = ""
        Me.rasterInWidthInputControl.InputWidth = 80.0!
        Me.rasterInWidthInputControl.LabelID = "Raster"
        Me.rasterInWidthInputControl.LabelWidth = 180.0!
        Me.rasterInWidthInputControl.Location = New System.Drawing.Point(24, 148)
        Me.rasterInWidthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.rasterInWidthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.rasterInWidthInputControl.Name = "rasterInWidthInputControl"
        Me.rasterInWidthInputControl.NoValueProvidedText = ""
        Me.rasterInWidthInputControl.RangeWidth = 70.0!
        Me.rasterInWidthInputControl.Size = New System.Drawing.Size(858, 24)
        Me.rasterInWidthInputControl.StandardValues = Nothing
        Me.rasterInWidthInputControl.StandardValuesExclusive = False
        Me.rasterInWidthInputControl.TabIndex = 17
        Me.rasterInWidthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.rasterInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.mm
        Me.rasterInWidthInputControl.UnitWidth = 50.0!
        '
        'distanceY2InputControl
        '
        Me.distanceY2InputControl.CommentID = ""
        Me.distanceY2InputControl.Enabled = False
        Me.distanceY2InputControl.InputWidth = 80.0!
        Me.distanceY2InputControl.IsReadOnly = True
        Me.distanceY2InputControl.LabelID = "Y2"
        Me.distanceY2InputControl.LabelWidth = 180.0!
        Me.distanceY2InputControl.Location = New System.Drawing.Point(24, 500)
        Me.distanceY2InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceY2InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceY2InputControl.Name = "distanceY2InputControl"
        Me.distanceY2InputControl.RangeIsVisible = False
        Me.distanceY2InputControl.RangeWidth = 70.0!
        Me.distanceY2InputControl.Size = New System.Drawing.Size(858, 23)
        Me.distanceY2InputControl.StandardValues = Nothing
        Me.distanceY2InputControl.StandardValuesExclusive = False
        Me.distanceY2InputControl.TabIndex = 15
        Me.distanceY2InputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.distanceY2InputControl.Unit = Tools.Interchange.clsUnits.eUnit.cm
        Me.distanceY2InputControl.UnitWidth = 50.0!
        '
        'distanceX2InputControl
        '
        Me.distanceX2InputControl.CommentID = ""
        Me.distanceX2InputControl.Enabled = False
        Me.distanceX2InputControl.InputWidth = 80.0!
        Me.distanceX2InputControl.IsReadOnly = True
        Me.distanceX2InputControl.LabelID = "X2"
        Me.distanceX2InputControl.LabelWidth = 180.0!
        Me.distanceX2InputControl.Location = New System.Drawing.Point(24, 248)
        Me.distanceX2InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceX2InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceX2InputControl.Name = "distanceX2InputControl"
        Me.distanceX2InputControl.RangeIsVisible = False
        Me.distanceX2InputControl.RangeWidth = 70.0!
        Me.distanceX2InputControl.Size = New System.Drawing.Size(858, 23)
        Me.distanceX2InputControl.StandardValues = Nothing
        Me.distanceX2InputControl.StandardValuesExclusive = False
        Me.distanceX2InputControl.TabIndex = 14
        Me.distanceX2InputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.distanceX2InputControl.Unit = Tools.Interchange.clsUnits.eUnit.cm
        Me.distanceX2InputControl.UnitWidth = 50.0!
        '
        'spacingAInputControl
        '
        Me.spacingAInputControl.CommentID = ""
        Me.spacingAInputControl.InputWidth = 80.0!
        Me.spacingAInputControl.LabelID = "Zwischenraum A"
        Me.spacingAInputControl.LabelWidth = 180.0!
        Me.spacingAInputControl.Location = New System.Drawing.Point(24, 373)
        Me.spacingAInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.spacingAInputControl.MaxValue = 1.1R
        Me.spacingAInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.spacingAInputControl.MinValue = 0.9R
        Me.spacingAInputControl.Name = "spacingAInputControl"
        Me.spacingAInputControl.RangeWidth = 70.0!
        Me.spacingAInputControl.Size = New System.Drawing.Size(858, 23)
        Me.spacingAInputControl.StandardValues = Nothing
        Me.spacingAInputControl.StandardValuesExclusive = False
        Me.spacingAInputControl.TabIndex = 9
        Me.spacingAInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.spacingAInputControl.Unit = Tools.Interchange.clsUnits.eUnit.cm
        Me.spacingAInputControl.UnitWidth = 50.0!
        '
        'spacingBInputControl
        '
        Me.spacingBInputControl.CommentID = ""
        Me.spacingBInputControl.InputWidth = 80.0!
        Me.spacingBInputControl.LabelID = "Zwischenraum B"
        Me.spacingBInputControl.LabelWidth = 180.0!
        Me.spacingBInputControl.Location = New System.Drawing.Point(24, 121)
        Me.spacingBInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.spacingBInputControl.MaxValue = 3.5R
        Me.spacingBInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.spacingBInputControl.MinValue = 1.0R
        Me.spacingBInputControl.Name = "spacingBInputControl"
        Me.spacingBInputControl.RangeWidth = 70.0!
        Me.spacingBInputControl.Size = New System.Drawing.Size(858, 23)
        Me.spacingBInputControl.StandardValues = Nothing
        Me.spacingBInputControl.StandardValuesExclusive = False
        Me.spacingBInputControl.TabIndex = 8
        Me.spacingBInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.spacingBInputControl.Unit = Tools.Interchange.clsUnits.eUnit.cm
        Me.spacingBInputControl.UnitWidth = 50.0!
        '
        'isSymmetricCheckEdit
        '
        Me.isSymmetricCheckEdit.Location = New System.Drawing.Point(12, 12)
        Me.isSymmetricCheckEdit.Name = "isSymmetricCheckEdit"
        Me.isSymmetricCheckEdit.Properties.Caption = "Symmetrische Anordnung"
        Me.isSymmetricCheckEdit.Size = New System.Drawing.Size(882, 19)
        Me.isSymmetricCheckEdit.StyleController = Me.layoutControl
        Me.isSymmetricCheckEdit.TabIndex = 16
        '
        'numberOfInLengthInputControl
        '
        Me.numberOfInLengthInputControl.CommentID = ""
        Me.numberOfInLengthInputControl.InputWidth = 80.0!
        Me.numberOfInLengthInputControl.LabelID = "Anzahl"
        Me.numberOfInLengthInputControl.LabelWidth = 180.0!
        Me.numberOfInLengthInputControl.Location = New System.Drawing.Point(24, 318)
        Me.numberOfInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.numberOfInLengthInputControl.MaxValue = 9.0R
        Me.numberOfInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.numberOfInLengthInputControl.MinValue = 1.0R
        Me.numberOfInLengthInputControl.Name = "numberOfInLengthInputControl"
        Me.numberOfInLengthInputControl.RangeWidth = 70.0!
        Me.numberOfInLengthInputControl.Size = New System.Drawing.Size(858, 23)
        Me.numberOfInLengthInputControl.StandardValues = Nothing
        Me.numberOfInLengthInputControl.StandardValuesExclusive = False
        Me.numberOfInLengthInputControl.TabIndex = 7
        Me.numberOfInLengthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.numberOfInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.degree
        Me.numberOfInLengthInputControl.UnitWidth = 50.0!
        '
        'numberOfInWidthInputControl
        '
        Me.numberOfInWidthInputControl.CommentID = ""
        Me.numberOfInWidthInputControl.InputWidth = 80.0!
        Me.numberOfInWidthInputControl.LabelID = "Anzahl"
        Me.numberOfInWidthInputControl.LabelWidth = 180.0!
        Me.numberOfInWidthInputControl.Location = New System.Drawing.Point(24, 66)
        Me.numberOfInWidthInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.numberOfInWidthInputControl.MaxValue = 6.0R
        Me.numberOfInWidthInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.numberOfInWidthInputControl.MinValue = 1.0R
        Me.numberOfInWidthInputControl.Name = "numberOfInWidthInputControl"
        Me.numberOfInWidthInputControl.RangeWidth = 70.0!
        Me.numberOfInWidthInputControl.Size = New System.Drawing.Size(858, 23)
        Me.numberOfInWidthInputControl.StandardValues = Nothing
        Me.numberOfInWidthInputControl.StandardValuesExclusive = False
        Me.numberOfInWidthInputControl.TabIndex = 6
        Me.numberOfInWidthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.numberOfInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.degree
        Me.numberOfInWidthInputControl.UnitWidth = 50.0!
        '
        'frontLengthInWidthInputControl
        '
        Me.frontLengthInWidthInputControl.CommentID = ""
        Me.frontLengthInWidthInputControl.InputWidth = 80.0!
        Me.frontLengthInWidthInputControl.LabelID = "Frontlänge"
        Me.frontLengthInWidthInputControl.LabelWidth = 180.0!
        Me.frontLengthInWidthInputControl.Location = New System.Drawing.Point(24, 176)
        Me.frontLengthInWidthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.frontLengthInWidthInputControl.MaxValue = 7.0R
        Me.frontLengthInWidthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.frontLengthInWidthInputControl.MinValue = 0.0R
        Me.frontLengthInWidthInputControl.Name = "frontLengthInWidthInputControl"
        Me.frontLengthInWidthInputControl.NoValueProvidedText = ""
        Me.frontLengthInWidthInputControl.RangeWidth = 70.0!
        Me.frontLengthInWidthInputControl.Size = New System.Drawing.Size(858, 24)
        Me.frontLengthInWidthInputControl.StandardValues = Nothing
        Me.frontLengthInWidthInputControl.StandardValuesExclusive = False
        Me.frontLengthInWidthInputControl.TabIndex = 18
        Me.frontLengthInWidthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.frontLengthInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.degree
        Me.frontLengthInWidthInputControl.UnitWidth = 50.0!
        '
        'distanceY1InputControl
        '
        Me.distanceY1InputControl.CommentID = ""
        Me.distanceY1InputControl.InputWidth = 80.0!
        Me.distanceY1InputControl.LabelID = "Y1"
        Me.distanceY1InputControl.LabelWidth = 180.0!
        Me.distanceY1InputControl.Location = New System.Drawing.Point(24, 473)
        Me.distanceY1InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceY1InputControl.MaxValue = 5.3R
        Me.distanceY1InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceY1InputControl.MinValue = 0.5R
        Me.distanceY1InputControl.Name = "distanceY1InputControl"
        Me.distanceY1InputControl.RangeWidth = 70.0!
        Me.distanceY1InputControl.Size = New System.Drawing.Size(858, 23)
        Me.distanceY1InputControl.StandardValues = Nothing
        Me.distanceY1InputControl.StandardValuesExclusive = False
        Me.distanceY1InputControl.TabIndex = 12
        Me.distanceY1InputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.distanceY1InputControl.Unit = Tools.Interchange.clsUnits.eUnit.cm
        Me.distanceY1InputControl.UnitWidth = 50.0!
        '
        'distanceX1InputControl
        '
        Me.distanceX1InputControl.CommentID = ""
        Me.distanceX1InputControl.InputWidth = 80.0!
        Me.distanceX1InputControl.LabelID = "X1"
        Me.distanceX1InputControl.LabelWidth = 180.0!
        Me.distanceX1InputControl.Location = New System.Drawing.Point(24, 221)
        Me.distanceX1InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceX1InputControl.MaxValue = 3.5R
        Me.distanceX1InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceX1InputControl.MinValue = 0.2R
        Me.distanceX1InputControl.Name = "distanceX1InputControl"
        Me.distanceX1InputControl.RangeWidth = 70.0!
        Me.distanceX1InputControl.Size = New System.Drawing.Size(858, 23)
        Me.distanceX1InputControl.StandardValues = Nothing
        Me.distanceX1InputControl.StandardValuesExclusive = False
        Me.distanceX1InputControl.TabIndex = 13
        Me.distanceX1InputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.distanceX1InputControl.Unit = Tools.Interchange.clsUnits.eUnit.cm
        Me.distanceX1InputControl.UnitWidth = 50.0!
        '
        'layoutControlGroup
        '
        Me.layoutControlGroup.CustomizationFormText = "Root"
        Me.layoutControlGroup.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.layoutControlGroup.GroupBordersVisible = False
        Me.layoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.WidthLayoutControlGroup, Me.LayoutControlItem1, Me.LengthLayoutControlGroup})
        Me.layoutControlGroup.Location = New System.Drawing.Point(0, 0)
        Me.layoutControlGroup.Name = "Root"
        Me.layoutControlGroup.OptionsItemText.TextToControlDistance = 5
        Me.layoutControlGroup.Size = New System.Drawing.Size(906, 564)
        Me.layoutControlGroup.Text = "Root"
        Me.layoutControlGroup.TextVisible = False
        '
        'WidthLayoutControlGroup
        '
        Me.WidthLayoutControlGroup.CustomizationFormText = "über die Breite"
        Me.WidthLayoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.distanceX2LayoutControl, Me.numberOfInWidthInputLayoutControl, Me.spacingBInputLayoutControl, Me.frontLengthInWidthInputLayoutControl, Me.distanceX1InputLayoutControl, Me.numberOfRowsInWidthInputLayoutControl, Me.distanceWidthSimpleLabelItem, Me.rasterInWidthInputLayoutControl})
        Me.WidthLayoutControlGroup.Location = New System.Drawing.Point(0, 23)
        Me.WidthLayoutControlGroup.Name = "WidthLayoutControlGroup"
        Me.WidthLayoutControlGroup.OptionsItemText.TextToControlDistance = 5
        Me.WidthLayoutControlGroup.Size = New System.Drawing.Size(886, 252)
        Me.WidthLayoutControlGroup.Text = "über die Breite"
        '
        'distanceX2LayoutControl
        '
        Me.distanceX2LayoutControl.Control = Me.distanceX2InputControl
        Me.distanceX2LayoutControl.CustomizationFormText = "LayoutControlItem11"
        Me.distanceX2LayoutControl.Location = New System.Drawing.Point(0, 182)
        Me.distanceX2LayoutControl.Name = "distanceX2LayoutControl"
        Me.distanceX2LayoutControl.Size = New System.Drawing.Size(862, 27)
        Me.distanceX2LayoutControl.Text = "distanceX2LayoutControl"
        Me.distanceX2LayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.distanceX2LayoutControl.TextToControlDistance = 0
        Me.distanceX2LayoutControl.TextVisible = False
        '
        'numberOfInWidthInputLayoutControl
        '
        Me.numberOfInWidthInputLayoutControl.Control = Me.numberOfInWidthInputControl
        Me.numberOfInWidthInputLayoutControl.CustomizationFormText = "LayoutControlItem3"
        Me.numberOfInWidthInputLayoutControl.Location = New System.Drawing.Point(0, 0)
        Me.numberOfInWidthInputLayoutControl.Name = "numberOfInWidthInputLayoutControl"
        Me.numberOfInWidthInputLayoutControl.Size = New System.Drawing.Size(862, 27)
        Me.numberOfInWidthInputLayoutControl.Text = "numberOfInWidthInputLayoutControl"
        Me.numberOfInWidthInputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.numberOfInWidthInputLayoutControl.TextToControlDistance = 0
        Me.numberOfInWidthInputLayoutControl.TextVisible = False
        '
        'spacingBInputLayoutControl
        '
        Me.spacingBInputLayoutControl.Control = Me.spacingBInputControl
        Me.spacingBInputLayoutControl.CustomizationFormText = "LayoutControlItem5"
        Me.spacingBInputLayoutControl.Location = New System.Drawing.Point(0, 55)
        Me.spacingBInputLayoutControl.Name = "spacingBInputLayoutControl"
        Me.spacingBInputLayoutControl.Size = New System.Drawing.Size(862, 27)
        Me.spacingBInputLayoutControl.Text = "spacingBInputLayoutControl"
        Me.spacingBInputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.spacingBInputLayoutControl.TextToControlDistance = 0
        Me.spacingBInputLayoutControl.TextVisible = False
        '
        'frontLengthInWidthInputLayoutControl
        '
        Me.frontLengthInWidthInputLayoutControl.Control = Me.frontLengthInWidthInputControl
        Me.frontLengthInWidthInputLayoutControl.CustomizationFormText = "LayoutControlItem7"
        Me.frontLengthInWidthInputLayoutControl.Location = New System.Drawing.Point(0, 110)
        Me.frontLengthInWidthInputLayoutControl.Name = "frontLengthInWidthInputLayoutControl"
        Me.frontLengthInWidthInputLayoutControl.Size = New System.Drawing.Size(862, 28)
        Me.frontLengthInWidthInputLayoutControl.Text = "frontLengthInWidthInputLayoutControl"
        Me.frontLengthInWidthInputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.frontLengthInWidthInputLayoutControl.TextToControlDistance = 0
        Me.frontLengthInWidthInputLayoutControl.TextVisible = False
        '
        'distanceX1InputLayoutControl
        '
        Me.distanceX1InputLayoutControl.Control = Me.distanceX1InputControl
        Me.distanceX1InputLayoutControl.CustomizationFormText = "LayoutControlItem10"
        Me.distanceX1InputLayoutControl.Location = New System.Drawing.Point(0, 155)
        Me.distanceX1InputLayoutControl.Name = "distanceX1InputLayoutControl"
        Me.distanceX1InputLayoutControl.Size = New System.Drawing.Size(862, 27)
        Me.distanceX1InputLayoutControl.Text = "distanceX1InputLayoutControl"
        Me.distanceX1InputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.distanceX1InputLayoutControl.TextToControlDistance = 0
        Me.distanceX1InputLayoutControl.TextVisible = False
        '
        'numberOfRowsInWidthInputLayoutControl
        '
        Me.numberOfRowsInWidthInputLayoutControl.Control = Me.numberOfRowsInWidthInputControl
        Me.numberOfRowsInWidthInputLayoutControl.CustomizationFormText = "LayoutControlItem8"
        Me.numberOfRowsInWidthInputLayoutControl.Location = New System.Drawing.Point(0, 27)
        Me.numberOfRowsInWidthInputLayoutControl.Name = "numberOfRowsInWidthInputLayoutControl"
        Me.numberOfRowsInWidthInputLayoutControl.Size = New System.Drawing.Size(862, 28)
        Me.numberOfRowsInWidthInputLayoutControl.Text = "numberOfRowsInWidthInputLayoutControl"
        Me.numberOfRowsInWidthInputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.numberOfRowsInWidthInputLayoutControl.TextToControlDistance = 0
        Me.numberOfRowsInWidthInputLayoutControl.TextVisible = False
        '
        'distanceWidthSimpleLabelItem
        '
        Me.distanceWidthSimpleLabelItem.AllowHotTrack = False
        Me.distanceWidthSimpleLabelItem.CustomizationFormText = "Wandabstand"
        Me.distanceWidthSimpleLabelItem.Location = New System.Drawing.Point(0, 138)
        Me.distanceWidthSimpleLabelItem.Name = "distanceWidthSimpleLabelItem"
        Me.distanceWidthSimpleLabelItem.Size = New System.Drawing.Size(862, 17)
        Me.distanceWidthSimpleLabelItem.Text = "Wandabstand"
        Me.distanceWidthSimpleLabelItem.TextSize = New System.Drawing.Size(177, 13)
        '
        'rasterInWidthInputLayoutControl
        '
        Me.rasterInWidthInputLayoutControl.Control = Me.rasterInWidthInputControl
        Me.rasterInWidthInputLayoutControl.CustomizationFormText = "LayoutControlItem2"
        Me.rasterInWidthInputLayoutControl.Location = New System.Drawing.Point(0, 82)
        Me.rasterInWidthInputLayoutControl.Name = "rasterInWidthInputLayoutControl"
        Me.rasterInWidthInputLayoutControl.Size = New System.Drawing.Size(862, 28)
        Me.rasterInWidthInputLayoutControl.Text = "rasterInWidthInputLayoutControl"
        Me.rasterInWidthInputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.rasterInWidthInputLayoutControl.TextToControlDistance = 0
        Me.rasterInWidthInputLayoutControl.TextVisible = False
        '
        'LengthLayoutControlGroup
        '
        Me.LengthLayoutControlGroup.CustomizationFormText = "über die Länge"
        Me.LengthLayoutControlGroup.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.spacingAInputLayoutControl, Me.numberOfInLengthInputLayoutControl, Me.numberOfRowsInLengthInputLayoutControl, Me.frontLengthInLengthInputLayoutControl, Me.distanceY1InputLayoutControl, Me.distanceY2LayoutControl, Me.distanceLengthSimpleLabelItem, Me.rasterInLengthInputLayoutControl, Me.totalLengthLabelItem})
        Me.LengthLayoutControlGroup.Location = New System.Drawing.Point(0, 275)
        Me.LengthLayoutControlGroup.Name = "LengthLayoutControlGroup"
        Me.LengthLayoutControlGroup.OptionsItemText.TextToControlDistance = 5
        Me.LengthLayoutControlGroup.Size = New System.Drawing.Size(886, 269)
        Me.LengthLayoutControlGroup.Text = "über die Länge"
        '
        'spacingAInputLayoutControl
        '
        Me.spacingAInputLayoutControl.Control = Me.spacingAInputControl
        Me.spacingAInputLayoutControl.CustomizationFormText = "LayoutControlItem6"
        Me.spacingAInputLayoutControl.Location = New System.Drawing.Point(0, 55)
        Me.spacingAInputLayoutControl.Name = "spacingAInputLayoutControl"
        Me.spacingAInputLayoutControl.Size = New System.Drawing.Size(862, 27)
        Me.spacingAInputLayoutControl.Text = "spacingAInputLayoutControl"
        Me.spacingAInputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.spacingAInputLayoutControl.TextToControlDistance = 0
        Me.spacingAInputLayoutControl.TextVisible = False
        '
        'numberOfInLengthInputLayoutControl
        '
        Me.numberOfInLengthInputLayoutControl.Control = Me.numberOfInLengthInputControl
        Me.numberOfInLengthInputLayoutControl.CustomizationFormText = "LayoutControlItem4"
        Me.numberOfInLengthInputLayoutControl.Location = New System.Drawing.Point(0, 0)
        Me.numberOfInLengthInputLayoutControl.Name = "numberOfInLengthInputLayoutControl"
        Me.numberOfInLengthInputLayoutControl.Size = New System.Drawing.Size(862, 27)
        Me.numberOfInLengthInputLayoutControl.Text = "numberOfInLengthInputLayoutControl"
        Me.numberOfInLengthInputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.numberOfInLengthInputLayoutControl.TextToControlDistance = 0
        Me.numberOfInLengthInputLayoutControl.TextVisible = False
        '
        'numberOfRowsInLengthInputLayoutControl
        '
        Me.numberOfRowsInLengthInputLayoutControl.Control = Me.numberOfRowsInLengthInputControl
        Me.numberOfRowsInLengthInputLayoutControl.CustomizationFormText = "LayoutControlItem13"
        Me.numberOfRowsInLengthInputLayoutControl.Location = New System.Drawing.Point(0, 27)
        Me.numberOfRowsInLengthInputLayoutControl.Name = "numberOfRowsInLengthInputLayoutControl"
        Me.numberOfRowsInLengthInputLayoutControl.Size = New System.Drawing.Size(862, 28)
        Me.numberOfRowsInLengthInputLayoutControl.Text = "numberOfRowsInLengthInputLayoutControl"
        Me.numberOfRowsInLengthInputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.numberOfRowsInLengthInputLayoutControl.TextToControlDistance = 0
        Me.numberOfRowsInLengthInputLayoutControl.TextVisible = False
        '
        'frontLengthInLengthInputLayoutControl
        '
        Me.frontLengthInLengthInputLayoutControl.Control = Me.frontLengthInLengthInputControl
        Me.frontLengthInLengthInputLayoutControl.CustomizationFormText = "LayoutControlItem14"
        Me.frontLengthInLengthInputLayoutControl.Location = New System.Drawing.Point(0, 110)
        Me.frontLengthInLengthInputLayoutControl.Name = "frontLengthInLengthInputLayoutControl"
        Me.frontLengthInLengthInputLayoutControl.Size = New System.Drawing.Size(862, 28)
        Me.frontLengthInLengthInputLayoutControl.Text = "frontLengthInLengthInputLayoutControl"
        Me.frontLengthInLengthInputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.frontLengthInLengthInputLayoutControl.TextToControlDistance = 0
        Me.frontLengthInLengthInputLayoutControl.TextVisible = False
        '
        'distanceY1InputLayoutControl
        '
        Me.distanceY1InputLayoutControl.Control = Me.distanceY1InputControl
        Me.distanceY1InputLayoutControl.CustomizationFormText = "LayoutControlItem9"
        Me.distanceY1InputLayoutControl.Location = New System.Drawing.Point(0, 155)
        Me.distanceY1InputLayoutControl.Name = "distanceY1InputLayoutControl"
        Me.distanceY1InputLayoutControl.Size = New System.Drawing.Size(862, 27)
        Me.distanceY1InputLayoutControl.Text = "distanceY1InputLayoutControl"
        Me.distanceY1InputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.distanceY1InputLayoutControl.TextToControlDistance = 0
        Me.distanceY1InputLayoutControl.TextVisible = False
        '
        'distanceY2LayoutControl
        '
        Me.distanceY2LayoutControl.Control = Me.distanceY2InputControl
        Me.distanceY2LayoutControl.CustomizationFormText = "LayoutControlItem12"
        Me.distanceY2LayoutControl.Location = New System.Drawing.Point(0, 182)
        Me.distanceY2LayoutControl.Name = "distanceY2LayoutControl"
        Me.distanceY2LayoutControl.Size = New System.Drawing.Size(862, 27)
        Me.distanceY2LayoutControl.Text = "distanceY2LayoutControl"
        Me.distanceY2LayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.distanceY2LayoutControl.TextToControlDistance = 0
        Me.distanceY2LayoutControl.TextVisible = False
        '
        'distanceLengthSimpleLabelItem
        '
        Me.distanceLengthSimpleLabelItem.AllowHotTrack = False
        Me.distanceLengthSimpleLabelItem.CustomizationFormText = "Wandabstand"
        Me.distanceLengthSimpleLabelItem.Location = New System.Drawing.Point(0, 138)
        Me.distanceLengthSimpleLabelItem.Name = "distanceLengthSimpleLabelItem"
        Me.distanceLengthSimpleLabelItem.Size = New System.Drawing.Size(862, 17)
        Me.distanceLengthSimpleLabelItem.Text = "Wandabstand"
        Me.distanceLengthSimpleLabelItem.TextSize = New System.Drawing.Size(177, 13)
        '
        'rasterInLengthInputLayoutControl
        '
        Me.rasterInLengthInputLayoutControl.Control = Me.rasterInLengthInputControl
        Me.rasterInLengthInputLayoutControl.CustomizationFormText = "LayoutControlItem15"
        Me.rasterInLengthInputLayoutControl.Location = New System.Drawing.Point(0, 82)
        Me.rasterInLengthInputLayoutControl.Name = "rasterInLengthInputLayoutControl"
        Me.rasterInLengthInputLayoutControl.Size = New System.Drawing.Size(862, 28)
        Me.rasterInLengthInputLayoutControl.Text = "rasterInLengthInputLayoutControl"
        Me.rasterInLengthInputLayoutControl.TextSize = New System.Drawing.Size(0, 0)
        Me.rasterInLengthInputLayoutControl.TextToControlDistance = 0
        Me.rasterInLengthInputLayoutControl.TextVisible = False
        '
        'totalLengthLabelItem
        '
        Me.totalLengthLabelItem.AllowHotTrack = False
        Me.totalLengthLabelItem.CustomizationFormText = "LabelSimpleLabelItem1"
        Me.totalLengthLabelItem.Location = New System.Drawing.Point(0, 209)
        Me.totalLengthLabelItem.Name = "totalLengthLabelItem"
        Me.totalLengthLabelItem.Size = New System.Drawing.Size(862, 17)
        Me.totalLengthLabelItem.Text = "Gesamte Länge aller Geräte = 0,00m"
        Me.totalLengthLabelItem.TextSize = New System.Drawing.Size(177, 13)
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.isSymmetricCheckEdit
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(886, 23)
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'ArrangementWithGridControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.layoutControl)
        Me.Name = "ArrangementWithGridControl"
        Me.Size = New System.Drawing.Size(923, 563)
        CType(Me.RadioGroup2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioGroup3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RadioGroup1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.layoutControl.ResumeLayout(False)
        CType(Me.isSymmetricCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WidthLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.distanceX2LayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numberOfInWidthInputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spacingBInputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frontLengthInWidthInputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.distanceX1InputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numberOfRowsInWidthInputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.distanceWidthSimpleLabelItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rasterInWidthInputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LengthLayoutControlGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spacingAInputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numberOfInLengthInputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numberOfRowsInLengthInputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.frontLengthInLengthInputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.distanceY1InputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.distanceY2LayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.distanceLengthSimpleLabelItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rasterInLengthInputLayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.totalLengthLabelItem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RadioGroup2 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents RadioGroup3 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents RadioGroup1 As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents layoutControl As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents distanceY2InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceX2InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceX1InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceY1InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents spacingAInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents spacingBInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents numberOfInLengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents numberOfInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents layoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents numberOfInWidthInputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents numberOfInLengthInputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents spacingBInputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents spacingAInputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents distanceX1InputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents distanceY1InputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents distanceX2LayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents distanceY2LayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents WidthLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LengthLayoutControlGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents isSymmetricCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents frontLengthInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents rasterInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents rasterInWidthInputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents frontLengthInWidthInputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents rasterInLengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents frontLengthInLengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents numberOfRowsInLengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents numberOfRowsInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents numberOfRowsInWidthInputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents numberOfRowsInLengthInputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents frontLengthInLengthInputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents rasterInLengthInputLayoutControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents distanceWidthSimpleLabelItem As DevExpress.XtraLayout.SimpleLabelItem
    Friend WithEvents distanceLengthSimpleLabelItem As DevExpress.XtraLayout.SimpleLabelItem
    Friend WithEvents totalLengthLabelItem As DevExpress.XtraLayout.SimpleLabelItem
End Class
