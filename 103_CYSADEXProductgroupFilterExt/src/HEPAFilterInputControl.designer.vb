<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HEPAFilterInputControl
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
        Me.components = New System.ComponentModel.Container()
        Me.cbSingleRow = New DevExpress.XtraEditors.CheckEdit()
        Me.lengthSumControl = New CYSADEX.Core.Forms.Controls.txLabel()
        Me.volumeflowGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.airVolumeflowInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distancesGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.distanceH1InputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceXInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceBInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.distanceAInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.temperatureDifferenceGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.temperatureDifferenceInputControl = New CYSADEX.Core.Forms.InputControl()
        Me.AvailableMediaGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.AvailableMediaTabularCombo = New CYSADEX.Core.Forms.Controls.TabularCombo(Me.components)
        Me.LayoutControl1 = New DevExpress.XtraLayout.LayoutControl()
        Me.LayoutControlGroup1 = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControlItem1 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem2 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem3 = New DevExpress.XtraLayout.LayoutControlItem()
        Me.LayoutControlItem4 = New DevExpress.XtraLayout.LayoutControlItem()
        DirectCast(Me.cbSingleRow.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.volumeflowGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.volumeflowGroupControl.SuspendLayout()
        DirectCast(Me.distancesGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.distancesGroupControl.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        DirectCast(Me.temperatureDifferenceGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.temperatureDifferenceGroupControl.SuspendLayout()
        DirectCast(Me.AvailableMediaGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AvailableMediaGroupControl.SuspendLayout()
        DirectCast(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LayoutControl1.SuspendLayout()
        DirectCast(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).BeginInit()
        DirectCast(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbSingleRow
        '
        Me.cbSingleRow.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbSingleRow.Location = New System.Drawing.Point(0, 112)
        Me.cbSingleRow.Margin = New System.Windows.Forms.Padding(0)
        Me.cbSingleRow.Name = "cbSingleRow"
        Me.cbSingleRow.Properties.Caption = "single row arrangement"
        Me.cbSingleRow.Size = New System.Drawing.Size(520, 19)
        Me.cbSingleRow.TabIndex = 4
        '
        'lengthSumControl
        '
        Me.lengthSumControl.AutoSize = True
        Me.lengthSumControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.lengthSumControl.Location = New System.Drawing.Point(0, 96)
        Me.lengthSumControl.Margin = New System.Windows.Forms.Padding(0)
        Me.lengthSumControl.Name = "lengthSumControl"
        Me.lengthSumControl.Padding = New System.Windows.Forms.Padding(2, 0, 0, 3)
        Me.lengthSumControl.Size = New System.Drawing.Size(520, 16)
        Me.lengthSumControl.TabIndex = 5
        Me.lengthSumControl.Text = "L = H\1\ + X ="
        Me.lengthSumControl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'volumeflowGroupControl
        '
        Me.volumeflowGroupControl.Controls.Add(Me.airVolumeflowInputControl)
        Me.volumeflowGroupControl.Location = New System.Drawing.Point(12, 12)
        Me.volumeflowGroupControl.MinimumSize = New System.Drawing.Size(0, 58)
        Me.volumeflowGroupControl.Name = "volumeflowGroupControl"
        Me.volumeflowGroupControl.Padding = New System.Windows.Forms.Padding(4)
        Me.volumeflowGroupControl.Size = New System.Drawing.Size(532, 58)
        Me.volumeflowGroupControl.TabIndex = 7
        Me.volumeflowGroupControl.Text = "Volume flow"
        '
        'airVolumeflowInputControl
        '
        Me.airVolumeflowInputControl.CommentID = ""
        Me.airVolumeflowInputControl.CommentImage = Nothing
        Me.airVolumeflowInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.airVolumeflowInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.airVolumeflowInputControl.ExtendedRangeMax = Nothing
        Me.airVolumeflowInputControl.ExtendedRangeMin = Nothing
        Me.airVolumeflowInputControl.InputWidth = 60.0!
        Me.airVolumeflowInputControl.LabelID = "Air volume flow"
        Me.airVolumeflowInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.airVolumeflowInputControl.LabelWidth = 120.0!
        Me.airVolumeflowInputControl.Location = New System.Drawing.Point(6, 25)
        Me.airVolumeflowInputControl.Margin = New System.Windows.Forms.Padding(0)
        Me.airVolumeflowInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.airVolumeflowInputControl.MaxValue = 5000.0R
        Me.airVolumeflowInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.airVolumeflowInputControl.MinValue = 0.0R
        Me.airVolumeflowInputControl.Name = "airVolumeflowInputControl"
        Me.airVolumeflowInputControl.RangeWidth = 120.0!
        Me.airVolumeflowInputControl.Size = New System.Drawing.Size(520, 24)
        Me.airVolumeflowInputControl.SpezChar = ""
        Me.airVolumeflowInputControl.StandardValues = Nothing
        Me.airVolumeflowInputControl.StandardValuesExclusive = False
        Me.airVolumeflowInputControl.TabIndex = 6
        Me.airVolumeflowInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.airVolumeflowInputControl.Tooltip = ""
        Me.airVolumeflowInputControl.Unit = Tools.Interchange.clsUnits.eUnit.StromVolumenstrom
        Me.airVolumeflowInputControl.UnitWidth = 40.0!
        '
        'distancesGroupControl
        '
        Me.distancesGroupControl.Controls.Add(Me.TableLayoutPanel1)
        Me.distancesGroupControl.Location = New System.Drawing.Point(12, 74)
        Me.distancesGroupControl.MinimumSize = New System.Drawing.Size(0, 164)
        Me.distancesGroupControl.Name = "distancesGroupControl"
        Me.distancesGroupControl.Padding = New System.Windows.Forms.Padding(4)
        Me.distancesGroupControl.Size = New System.Drawing.Size(532, 164)
        Me.distancesGroupControl.TabIndex = 8
        Me.distancesGroupControl.Text = "Spacing/Distances"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lengthSumControl, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.distanceH1InputControl, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cbSingleRow, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.distanceXInputControl, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.distanceBInputControl, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.distanceAInputControl, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 25)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(520, 131)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'distanceH1InputControl
        '
        Me.distanceH1InputControl.CommentID = ""
        Me.distanceH1InputControl.CommentImage = Nothing
        Me.distanceH1InputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.distanceH1InputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.distanceH1InputControl.ExtendedRangeMax = Nothing
        Me.distanceH1InputControl.ExtendedRangeMin = Nothing
        Me.distanceH1InputControl.InputWidth = 60.0!
        Me.distanceH1InputControl.LabelID = "H\1\"
        Me.distanceH1InputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.distanceH1InputControl.LabelWidth = 120.0!
        Me.distanceH1InputControl.Location = New System.Drawing.Point(0, 24)
        Me.distanceH1InputControl.Margin = New System.Windows.Forms.Padding(0)
        Me.distanceH1InputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.distanceH1InputControl.MaxValue = 2.0R
        Me.distanceH1InputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.distanceH1InputControl.MinValue = 1.0R
        Me.distanceH1InputControl.Name = "distanceH1InputControl"
        Me.distanceH1InputControl.NoValueProvidedText = ""
        Me.distanceH1InputControl.RangeWidth = 75.0!
        Me.distanceH1InputControl.Size = New System.Drawing.Size(520, 24)
        Me.distanceH1InputControl.SpezChar = ""
        Me.distanceH1InputControl.StandardValues = Nothing
        Me.distanceH1InputControl.StandardValuesExclusive = False
        Me.distanceH1InputControl.TabIndex = 1
        Me.distanceH1InputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.distanceH1InputControl.Tooltip = ""
        Me.distanceH1InputControl.Unit = Tools.Interchange.clsUnits.eUnit.kleinelength
        Me.distanceH1InputControl.UnitIsVisible = False
        Me.distanceH1InputControl.UnitWidth = 40.0!
        '
        'distanceXInputControl
        '
        Me.distanceXInputControl.CommentID = ""
        Me.distanceXInputControl.CommentImage = Nothing
        Me.distanceXInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.distanceXInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.distanceXInputControl.ExtendedRangeMax = Nothing
        Me.distanceXInputControl.ExtendedRangeMin = Nothing
        Me.distanceXInputControl.InputWidth = 60.0!
        Me.distanceXInputControl.LabelID = "X"
        Me.distanceXInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.distanceXInputControl.LabelWidth = 120.0!
        Me.distanceXInputControl.Location = New System.Drawing.Point(0, 48)
        Me.distanceXInputControl.Margin = New System.Windows.Forms.Padding(0)
        Me.distanceXInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.distanceXInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.distanceXInputControl.MinValue = 0.0R
        Me.distanceXInputControl.Name = "distanceXInputControl"
        Me.distanceXInputControl.NoValueProvidedText = ""
        Me.distanceXInputControl.RangeWidth = 75.0!
        Me.distanceXInputControl.Size = New System.Drawing.Size(520, 24)
        Me.distanceXInputControl.SpezChar = ""
        Me.distanceXInputControl.StandardValues = Nothing
        Me.distanceXInputControl.StandardValuesExclusive = False
        Me.distanceXInputControl.TabIndex = 2
        Me.distanceXInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.distanceXInputControl.Tooltip = ""
        Me.distanceXInputControl.Unit = Tools.Interchange.clsUnits.eUnit.kleinelength
        Me.distanceXInputControl.UnitIsVisible = False
        Me.distanceXInputControl.UnitWidth = 40.0!
        '
        'distanceBInputControl
        '
        Me.distanceBInputControl.CommentID = ""
        Me.distanceBInputControl.CommentImage = Nothing
        Me.distanceBInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.distanceBInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.distanceBInputControl.ExtendedRangeMax = Nothing
        Me.distanceBInputControl.ExtendedRangeMin = Nothing
        Me.distanceBInputControl.InputWidth = 60.0!
        Me.distanceBInputControl.LabelID = "B"
        Me.distanceBInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.distanceBInputControl.LabelWidth = 120.0!
        Me.distanceBInputControl.Location = New System.Drawing.Point(0, 72)
        Me.distanceBInputControl.Margin = New System.Windows.Forms.Padding(0)
        Me.distanceBInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.distanceBInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.distanceBInputControl.Name = "distanceBInputControl"
        Me.distanceBInputControl.NoValueProvidedText = ""
        Me.distanceBInputControl.RangeWidth = 75.0!
        Me.distanceBInputControl.Size = New System.Drawing.Size(520, 24)
        Me.distanceBInputControl.SpezChar = ""
        Me.distanceBInputControl.StandardValues = Nothing
        Me.distanceBInputControl.StandardValuesExclusive = False
        Me.distanceBInputControl.TabIndex = 3
        Me.distanceBInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.distanceBInputControl.Tooltip = ""
        Me.distanceBInputControl.Unit = Tools.Interchange.clsUnits.eUnit.kleinelength
        Me.distanceBInputControl.UnitIsVisible = False
        Me.distanceBInputControl.UnitWidth = 40.0!
        '
        'distanceAInputControl
        '
        Me.distanceAInputControl.CommentID = ""
        Me.distanceAInputControl.CommentImage = Nothing
        Me.distanceAInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.distanceAInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.distanceAInputControl.ExtendedRangeMax = Nothing
        Me.distanceAInputControl.ExtendedRangeMin = Nothing
        Me.distanceAInputControl.InputWidth = 60.0!
        Me.distanceAInputControl.LabelID = "A"
        Me.distanceAInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.distanceAInputControl.LabelWidth = 120.0!
        Me.distanceAInputControl.Location = New System.Drawing.Point(0, 0)
        Me.distanceAInputControl.Margin = New System.Windows.Forms.Padding(0)
        Me.distanceAInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.distanceAInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.distanceAInputControl.MinValue = 0.0R
        Me.distanceAInputControl.Name = "distanceAInputControl"
        Me.distanceAInputControl.NoValueProvidedText = ""
        Me.distanceAInputControl.RangeWidth = 75.0!
        Me.distanceAInputControl.Size = New System.Drawing.Size(520, 24)
        Me.distanceAInputControl.SpezChar = ""
        Me.distanceAInputControl.StandardValues = Nothing
        Me.distanceAInputControl.StandardValuesExclusive = False
        Me.distanceAInputControl.TabIndex = 0
        Me.distanceAInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.distanceAInputControl.Tooltip = ""
        Me.distanceAInputControl.Unit = Tools.Interchange.clsUnits.eUnit.kleinelength
        Me.distanceAInputControl.UnitIsVisible = False
        Me.distanceAInputControl.UnitWidth = 40.0!
        '
        'temperatureDifferenceGroupControl
        '
        Me.temperatureDifferenceGroupControl.Controls.Add(Me.temperatureDifferenceInputControl)
        Me.temperatureDifferenceGroupControl.Location = New System.Drawing.Point(12, 242)
        Me.temperatureDifferenceGroupControl.MinimumSize = New System.Drawing.Size(0, 55)
        Me.temperatureDifferenceGroupControl.Name = "temperatureDifferenceGroupControl"
        Me.temperatureDifferenceGroupControl.Padding = New System.Windows.Forms.Padding(4)
        Me.temperatureDifferenceGroupControl.Size = New System.Drawing.Size(532, 55)
        Me.temperatureDifferenceGroupControl.TabIndex = 9
        Me.temperatureDifferenceGroupControl.Text = "Temperature difference"
        '
        'temperatureDifferenceInputControl
        '
        Me.temperatureDifferenceInputControl.CommentID = ""
        Me.temperatureDifferenceInputControl.CommentImage = Nothing
        Me.temperatureDifferenceInputControl.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.temperatureDifferenceInputControl.Dock = System.Windows.Forms.DockStyle.Top
        Me.temperatureDifferenceInputControl.ExtendedRangeMax = Nothing
        Me.temperatureDifferenceInputControl.ExtendedRangeMin = Nothing
        Me.temperatureDifferenceInputControl.InputWidth = 60.0!
        Me.temperatureDifferenceInputControl.LabelID = "Δt\z"
        Me.temperatureDifferenceInputControl.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.temperatureDifferenceInputControl.LabelWidth = 120.0!
        Me.temperatureDifferenceInputControl.Location = New System.Drawing.Point(6, 25)
        Me.temperatureDifferenceInputControl.Margin = New System.Windows.Forms.Padding(0)
        Me.temperatureDifferenceInputControl.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.temperatureDifferenceInputControl.MaxValue = 4.0R
        Me.temperatureDifferenceInputControl.MinimumSize = New System.Drawing.Size(0, 24)
        Me.temperatureDifferenceInputControl.MinValue = -12.0R
        Me.temperatureDifferenceInputControl.Name = "temperatureDifferenceInputControl"
        Me.temperatureDifferenceInputControl.NoValueProvidedText = ""
        Me.temperatureDifferenceInputControl.RangeWidth = 120.0!
        Me.temperatureDifferenceInputControl.Size = New System.Drawing.Size(520, 24)
        Me.temperatureDifferenceInputControl.SpezChar = ""
        Me.temperatureDifferenceInputControl.StandardValues = Nothing
        Me.temperatureDifferenceInputControl.StandardValuesExclusive = False
        Me.temperatureDifferenceInputControl.TabIndex = 7
        Me.temperatureDifferenceInputControl.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.temperatureDifferenceInputControl.Tooltip = ""
        Me.temperatureDifferenceInputControl.Unit = Tools.Interchange.clsUnits.eUnit.deltaTemperature
        Me.temperatureDifferenceInputControl.UnitIsVisible = False
        Me.temperatureDifferenceInputControl.UnitWidth = 40.0!
        '
        'AvailableMediaGroupControl
        '
        Me.AvailableMediaGroupControl.Controls.Add(Me.AvailableMediaTabularCombo)
        Me.AvailableMediaGroupControl.Location = New System.Drawing.Point(12, 301)
        Me.AvailableMediaGroupControl.MinimumSize = New System.Drawing.Size(0, 70)
        Me.AvailableMediaGroupControl.Name = "AvailableMediaGroupControl"
        Me.AvailableMediaGroupControl.Padding = New System.Windows.Forms.Padding(4)
        Me.AvailableMediaGroupControl.Size = New System.Drawing.Size(532, 78)
        Me.AvailableMediaGroupControl.TabIndex = 10
        Me.AvailableMediaGroupControl.Text = "GroupControl1"
        '
        'AvailableMediaTabularCombo
        '
        Me.AvailableMediaTabularCombo.Dock = System.Windows.Forms.DockStyle.Top
        Me.AvailableMediaTabularCombo.Enabled = False
        Me.AvailableMediaTabularCombo.Location = New System.Drawing.Point(6, 25)
        Me.AvailableMediaTabularCombo.Name = "AvailableMediaTabularCombo"
        Me.AvailableMediaTabularCombo.NullText = "[EditValue is null]"
        Me.AvailableMediaTabularCombo.Size = New System.Drawing.Size(520, 20)
        Me.AvailableMediaTabularCombo.TabIndex = 0
        '
        'LayoutControl1
        '
        Me.LayoutControl1.Controls.Add(Me.AvailableMediaGroupControl)
        Me.LayoutControl1.Controls.Add(Me.volumeflowGroupControl)
        Me.LayoutControl1.Controls.Add(Me.temperatureDifferenceGroupControl)
        Me.LayoutControl1.Controls.Add(Me.distancesGroupControl)
        Me.LayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl1.Name = "LayoutControl1"
        Me.LayoutControl1.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(1139, 158, 382, 366)
        Me.LayoutControl1.Root = Me.LayoutControlGroup1
        Me.LayoutControl1.Size = New System.Drawing.Size(556, 391)
        Me.LayoutControl1.TabIndex = 15
        Me.LayoutControl1.Text = "LayoutControl1"
        '
        'LayoutControlGroup1
        '
        Me.LayoutControlGroup1.AppearanceGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(235, Byte), Integer), CType(CType(236, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.LayoutControlGroup1.AppearanceGroup.Options.UseBackColor = True
        Me.LayoutControlGroup1.CustomizationFormText = "Root"
        Me.LayoutControlGroup1.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.LayoutControlGroup1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.LayoutControlItem1, Me.LayoutControlItem2, Me.LayoutControlItem3, Me.LayoutControlItem4})
        Me.LayoutControlGroup1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlGroup1.Name = "Root"
        Me.LayoutControlGroup1.Size = New System.Drawing.Size(556, 391)
        Me.LayoutControlGroup1.Text = "Root"
        Me.LayoutControlGroup1.TextVisible = False
        '
        'LayoutControlItem1
        '
        Me.LayoutControlItem1.Control = Me.volumeflowGroupControl
        Me.LayoutControlItem1.CustomizationFormText = "LayoutControlItem1"
        Me.LayoutControlItem1.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControlItem1.MinSize = New System.Drawing.Size(24, 62)
        Me.LayoutControlItem1.Name = "LayoutControlItem1"
        Me.LayoutControlItem1.Size = New System.Drawing.Size(536, 62)
        Me.LayoutControlItem1.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem1.Text = "LayoutControlItem1"
        Me.LayoutControlItem1.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem1.TextToControlDistance = 0
        Me.LayoutControlItem1.TextVisible = False
        '
        'LayoutControlItem2
        '
        Me.LayoutControlItem2.Control = Me.distancesGroupControl
        Me.LayoutControlItem2.CustomizationFormText = "LayoutControlItem2"
        Me.LayoutControlItem2.Location = New System.Drawing.Point(0, 62)
        Me.LayoutControlItem2.MinSize = New System.Drawing.Size(24, 168)
        Me.LayoutControlItem2.Name = "LayoutControlItem2"
        Me.LayoutControlItem2.Size = New System.Drawing.Size(536, 168)
        Me.LayoutControlItem2.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem2.Text = "LayoutControlItem2"
        Me.LayoutControlItem2.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem2.TextToControlDistance = 0
        Me.LayoutControlItem2.TextVisible = False
        '
        'LayoutControlItem3
        '
        Me.LayoutControlItem3.Control = Me.temperatureDifferenceGroupControl
        Me.LayoutControlItem3.CustomizationFormText = "LayoutControlItem3"
        Me.LayoutControlItem3.Location = New System.Drawing.Point(0, 230)
        Me.LayoutControlItem3.MinSize = New System.Drawing.Size(24, 59)
        Me.LayoutControlItem3.Name = "LayoutControlItem3"
        Me.LayoutControlItem3.Size = New System.Drawing.Size(536, 59)
        Me.LayoutControlItem3.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem3.Text = "LayoutControlItem3"
        Me.LayoutControlItem3.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem3.TextToControlDistance = 0
        Me.LayoutControlItem3.TextVisible = False
        '
        'LayoutControlItem4
        '
        Me.LayoutControlItem4.Control = Me.AvailableMediaGroupControl
        Me.LayoutControlItem4.CustomizationFormText = "LayoutControlItem4"
        Me.LayoutControlItem4.Location = New System.Drawing.Point(0, 289)
        Me.LayoutControlItem4.MinSize = New System.Drawing.Size(24, 74)
        Me.LayoutControlItem4.Name = "LayoutControlItem4"
        Me.LayoutControlItem4.Size = New System.Drawing.Size(536, 82)
        Me.LayoutControlItem4.SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
        Me.LayoutControlItem4.Text = "LayoutControlItem4"
        Me.LayoutControlItem4.TextSize = New System.Drawing.Size(0, 0)
        Me.LayoutControlItem4.TextToControlDistance = 0
        Me.LayoutControlItem4.TextVisible = False
        '
        'HEPAFilterInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.LayoutControl1)
        Me.Name = "HEPAFilterInputControl"
        Me.Size = New System.Drawing.Size(556, 391)
        DirectCast(Me.cbSingleRow.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.volumeflowGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.volumeflowGroupControl.ResumeLayout(False)
        DirectCast(Me.distancesGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.distancesGroupControl.ResumeLayout(False)
        Me.distancesGroupControl.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        DirectCast(Me.temperatureDifferenceGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.temperatureDifferenceGroupControl.ResumeLayout(False)
        DirectCast(Me.AvailableMediaGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AvailableMediaGroupControl.ResumeLayout(False)
        DirectCast(Me.LayoutControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LayoutControl1.ResumeLayout(False)
        DirectCast(Me.LayoutControlGroup1, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.LayoutControlItem1, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.LayoutControlItem2, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.LayoutControlItem3, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.LayoutControlItem4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents distanceAInputControl As Core.Forms.InputControl
    Friend WithEvents distanceH1InputControl As Core.Forms.InputControl
    Friend WithEvents distanceXInputControl As Core.Forms.InputControl
    Friend WithEvents distanceBInputControl As Core.Forms.InputControl
    Friend WithEvents cbSingleRow As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lengthSumControl As Core.Forms.Controls.txLabel
    Friend WithEvents airVolumeflowInputControl As Core.Forms.InputControl
    Friend WithEvents volumeflowGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents distancesGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents temperatureDifferenceGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents temperatureDifferenceInputControl As Core.Forms.InputControl
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents AvailableMediaGroupControl As DevExpress.XtraEditors.GroupControl
    Friend WithEvents AvailableMediaTabularCombo As Core.Forms.Controls.TabularCombo
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents LayoutControlGroup1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem4 As DevExpress.XtraLayout.LayoutControlItem
End Class
