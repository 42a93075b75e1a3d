<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ArrangementWithoutGridControl2
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.isSymmetricCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup2 = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.distanceX2InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceWidthSimpleLabelItem = New DevExpress.XtraEditors.LabelControl()
        Me.numberOfInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.numberOfRowsInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.spacingBInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.frontLengthInWidthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceX1InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LayoutControlGroup3 = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.totalLengthLabelItem = New DevExpress.XtraEditors.LabelControl()
        Me.distanceLengthSimpleLabelItem = New DevExpress.XtraEditors.LabelControl()
        Me.numberOfInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.numberOfRowsInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.spacingAInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.frontLengthInLengthInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceY1InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceY2InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        CType(Me.isSymmetricCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControlGroup2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControlGroup3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'isSymmetricCheckEdit
        '
        Me.isSymmetricCheckEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.isSymmetricCheckEdit.Location = New System.Drawing.Point(8, 8)
        Me.isSymmetricCheckEdit.Name = "isSymmetricCheckEdit"
        Me.isSymmetricCheckEdit.Properties.Caption = "Symmetrische Anordnung"
        Me.isSymmetricCheckEdit.Size = New System.Drawing.Size(629, 19)
        Me.isSymmetricCheckEdit.TabIndex = 17
        '
        'LabelControl3
        '
        Me.LabelControl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl3.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelControl3.Location = New System.Drawing.Point(8, 27)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(629, 8)
        Me.LabelControl3.TabIndex = 27
        '
        'LayoutControlGroup2
        '
        Me.LayoutControlGroup2.Controls.Add(Me.TableLayoutPanel1)
        Me.LayoutControlGroup2.Dock = System.Windows.Forms.DockStyle.Top
        Me.LayoutControlGroup2.Location = New System.Drawing.Point(8, 35)
        Me.LayoutControlGroup2.Name = "LayoutControlGroup2"
        Me.LayoutControlGroup2.Size = New System.Drawing.Size(629, 223)
        Me.LayoutControlGroup2.TabIndex = 28
        Me.LayoutControlGroup2.Text = "GroupControl1"
        Me.LayoutControlGroup2.UseDisabledStatePainter = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.distanceX2InputControl, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.distanceWidthSimpleLabelItem, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.numberOfInWidthInputControl, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numberOfRowsInWidthInputControl, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.spacingBInputControl, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.frontLengthInWidthInputControl, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.distanceX1InputControl, 0, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(625, 200)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'distanceX2InputControl
        '
        Me.distanceX2InputControl.CommentID = ""
        Me.distanceX2InputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.distanceX2InputControl.Enabled = False
        Me.distanceX2InputControl.InputWidth = 80.0!
        Me.distanceX2InputControl.IsReadOnly = True
        Me.distanceX2InputControl.LabelID = "X2"
        Me.distanceX2InputControl.LabelWidth = 180.0!
        Me.distanceX2InputControl.Location = New System.Drawing.Point(3, 174)
        Me.distanceX2InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceX2InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceX2InputControl.Name = "distanceX2InputControl"
        Me.distanceX2InputControl.NoValueProvidedText = ""
        Me.distanceX2InputControl.RangeIsVisible = False
        Me.distanceX2InputControl.RangeWidth = 70.0!
        Me.distanceX2InputControl.Size = New System.Drawing.Size(619, 23)
        Me.distanceX2InputControl.StandardValues = Nothing
        Me.distanceX2InputControl.StandardValuesExclusive = False
        Me.distanceX2InputControl.TabIndex = 30
        Me.distanceX2InputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.distanceX2InputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNoUnitSpecified
        Me.distanceX2InputControl.UnitWidth = 50.0!
        '
        'distanceWidthSimpleLabelItem
        '
        Me.distanceWidthSimpleLabelItem.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.distanceWidthSimpleLabelItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.distanceWidthSimpleLabelItem.Location = New System.Drawing.Point(3, 126)
        Me.distanceWidthSimpleLabelItem.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.distanceWidthSimpleLabelItem.Name = "distanceWidthSimpleLabelItem"
        Me.distanceWidthSimpleLabelItem.Size = New System.Drawing.Size(619, 13)
        Me.distanceWidthSimpleLabelItem.TabIndex = 28
        Me.distanceWidthSimpleLabelItem.Text = "LabelControl4"
        '
        'numberOfInWidthInputControl
        '
        Me.numberOfInWidthInputControl.CommentID = ""
        Me.numberOfInWidthInputControl.Dock = System.Windows.Forms.DockStyle.Top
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
        Me.numberOfInWidthInputControl.Size = New System.Drawing.Size(619, 23)
        Me.numberOfInWidthInputControl.StandardValues = Nothing
        Me.numberOfInWidthInputControl.StandardValuesExclusive = False
        Me.numberOfInWidthInputControl.TabIndex = 7
        Me.numberOfInWidthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.numberOfInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNumber
        Me.numberOfInWidthInputControl.UnitWidth = 50.0!
        '
        'numberOfRowsInWidthInputControl
        '
        Me.numberOfRowsInWidthInputControl.CommentID = ""
        Me.numberOfRowsInWidthInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.numberOfRowsInWidthInputControl.InputWidth = 80.0!
        Me.numberOfRowsInWidthInputControl.LabelID = "Anzahl Durchlässe"
        Me.numberOfRowsInWidthInputControl.LabelWidth = 180.0!
        Me.numberOfRowsInWidthInputControl.Location = New System.Drawing.Point(3, 32)
        Me.numberOfRowsInWidthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.numberOfRowsInWidthInputControl.MaxValue = 6.0R
        Me.numberOfRowsInWidthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.numberOfRowsInWidthInputControl.MinValue = 1.0R
        Me.numberOfRowsInWidthInputControl.Name = "numberOfRowsInWidthInputControl"
        Me.numberOfRowsInWidthInputControl.NoValueProvidedText = ""
        Me.numberOfRowsInWidthInputControl.RangeWidth = 70.0!
        Me.numberOfRowsInWidthInputControl.Size = New System.Drawing.Size(619, 24)
        Me.numberOfRowsInWidthInputControl.StandardValues = Nothing
        Me.numberOfRowsInWidthInputControl.StandardValuesExclusive = False
        Me.numberOfRowsInWidthInputControl.TabIndex = 18
        Me.numberOfRowsInWidthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.numberOfRowsInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNumber
        Me.numberOfRowsInWidthInputControl.UnitWidth = 50.0!
        '
        'spacingBInputControl
        '
        Me.spacingBInputControl.CommentID = ""
        Me.spacingBInputControl.Dock = System.Windows.Forms.DockStyle.Top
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
        Me.spacingBInputControl.Size = New System.Drawing.Size(619, 23)
        Me.spacingBInputControl.StandardValues = Nothing
        Me.spacingBInputControl.StandardValuesExclusive = False
        Me.spacingBInputControl.TabIndex = 19
        Me.spacingBInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.spacingBInputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNoUnitSpecified
        Me.spacingBInputControl.UnitWidth = 50.0!
        '
        'frontLengthInWidthInputControl
        '
        Me.frontLengthInWidthInputControl.CommentID = ""
        Me.frontLengthInWidthInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.frontLengthInWidthInputControl.InputWidth = 80.0!
        Me.frontLengthInWidthInputControl.LabelID = "Frontlänge"
        Me.frontLengthInWidthInputControl.LabelWidth = 180.0!
        Me.frontLengthInWidthInputControl.Location = New System.Drawing.Point(3, 91)
        Me.frontLengthInWidthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.frontLengthInWidthInputControl.MaxValue = 7.0R
        Me.frontLengthInWidthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.frontLengthInWidthInputControl.MinValue = 0.0R
        Me.frontLengthInWidthInputControl.Name = "frontLengthInWidthInputControl"
        Me.frontLengthInWidthInputControl.NoValueProvidedText = ""
        Me.frontLengthInWidthInputControl.RangeWidth = 70.0!
        Me.frontLengthInWidthInputControl.Size = New System.Drawing.Size(619, 24)
        Me.frontLengthInWidthInputControl.StandardValues = Nothing
        Me.frontLengthInWidthInputControl.StandardValuesExclusive = False
        Me.frontLengthInWidthInputControl.TabIndex = 20
        Me.frontLengthInWidthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.frontLengthInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNoUnitSpecified
        Me.frontLengthInWidthInputControl.UnitWidth = 50.0!
        '
        'distanceX1InputControl
        '
        Me.distanceX1InputControl.CommentID = ""
        Me.distanceX1InputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.distanceX1InputControl.InputWidth = 80.0!
        Me.distanceX1InputControl.LabelID = "X1"
        Me.distanceX1InputControl.LabelWidth = 180.0!
        Me.distanceX1InputControl.Location = New System.Drawing.Point(3, 145)
        Me.distanceX1InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceX1InputControl.MaxValue = 3.5R
        Me.distanceX1InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceX1InputControl.MinValue = 0.2R
        Me.distanceX1InputControl.Name = "distanceX1InputControl"
        Me.distanceX1InputControl.NoValueProvidedText = ""
        Me.distanceX1InputControl.RangeWidth = 70.0!
        Me.distanceX1InputControl.Size = New System.Drawing.Size(619, 23)
        Me.distanceX1InputControl.StandardValues = Nothing
        Me.distanceX1InputControl.StandardValuesExclusive = False
        Me.distanceX1InputControl.TabIndex = 29
        Me.distanceX1InputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.distanceX1InputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNoUnitSpecified
        Me.distanceX1InputControl.UnitWidth = 50.0!
        '
        'LabelControl1
        '
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelControl1.Location = New System.Drawing.Point(8, 258)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(629, 8)
        Me.LabelControl1.TabIndex = 29
        '
        'LayoutControlGroup3
        '
        Me.LayoutControlGroup3.Controls.Add(Me.TableLayoutPanel2)
        Me.LayoutControlGroup3.Dock = System.Windows.Forms.DockStyle.Top
        Me.LayoutControlGroup3.Location = New System.Drawing.Point(8, 266)
        Me.LayoutControlGroup3.Name = "LayoutControlGroup3"
        Me.LayoutControlGroup3.Size = New System.Drawing.Size(629, 248)
        Me.LayoutControlGroup3.TabIndex = 30
        Me.LayoutControlGroup3.Text = "GroupControl2"
        Me.LayoutControlGroup3.UseDisabledStatePainter = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.totalLengthLabelItem, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.distanceLengthSimpleLabelItem, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.numberOfInLengthInputControl, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.numberOfRowsInLengthInputControl, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.spacingAInputControl, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.frontLengthInLengthInputControl, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.distanceY1InputControl, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.distanceY2InputControl, 0, 6)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 8
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(625, 224)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'totalLengthLabelItem
        '
        Me.totalLengthLabelItem.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.totalLengthLabelItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.totalLengthLabelItem.Location = New System.Drawing.Point(3, 208)
        Me.totalLengthLabelItem.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.totalLengthLabelItem.Name = "totalLengthLabelItem"
        Me.totalLengthLabelItem.Size = New System.Drawing.Size(619, 13)
        Me.totalLengthLabelItem.TabIndex = 32
        Me.totalLengthLabelItem.Text = "LabelControl5"
        '
        'distanceLengthSimpleLabelItem
        '
        Me.distanceLengthSimpleLabelItem.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.distanceLengthSimpleLabelItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.distanceLengthSimpleLabelItem.Location = New System.Drawing.Point(3, 126)
        Me.distanceLengthSimpleLabelItem.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.distanceLengthSimpleLabelItem.Name = "distanceLengthSimpleLabelItem"
        Me.distanceLengthSimpleLabelItem.Size = New System.Drawing.Size(619, 13)
        Me.distanceLengthSimpleLabelItem.TabIndex = 29
        Me.distanceLengthSimpleLabelItem.Text = "LabelControl4"
        '
        'numberOfInLengthInputControl
        '
        Me.numberOfInLengthInputControl.CommentID = ""
        Me.numberOfInLengthInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.numberOfInLengthInputControl.InputWidth = 80.0!
        Me.numberOfInLengthInputControl.LabelID = "Anzahl"
        Me.numberOfInLengthInputControl.LabelWidth = 180.0!
        Me.numberOfInLengthInputControl.Location = New System.Drawing.Point(3, 3)
        Me.numberOfInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.numberOfInLengthInputControl.MaxValue = 9.0R
        Me.numberOfInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.numberOfInLengthInputControl.MinValue = 1.0R
        Me.numberOfInLengthInputControl.Name = "numberOfInLengthInputControl"
        Me.numberOfInLengthInputControl.NoValueProvidedText = ""
        Me.numberOfInLengthInputControl.RangeWidth = 70.0!
        Me.numberOfInLengthInputControl.Size = New System.Drawing.Size(619, 23)
        Me.numberOfInLengthInputControl.StandardValues = Nothing
        Me.numberOfInLengthInputControl.StandardValuesExclusive = False
        Me.numberOfInLengthInputControl.TabIndex = 8
        Me.numberOfInLengthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.numberOfInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNumber
        Me.numberOfInLengthInputControl.UnitWidth = 50.0!
        '
        'numberOfRowsInLengthInputControl
        '
        Me.numberOfRowsInLengthInputControl.CommentID = ""
        Me.numberOfRowsInLengthInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.numberOfRowsInLengthInputControl.InputWidth = 80.0!
        Me.numberOfRowsInLengthInputControl.LabelID = "Anzahl Durchlässe"
        Me.numberOfRowsInLengthInputControl.LabelWidth = 180.0!
        Me.numberOfRowsInLengthInputControl.Location = New System.Drawing.Point(3, 32)
        Me.numberOfRowsInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.numberOfRowsInLengthInputControl.MaxValue = 9.0R
        Me.numberOfRowsInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.numberOfRowsInLengthInputControl.MinValue = 1.0R
        Me.numberOfRowsInLengthInputControl.Name = "numberOfRowsInLengthInputControl"
        Me.numberOfRowsInLengthInputControl.NoValueProvidedText = ""
        Me.numberOfRowsInLengthInputControl.RangeWidth = 70.0!
        Me.numberOfRowsInLengthInputControl.Size = New System.Drawing.Size(619, 24)
        Me.numberOfRowsInLengthInputControl.StandardValues = Nothing
        Me.numberOfRowsInLengthInputControl.StandardValuesExclusive = False
        Me.numberOfRowsInLengthInputControl.TabIndex = 19
        Me.numberOfRowsInLengthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.numberOfRowsInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNumber
        Me.numberOfRowsInLengthInputControl.UnitWidth = 50.0!
        '
        'spacingAInputControl
        '
        Me.spacingAInputControl.CommentID = ""
        Me.spacingAInputControl.Dock = System.Windows.Forms.DockStyle.Top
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
        Me.spacingAInputControl.Size = New System.Drawing.Size(619, 23)
        Me.spacingAInputControl.StandardValues = Nothing
        Me.spacingAInputControl.StandardValuesExclusive = False
        Me.spacingAInputControl.TabIndex = 20
        Me.spacingAInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.spacingAInputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNoUnitSpecified
        Me.spacingAInputControl.UnitWidth = 50.0!
        '
        'frontLengthInLengthInputControl
        '
        Me.frontLengthInLengthInputControl.CommentID = ""
        Me.frontLengthInLengthInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.frontLengthInLengthInputControl.InputWidth = 80.0!
        Me.frontLengthInLengthInputControl.LabelID = "Frontlänge"
        Me.frontLengthInLengthInputControl.LabelWidth = 180.0!
        Me.frontLengthInLengthInputControl.Location = New System.Drawing.Point(3, 91)
        Me.frontLengthInLengthInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.frontLengthInLengthInputControl.MaxValue = 12.0R
        Me.frontLengthInLengthInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.frontLengthInLengthInputControl.MinValue = 0.0R
        Me.frontLengthInLengthInputControl.Name = "frontLengthInLengthInputControl"
        Me.frontLengthInLengthInputControl.NoValueProvidedText = ""
        Me.frontLengthInLengthInputControl.RangeWidth = 70.0!
        Me.frontLengthInLengthInputControl.Size = New System.Drawing.Size(619, 24)
        Me.frontLengthInLengthInputControl.StandardValues = Nothing
        Me.frontLengthInLengthInputControl.StandardValuesExclusive = False
        Me.frontLengthInLengthInputControl.TabIndex = 21
        Me.frontLengthInLengthInputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.frontLengthInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNoUnitSpecified
        Me.frontLengthInLengthInputControl.UnitWidth = 50.0!
        '
        'distanceY1InputControl
        '
        Me.distanceY1InputControl.CommentID = ""
        Me.distanceY1InputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.distanceY1InputControl.InputWidth = 80.0!
        Me.distanceY1InputControl.LabelID = "Y1"
        Me.distanceY1InputControl.LabelWidth = 180.0!
        Me.distanceY1InputControl.Location = New System.Drawing.Point(3, 145)
        Me.distanceY1InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceY1InputControl.MaxValue = 5.3R
        Me.distanceY1InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceY1InputControl.MinValue = 0.5R
        Me.distanceY1InputControl.Name = "distanceY1InputControl"
        Me.distanceY1InputControl.NoValueProvidedText = ""
        Me.distanceY1InputControl.RangeWidth = 70.0!
        Me.distanceY1InputControl.Size = New System.Drawing.Size(619, 23)
        Me.distanceY1InputControl.StandardValues = Nothing
        Me.distanceY1InputControl.StandardValuesExclusive = False
        Me.distanceY1InputControl.TabIndex = 30
        Me.distanceY1InputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.distanceY1InputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNoUnitSpecified
        Me.distanceY1InputControl.UnitWidth = 50.0!
        '
        'distanceY2InputControl
        '
        Me.distanceY2InputControl.CommentID = ""
        Me.distanceY2InputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.distanceY2InputControl.Enabled = False
        Me.distanceY2InputControl.InputWidth = 80.0!
        Me.distanceY2InputControl.IsReadOnly = True
        Me.distanceY2InputControl.LabelID = "Y2"
        Me.distanceY2InputControl.LabelWidth = 180.0!
        Me.distanceY2InputControl.Location = New System.Drawing.Point(3, 174)
        Me.distanceY2InputControl.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.distanceY2InputControl.MinimumSize = New System.Drawing.Size(0, 23)
        Me.distanceY2InputControl.Name = "distanceY2InputControl"
        Me.distanceY2InputControl.NoValueProvidedText = ""
        Me.distanceY2InputControl.RangeIsVisible = False
        Me.distanceY2InputControl.RangeWidth = 70.0!
        Me.distanceY2InputControl.Size = New System.Drawing.Size(619, 23)
        Me.distanceY2InputControl.StandardValues = Nothing
        Me.distanceY2InputControl.StandardValuesExclusive = False
        Me.distanceY2InputControl.TabIndex = 31
        Me.distanceY2InputControl.ToolTipIcon = DevExpress.Utils.ToolTipIconType.Information
        Me.distanceY2InputControl.Unit = Tools.Interchange.clsUnits.eUnit.eUnitNoUnitSpecified
        Me.distanceY2InputControl.UnitWidth = 50.0!
        '
        'LabelControl2
        '
        Me.LabelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl2.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelControl2.Location = New System.Drawing.Point(8, 514)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(629, 8)
        Me.LabelControl2.TabIndex = 31
        '
        'ArrangementWithoutGridControl2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.LabelControl2)
        Me.Controls.Add(Me.LayoutControlGroup3)
        Me.Controls.Add(Me.LabelControl1)
        Me.Controls.Add(Me.LayoutControlGroup2)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.isSymmetricCheckEdit)
        Me.Name = "ArrangementWithoutGridControl2"
        Me.Padding = New System.Windows.Forms.Padding(8)
        Me.Size = New System.Drawing.Size(645, 568)
        CType(Me.isSymmetricCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControlGroup2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControlGroup2.ResumeLayout(False)
        Me.LayoutControlGroup2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.LayoutControlGroup3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControlGroup3.ResumeLayout(False)
        Me.LayoutControlGroup3.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents isSymmetricCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlGroup2 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LayoutControlGroup3 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents numberOfInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents numberOfRowsInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents spacingBInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents frontLengthInWidthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceWidthSimpleLabelItem As DevExpress.XtraEditors.LabelControl
    Friend WithEvents distanceX1InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceX2InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents numberOfInLengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents numberOfRowsInLengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents spacingAInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceLengthSimpleLabelItem As DevExpress.XtraEditors.LabelControl
    Friend WithEvents frontLengthInLengthInputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents distanceY1InputControl As CYSADEX.Core.Forms.InputControl
    Friend WithEvents totalLengthLabelItem As DevExpress.XtraEditors.LabelControl
    Friend WithEvents distanceY2InputControl As CYSADEX.Core.Forms.InputControl
End Class
