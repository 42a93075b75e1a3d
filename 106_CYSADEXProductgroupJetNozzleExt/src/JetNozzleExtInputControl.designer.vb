<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JetNozzleExtInputControl
    Inherits System.Windows.Forms.UserControl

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gbOperationMode = New DevExpress.XtraEditors.GroupControl()
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.grbCommonRequirements = New DevExpress.XtraEditors.GroupControl()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
        Me.rbgBlowAgainstEachOther = New DevExpress.XtraEditors.RadioGroup()
        Me.inpDistanceH = New CYSADEX.Core.Forms.InputControl()
        Me.inpDistanceB = New CYSADEX.Core.Forms.InputControl()
        Me.inpDistanceA = New CYSADEX.Core.Forms.InputControl()
        Me.inpVolumeflow = New CYSADEX.Core.Forms.InputControl()
        Me.cmbOperation = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.gbBobCup = New DevExpress.XtraEditors.GroupControl()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.rbgSelectBobcup = New DevExpress.XtraEditors.RadioGroup()
        Me.chkSwirlUnit = New DevExpress.XtraEditors.CheckEdit()
        Me.PanelControl5 = New DevExpress.XtraEditors.PanelControl()
        Me.XtraTabCoolHeatControl = New DevExpress.XtraTab.XtraTabControl()
        Me.XtraTabCooling = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.inpDeltaTCool = New CYSADEX.Core.Forms.InputControl()
        Me.inpAlphaCool = New CYSADEX.Core.Forms.InputControl()
        Me.XtraTabHeating = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.inpDeltaTHeat = New CYSADEX.Core.Forms.InputControl()
        Me.inpAlphaHeat = New CYSADEX.Core.Forms.InputControl()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.gbOperationMode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbOperationMode.SuspendLayout()
        Me.XtraScrollableControl1.SuspendLayout()
        CType(Me.grbCommonRequirements, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbCommonRequirements.SuspendLayout()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl4.SuspendLayout()
        CType(Me.rbgBlowAgainstEachOther.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbOperation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.gbBobCup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBobCup.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.rbgSelectBobcup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkSwirlUnit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl5.SuspendLayout()
        CType(Me.XtraTabCoolHeatControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraTabCoolHeatControl.SuspendLayout()
        Me.XtraTabCooling.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        Me.XtraTabHeating.SuspendLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbOperationMode
        '
        Me.gbOperationMode.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.gbOperationMode.Appearance.Options.UseBackColor = True
        Me.gbOperationMode.Controls.Add(Me.XtraScrollableControl1)
        Me.gbOperationMode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbOperationMode.Location = New System.Drawing.Point(3, 3)
        Me.gbOperationMode.Name = "gbOperationMode"
        Me.gbOperationMode.Size = New System.Drawing.Size(568, 278)
        Me.gbOperationMode.TabIndex = 0
        Me.gbOperationMode.Text = "GroupControl1"
        '
        'XtraScrollableControl1
        '
        Me.XtraScrollableControl1.Controls.Add(Me.grbCommonRequirements)
        Me.XtraScrollableControl1.Controls.Add(Me.cmbOperation)
        Me.XtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraScrollableControl1.Location = New System.Drawing.Point(2, 21)
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        Me.XtraScrollableControl1.Size = New System.Drawing.Size(564, 255)
        Me.XtraScrollableControl1.TabIndex = 0
        '
        'grbCommonRequirements
        '
        Me.grbCommonRequirements.Controls.Add(Me.PanelControl4)
        Me.grbCommonRequirements.Controls.Add(Me.inpDistanceH)
        Me.grbCommonRequirements.Controls.Add(Me.inpDistanceB)
        Me.grbCommonRequirements.Controls.Add(Me.inpDistanceA)
        Me.grbCommonRequirements.Controls.Add(Me.inpVolumeflow)
        Me.grbCommonRequirements.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grbCommonRequirements.Location = New System.Drawing.Point(0, 20)
        Me.grbCommonRequirements.Name = "grbCommonRequirements"
        Me.grbCommonRequirements.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.grbCommonRequirements.Size = New System.Drawing.Size(564, 235)
        Me.grbCommonRequirements.TabIndex = 17
        Me.grbCommonRequirements.Text = "GroupControl1"
        '
        'PanelControl4
        '
        Me.PanelControl4.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl4.Controls.Add(Me.rbgBlowAgainstEachOther)
        Me.PanelControl4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl4.Location = New System.Drawing.Point(2, 117)
        Me.PanelControl4.Name = "PanelControl4"
        Me.PanelControl4.Size = New System.Drawing.Size(560, 113)
        Me.PanelControl4.TabIndex = 20
        '
        'rbgBlowAgainstEachOther
        '
        Me.rbgBlowAgainstEachOther.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbgBlowAgainstEachOther.EditValue = CType(-1, Short)
        Me.rbgBlowAgainstEachOther.Location = New System.Drawing.Point(0, 0)
        Me.rbgBlowAgainstEachOther.Name = "rdbBlowAgainstEachOther"
        Me.rbgBlowAgainstEachOther.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rbgBlowAgainstEachOther.Properties.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.rbgBlowAgainstEachOther.Properties.Appearance.Options.UseBackColor = True
        Me.rbgBlowAgainstEachOther.Properties.Appearance.Options.UseForeColor = True
        Me.rbgBlowAgainstEachOther.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rbgBlowAgainstEachOther.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(0, Short), "gegeneinander ausströmend"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1, Short), "gegen die Wand ausströmend")})
        Me.rbgBlowAgainstEachOther.Size = New System.Drawing.Size(560, 113)
        Me.rbgBlowAgainstEachOther.TabIndex = 19
        '
        'inpDistanceH
        '
        Me.inpDistanceH.CommentID = ""
        Me.inpDistanceH.CommentImage = Nothing
        Me.inpDistanceH.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDistanceH.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDistanceH.ExtendedRangeMax = Nothing
        Me.inpDistanceH.ExtendedRangeMin = Nothing
        Me.inpDistanceH.InputWidth = 80!
        Me.inpDistanceH.LabelID = "Distance h"
        Me.inpDistanceH.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDistanceH.LabelWidth = 100!
        Me.inpDistanceH.Location = New System.Drawing.Point(2, 93)
        Me.inpDistanceH.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDistanceH.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDistanceH.Name = "inpDistanceH"
        Me.inpDistanceH.NoValueProvidedText = ""
        Me.inpDistanceH.RangeWidth = 75.0!
        Me.inpDistanceH.Size = New System.Drawing.Size(560, 24)
        Me.inpDistanceH.SpezChar = ""
        Me.inpDistanceH.StandardValues = Nothing
        Me.inpDistanceH.StandardValuesExclusive = False
        Me.inpDistanceH.TabIndex = 3
        Me.inpDistanceH.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDistanceH.Tooltip = ""
        Me.inpDistanceH.Unit = Tools.Interchange.clsUnits.eUnit.cm
        Me.inpDistanceH.UnitWidth = 50.0!
        '
        'inpDistanceB
        '
        Me.inpDistanceB.CommentID = ""
        Me.inpDistanceB.CommentImage = Nothing
        Me.inpDistanceB.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDistanceB.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDistanceB.ExtendedRangeMax = Nothing
        Me.inpDistanceB.ExtendedRangeMin = Nothing
        Me.inpDistanceB.InputWidth = 80!
        Me.inpDistanceB.LabelID = "Distance b"
        Me.inpDistanceB.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDistanceB.LabelWidth = 100!
        Me.inpDistanceB.Location = New System.Drawing.Point(2, 69)
        Me.inpDistanceB.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDistanceB.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDistanceB.Name = "inpDistanceB"
        Me.inpDistanceB.NoValueProvidedText = ""
        Me.inpDistanceB.RangeWidth = 75.0!
        Me.inpDistanceB.Size = New System.Drawing.Size(560, 24)
        Me.inpDistanceB.SpezChar = ""
        Me.inpDistanceB.StandardValues = Nothing
        Me.inpDistanceB.StandardValuesExclusive = False
        Me.inpDistanceB.TabIndex = 2
        Me.inpDistanceB.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDistanceB.Tooltip = ""
        Me.inpDistanceB.Unit = Tools.Interchange.clsUnits.eUnit.cm
        Me.inpDistanceB.UnitWidth = 50.0!
        '
        'inpDistanceA
        '
        Me.inpDistanceA.CommentID = ""
        Me.inpDistanceA.CommentImage = Nothing
        Me.inpDistanceA.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDistanceA.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDistanceA.ExtendedRangeMax = Nothing
        Me.inpDistanceA.ExtendedRangeMin = Nothing
        Me.inpDistanceA.InputWidth = 80!
        Me.inpDistanceA.LabelID = "Distance a"
        Me.inpDistanceA.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDistanceA.LabelWidth = 100!
        Me.inpDistanceA.Location = New System.Drawing.Point(2, 45)
        Me.inpDistanceA.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDistanceA.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDistanceA.Name = "inpDistanceA"
        Me.inpDistanceA.NoValueProvidedText = ""
        Me.inpDistanceA.RangeWidth = 75.0!
        Me.inpDistanceA.Size = New System.Drawing.Size(560, 24)
        Me.inpDistanceA.SpezChar = ""
        Me.inpDistanceA.StandardValues = Nothing
        Me.inpDistanceA.StandardValuesExclusive = False
        Me.inpDistanceA.TabIndex = 1
        Me.inpDistanceA.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDistanceA.Tooltip = ""
        Me.inpDistanceA.Unit = Tools.Interchange.clsUnits.eUnit.cm
        Me.inpDistanceA.UnitWidth = 50.0!
        '
        'inpVolumeflow
        '
        Me.inpVolumeflow.CommentID = ""
        Me.inpVolumeflow.CommentImage = Nothing
        Me.inpVolumeflow.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpVolumeflow.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpVolumeflow.ExtendedRangeMax = Nothing
        Me.inpVolumeflow.ExtendedRangeMin = Nothing
        Me.inpVolumeflow.InputWidth = 80!
        Me.inpVolumeflow.LabelID = ""
        Me.inpVolumeflow.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpVolumeflow.LabelWidth = 100!
        Me.inpVolumeflow.Location = New System.Drawing.Point(2, 21)
        Me.inpVolumeflow.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpVolumeflow.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpVolumeflow.Name = "inpVolumeflow"
        Me.inpVolumeflow.NoValueProvidedText = ""
        Me.inpVolumeflow.RangeWidth = 75.0!
        Me.inpVolumeflow.Size = New System.Drawing.Size(560, 24)
        Me.inpVolumeflow.SpezChar = ""
        Me.inpVolumeflow.StandardValues = Nothing
        Me.inpVolumeflow.StandardValuesExclusive = False
        Me.inpVolumeflow.TabIndex = 0
        Me.inpVolumeflow.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpVolumeflow.Tooltip = ""
        Me.inpVolumeflow.Unit = Tools.Interchange.clsUnits.eUnit.m3_per_h
        Me.inpVolumeflow.UnitWidth = 50.0!
        '
        'cmbOperation
        '
        Me.cmbOperation.Dock = System.Windows.Forms.DockStyle.Top
        Me.cmbOperation.Location = New System.Drawing.Point(0, 0)
        Me.cmbOperation.Name = "cmbOperation"
        Me.cmbOperation.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbOperation.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.cmbOperation.Size = New System.Drawing.Size(564, 20)
        Me.cmbOperation.TabIndex = 16
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.gbBobCup)
        Me.PanelControl1.Controls.Add(Me.PanelControl5)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl1.Location = New System.Drawing.Point(3, 287)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.PanelControl1.Size = New System.Drawing.Size(568, 129)
        Me.PanelControl1.TabIndex = 18
        '
        'gbBobCup
        '
        Me.gbBobCup.Controls.Add(Me.TableLayoutPanel2)
        Me.gbBobCup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbBobCup.Location = New System.Drawing.Point(188, 3)
        Me.gbBobCup.Name = "gbBobCup"
        Me.gbBobCup.Size = New System.Drawing.Size(380, 126)
        Me.gbBobCup.TabIndex = 1
        Me.gbBobCup.Text = "Select bobcup"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.rbgSelectBobcup, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.chkSwirlUnit, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(2, 21)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 66.66666!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(376, 103)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'rbgSelectBobcup
        '
        Me.rbgSelectBobcup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbgSelectBobcup.EditValue = CType(-1, Short)
        Me.rbgSelectBobcup.Location = New System.Drawing.Point(10, 37)
        Me.rbgSelectBobcup.Margin = New System.Windows.Forms.Padding(10, 3, 3, 3)
        Me.rbgSelectBobcup.Name = "rbtSelectBobcup"
        Me.rbgSelectBobcup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rbgSelectBobcup.Properties.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.rbgSelectBobcup.Properties.Appearance.Options.UseBackColor = True
        Me.rbgSelectBobcup.Properties.Appearance.Options.UseForeColor = True
        Me.rbgSelectBobcup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rbgSelectBobcup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(0, Short), "mit Kappe"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1, Short), "ohne Kappe")})
        Me.rbgSelectBobcup.Size = New System.Drawing.Size(363, 63)
        Me.rbgSelectBobcup.TabIndex = 29
        '
        'chkSwirlUnit
        '
        Me.chkSwirlUnit.Location = New System.Drawing.Point(3, 3)
        Me.chkSwirlUnit.Name = "chkSwirlUnit"
        Me.chkSwirlUnit.Properties.Caption = "Swirl unit"
        Me.chkSwirlUnit.Size = New System.Drawing.Size(370, 19)
        Me.chkSwirlUnit.TabIndex = 28
        '
        'PanelControl5
        '
        Me.PanelControl5.Controls.Add(Me.XtraTabCoolHeatControl)
        Me.PanelControl5.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelControl5.Location = New System.Drawing.Point(0, 3)
        Me.PanelControl5.Name = "PanelControl5"
        Me.PanelControl5.Size = New System.Drawing.Size(188, 126)
        Me.PanelControl5.TabIndex = 0
        '
        'XtraTabCoolHeatControl
        '
        Me.XtraTabCoolHeatControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraTabCoolHeatControl.Location = New System.Drawing.Point(2, 2)
        Me.XtraTabCoolHeatControl.Name = "XtraTabCoolHeatControl"
        Me.XtraTabCoolHeatControl.SelectedTabPage = Me.XtraTabCooling
        Me.XtraTabCoolHeatControl.Size = New System.Drawing.Size(184, 122)
        Me.XtraTabCoolHeatControl.TabIndex = 23
        Me.XtraTabCoolHeatControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.XtraTabCooling, Me.XtraTabHeating})
        '
        'XtraTabCooling
        '
        Me.XtraTabCooling.Controls.Add(Me.PanelControl2)
        Me.XtraTabCooling.Name = "XtraTabCooling"
        Me.XtraTabCooling.Size = New System.Drawing.Size(178, 94)
        Me.XtraTabCooling.Text = "Cooling"
        '
        'PanelControl2
        '
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl2.Controls.Add(Me.inpDeltaTCool)
        Me.PanelControl2.Controls.Add(Me.inpAlphaCool)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl2.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Padding = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PanelControl2.Size = New System.Drawing.Size(178, 94)
        Me.PanelControl2.TabIndex = 22
        '
        'inpDeltaTCool
        '
        Me.inpDeltaTCool.CommentID = ""
        Me.inpDeltaTCool.CommentImage = Nothing
        Me.inpDeltaTCool.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDeltaTCool.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDeltaTCool.ExtendedRangeMax = Nothing
        Me.inpDeltaTCool.ExtendedRangeMin = Nothing
        Me.inpDeltaTCool.InputWidth = 40.0!
        Me.inpDeltaTCool.LabelID = "Δt"
        Me.inpDeltaTCool.LabelIsVisible = False
        Me.inpDeltaTCool.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDeltaTCool.LabelWidth = 20.0!
        Me.inpDeltaTCool.Location = New System.Drawing.Point(2, 29)
        Me.inpDeltaTCool.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDeltaTCool.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDeltaTCool.Name = "inpDeltaTCool"
        Me.inpDeltaTCool.RangeWidth = 75.0!
        Me.inpDeltaTCool.Size = New System.Drawing.Size(171, 24)
        Me.inpDeltaTCool.SpezChar = ""
        Me.inpDeltaTCool.StandardValues = Nothing
        Me.inpDeltaTCool.StandardValuesExclusive = False
        Me.inpDeltaTCool.TabIndex = 1
        Me.inpDeltaTCool.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDeltaTCool.Tooltip = ""
        Me.inpDeltaTCool.Unit = Tools.Interchange.clsUnits.eUnit.temp_diff
        Me.inpDeltaTCool.UnitIsVisible = False
        Me.inpDeltaTCool.UnitWidth = 20.0!
        '
        'inpAlphaCool
        '
        Me.inpAlphaCool.CommentID = ""
        Me.inpAlphaCool.CommentImage = Nothing
        Me.inpAlphaCool.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpAlphaCool.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpAlphaCool.ExtendedRangeMax = Nothing
        Me.inpAlphaCool.ExtendedRangeMin = Nothing
        Me.inpAlphaCool.InputWidth = 40.0!
        Me.inpAlphaCool.LabelID = "α"
        Me.inpAlphaCool.LabelIsVisible = False
        Me.inpAlphaCool.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpAlphaCool.LabelWidth = 20.0!
        Me.inpAlphaCool.Location = New System.Drawing.Point(2, 5)
        Me.inpAlphaCool.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpAlphaCool.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpAlphaCool.Name = "inpAlphaCool"
        Me.inpAlphaCool.RangeWidth = 75.0!
        Me.inpAlphaCool.Size = New System.Drawing.Size(171, 24)
        Me.inpAlphaCool.SpezChar = ""
        Me.inpAlphaCool.StandardValues = Nothing
        Me.inpAlphaCool.StandardValuesExclusive = False
        Me.inpAlphaCool.TabIndex = 0
        Me.inpAlphaCool.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpAlphaCool.Tooltip = ""
        Me.inpAlphaCool.Unit = Tools.Interchange.clsUnits.eUnit.heat_flux_density
        Me.inpAlphaCool.UnitIsVisible = False
        Me.inpAlphaCool.UnitWidth = 20.0!
        '
        'XtraTabHeating
        '
        Me.XtraTabHeating.Controls.Add(Me.PanelControl3)
        Me.XtraTabHeating.Name = "XtraTabHeating"
        Me.XtraTabHeating.Size = New System.Drawing.Size(178, 75)
        Me.XtraTabHeating.Text = "Heating"
        '
        'PanelControl3
        '
        Me.PanelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.PanelControl3.Controls.Add(Me.inpDeltaTHeat)
        Me.PanelControl3.Controls.Add(Me.inpAlphaHeat)
        Me.PanelControl3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl3.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Padding = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.PanelControl3.Size = New System.Drawing.Size(178, 75)
        Me.PanelControl3.TabIndex = 7
        '
        'inpDeltaTHeat
        '
        Me.inpDeltaTHeat.CommentID = ""
        Me.inpDeltaTHeat.CommentImage = Nothing
        Me.inpDeltaTHeat.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDeltaTHeat.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDeltaTHeat.ExtendedRangeMax = Nothing
        Me.inpDeltaTHeat.ExtendedRangeMin = Nothing
        Me.inpDeltaTHeat.InputWidth = 40.0!
        Me.inpDeltaTHeat.LabelID = "Δt"
        Me.inpDeltaTHeat.LabelIsVisible = False
        Me.inpDeltaTHeat.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDeltaTHeat.LabelWidth = 20.0!
        Me.inpDeltaTHeat.Location = New System.Drawing.Point(2, 29)
        Me.inpDeltaTHeat.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDeltaTHeat.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDeltaTHeat.Name = "inpDeltaTHeat"
        Me.inpDeltaTHeat.RangeWidth = 75.0!
        Me.inpDeltaTHeat.Size = New System.Drawing.Size(171, 24)
        Me.inpDeltaTHeat.SpezChar = ""
        Me.inpDeltaTHeat.StandardValues = Nothing
        Me.inpDeltaTHeat.StandardValuesExclusive = False
        Me.inpDeltaTHeat.TabIndex = 1
        Me.inpDeltaTHeat.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDeltaTHeat.Tooltip = ""
        Me.inpDeltaTHeat.Unit = Tools.Interchange.clsUnits.eUnit.temp_diff
        Me.inpDeltaTHeat.UnitIsVisible = False
        Me.inpDeltaTHeat.UnitWidth = 20.0!
        '
        'inpAlphaHeat
        '
        Me.inpAlphaHeat.CommentID = ""
        Me.inpAlphaHeat.CommentImage = Nothing
        Me.inpAlphaHeat.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpAlphaHeat.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpAlphaHeat.ExtendedRangeMax = Nothing
        Me.inpAlphaHeat.ExtendedRangeMin = Nothing
        Me.inpAlphaHeat.InputWidth = 40.0!
        Me.inpAlphaHeat.LabelID = "α"
        Me.inpAlphaHeat.LabelIsVisible = False
        Me.inpAlphaHeat.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpAlphaHeat.LabelWidth = 20.0!
        Me.inpAlphaHeat.Location = New System.Drawing.Point(2, 5)
        Me.inpAlphaHeat.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpAlphaHeat.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpAlphaHeat.Name = "inpAlphaHeat"
        Me.inpAlphaHeat.RangeWidth = 75.0!
        Me.inpAlphaHeat.Size = New System.Drawing.Size(171, 24)
        Me.inpAlphaHeat.SpezChar = ""
        Me.inpAlphaHeat.StandardValues = Nothing
        Me.inpAlphaHeat.StandardValuesExclusive = False
        Me.inpAlphaHeat.TabIndex = 0
        Me.inpAlphaHeat.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpAlphaHeat.Tooltip = ""
        Me.inpAlphaHeat.Unit = Tools.Interchange.clsUnits.eUnit.heat_flux_density
        Me.inpAlphaHeat.UnitIsVisible = False
        Me.inpAlphaHeat.UnitWidth = 20.0!
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.PanelControl1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.gbOperationMode, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 68.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 32.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(574, 419)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'JetNozzleExtInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "JetNozzleExtInputControl"
        Me.Size = New System.Drawing.Size(574, 419)
        CType(Me.gbOperationMode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbOperationMode.ResumeLayout(False)
        Me.XtraScrollableControl1.ResumeLayout(False)
        CType(Me.grbCommonRequirements, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbCommonRequirements.ResumeLayout(False)
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl4.ResumeLayout(False)
        CType(Me.rbgBlowAgainstEachOther.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbOperation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.gbBobCup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBobCup.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.rbgSelectBobcup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkSwirlUnit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl5.ResumeLayout(False)
        CType(Me.XtraTabCoolHeatControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraTabCoolHeatControl.ResumeLayout(False)
        Me.XtraTabCooling.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.XtraTabHeating.ResumeLayout(False)
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbOperationMode As DevExpress.XtraEditors.GroupControl
    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl
    Friend WithEvents grbCommonRequirements As DevExpress.XtraEditors.GroupControl
    Friend WithEvents inpDistanceH As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpDistanceB As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpDistanceA As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpVolumeflow As CYSADEX.Core.Forms.InputControl
    Friend WithEvents cmbOperation As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents rbgBlowAgainstEachOther As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PanelControl5 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents XtraTabCoolHeatControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents XtraTabCooling As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents inpDeltaTCool As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpAlphaCool As CYSADEX.Core.Forms.InputControl
    Friend WithEvents XtraTabHeating As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents inpDeltaTHeat As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpAlphaHeat As CYSADEX.Core.Forms.InputControl
    Friend WithEvents gbBobCup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rbgSelectBobcup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents chkSwirlUnit As DevExpress.XtraEditors.CheckEdit

End Class
