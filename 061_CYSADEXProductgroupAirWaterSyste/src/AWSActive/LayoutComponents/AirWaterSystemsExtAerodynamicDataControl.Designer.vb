Namespace AWSActive.LayoutComponents
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AirWaterSystemsExtAerodynamicDataControl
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
        Me.gbxInput = New DevExpress.XtraEditors.GroupControl()
        Me.inpDistanceX = New CYSADEX.Core.Forms.InputControl()
        Me.inpDistanceL = New CYSADEX.Core.Forms.InputControl()
        Me.inpDistanceH1 = New CYSADEX.Core.Forms.InputControl()
        Me.inpDistanceA = New CYSADEX.Core.Forms.InputControl()
        Me.inpVolFlowAir = New CYSADEX.Core.Forms.InputControl()
        Me.pnlComboBoxes = New DevExpress.XtraEditors.PanelControl()
        Me.tlpComboBoxes = New System.Windows.Forms.TableLayoutPanel()
        Me.gbxNozzleConfiguation = New DevExpress.XtraEditors.GroupControl()
        Me.cbxNozzleConfiguation = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.gbxACBPosition = New DevExpress.XtraEditors.GroupControl()
        Me.cbxACBPosition = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.gbxStrategie = New DevExpress.XtraEditors.GroupControl()
        Me.cbxStrategy = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.gbxOperation = New DevExpress.XtraEditors.GroupControl()
        Me.cbxOperation = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.gbxAeroDynamicResults = New DevExpress.XtraEditors.GroupControl()
        Me.resDeltaTL = New CYSADEX.Core.Forms.ResultControl()
        Me.resAirVelocityL = New CYSADEX.Core.Forms.ResultControl()
        Me.resDeltaTH1 = New CYSADEX.Core.Forms.ResultControl()
        Me.resAirVelocityH1 = New CYSADEX.Core.Forms.ResultControl()
        CType(Me.gbxInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxInput.SuspendLayout()
        CType(Me.pnlComboBoxes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlComboBoxes.SuspendLayout()
        Me.tlpComboBoxes.SuspendLayout()
        CType(Me.gbxNozzleConfiguation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxNozzleConfiguation.SuspendLayout()
        CType(Me.cbxNozzleConfiguation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbxACBPosition, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxACBPosition.SuspendLayout()
        CType(Me.cbxACBPosition.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbxStrategie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxStrategie.SuspendLayout()
        CType(Me.cbxStrategy.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbxOperation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxOperation.SuspendLayout()
        CType(Me.cbxOperation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gbxAeroDynamicResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxAeroDynamicResults.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxInput
        '
        Me.gbxInput.Controls.Add(Me.inpDistanceX)
        Me.gbxInput.Controls.Add(Me.inpDistanceL)
        Me.gbxInput.Controls.Add(Me.inpDistanceH1)
        Me.gbxInput.Controls.Add(Me.inpDistanceA)
        Me.gbxInput.Controls.Add(Me.inpVolFlowAir)
        Me.gbxInput.Dock = System.Windows.Forms.DockStyle.Top
        Me.gbxInput.Location = New System.Drawing.Point(0, 53)
        Me.gbxInput.Name = "gbxInput"
        Me.gbxInput.Size = New System.Drawing.Size(483, 140)
        Me.gbxInput.TabIndex = 2
        Me.gbxInput.Text = "Input"
        '
        'inpDistanceX
        '
        Me.inpDistanceX.CommentID = ""
        Me.inpDistanceX.CommentImage = Nothing
        Me.inpDistanceX.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDistanceX.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDistanceX.ExtendedRangeMax = Nothing
        Me.inpDistanceX.ExtendedRangeMin = Nothing
        Me.inpDistanceX.InputWidth = 50.0!
        Me.inpDistanceX.LabelID = "Distance X"
        Me.inpDistanceX.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDistanceX.LabelWidth = 160.0!
        Me.inpDistanceX.Location = New System.Drawing.Point(2, 117)
        Me.inpDistanceX.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDistanceX.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDistanceX.Name = "inpDistanceX"
        Me.inpDistanceX.NoValueProvidedText = ""
        Me.inpDistanceX.RangeWidth = 80.0!
        Me.inpDistanceX.Size = New System.Drawing.Size(479, 24)
        Me.inpDistanceX.SpezChar = ""
        Me.inpDistanceX.StandardValues = Nothing
        Me.inpDistanceX.StandardValuesExclusive = False
        Me.inpDistanceX.TabIndex = 13
        Me.inpDistanceX.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDistanceX.Tooltip = ""
        Me.inpDistanceX.Unit = Tools.Interchange.clsUnits.eUnit.Meter
        Me.inpDistanceX.UnitWidth = 30.0!
        '
        'inpDistanceL
        '
        Me.inpDistanceL.CommentID = ""
        Me.inpDistanceL.CommentImage = Nothing
        Me.inpDistanceL.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDistanceL.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDistanceL.ExtendedRangeMax = Nothing
        Me.inpDistanceL.ExtendedRangeMin = Nothing
        Me.inpDistanceL.InputWidth = 50.0!
        Me.inpDistanceL.IsReadOnly = True
        Me.inpDistanceL.LabelID = "Distance L"
        Me.inpDistanceL.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDistanceL.LabelWidth = 160.0!
        Me.inpDistanceL.Location = New System.Drawing.Point(2, 93)
        Me.inpDistanceL.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDistanceL.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDistanceL.Name = "inpDistanceL"
        Me.inpDistanceL.NoValueProvidedText = ""
        Me.inpDistanceL.RangeWidth = 80.0!
        Me.inpDistanceL.Size = New System.Drawing.Size(479, 24)
        Me.inpDistanceL.SpezChar = ""
        Me.inpDistanceL.StandardValues = Nothing
        Me.inpDistanceL.StandardValuesExclusive = False
        Me.inpDistanceL.TabIndex = 12
        Me.inpDistanceL.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.inpDistanceL.Tooltip = ""
        Me.inpDistanceL.Unit = Tools.Interchange.clsUnits.eUnit.Meter
        Me.inpDistanceL.UnitWidth = 30.0!
        '
        'inpDistanceH1
        '
        Me.inpDistanceH1.CommentID = ""
        Me.inpDistanceH1.CommentImage = Nothing
        Me.inpDistanceH1.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDistanceH1.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDistanceH1.ExtendedRangeMax = Nothing
        Me.inpDistanceH1.ExtendedRangeMin = Nothing
        Me.inpDistanceH1.InputWidth = 50.0!
        Me.inpDistanceH1.LabelID = "Distance H\1"
        Me.inpDistanceH1.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDistanceH1.LabelWidth = 160.0!
        Me.inpDistanceH1.Location = New System.Drawing.Point(2, 69)
        Me.inpDistanceH1.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDistanceH1.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDistanceH1.Name = "inpDistanceH1"
        Me.inpDistanceH1.NoValueProvidedText = ""
        Me.inpDistanceH1.RangeWidth = 80.0!
        Me.inpDistanceH1.Size = New System.Drawing.Size(479, 24)
        Me.inpDistanceH1.SpezChar = ""
        Me.inpDistanceH1.StandardValues = Nothing
        Me.inpDistanceH1.StandardValuesExclusive = False
        Me.inpDistanceH1.TabIndex = 11
        Me.inpDistanceH1.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDistanceH1.Tooltip = ""
        Me.inpDistanceH1.Unit = Tools.Interchange.clsUnits.eUnit.Meter
        Me.inpDistanceH1.UnitWidth = 30.0!
        '
        'inpDistanceA
        '
        Me.inpDistanceA.CommentID = ""
        Me.inpDistanceA.CommentImage = Nothing
        Me.inpDistanceA.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpDistanceA.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpDistanceA.ExtendedRangeMax = Nothing
        Me.inpDistanceA.ExtendedRangeMin = Nothing
        Me.inpDistanceA.InputWidth = 50.0!
        Me.inpDistanceA.LabelID = "Distance A"
        Me.inpDistanceA.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpDistanceA.LabelWidth = 160.0!
        Me.inpDistanceA.Location = New System.Drawing.Point(2, 45)
        Me.inpDistanceA.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpDistanceA.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpDistanceA.Name = "inpDistanceA"
        Me.inpDistanceA.NoValueProvidedText = ""
        Me.inpDistanceA.RangeWidth = 80.0!
        Me.inpDistanceA.Size = New System.Drawing.Size(479, 24)
        Me.inpDistanceA.SpezChar = ""
        Me.inpDistanceA.StandardValues = Nothing
        Me.inpDistanceA.StandardValuesExclusive = False
        Me.inpDistanceA.TabIndex = 10
        Me.inpDistanceA.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpDistanceA.Tooltip = ""
        Me.inpDistanceA.Unit = Tools.Interchange.clsUnits.eUnit.Meter
        Me.inpDistanceA.UnitWidth = 30.0!
        '
        'inpVolFlowAir
        '
        Me.inpVolFlowAir.CommentID = ""
        Me.inpVolFlowAir.CommentImage = Nothing
        Me.inpVolFlowAir.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.inpVolFlowAir.ComparisonPrecisionMinValue = 0.0001R
        Me.inpVolFlowAir.Dock = System.Windows.Forms.DockStyle.Top
        Me.inpVolFlowAir.ExtendedRangeMax = Nothing
        Me.inpVolFlowAir.ExtendedRangeMin = Nothing
        Me.inpVolFlowAir.ImeMode = System.Windows.Forms.ImeMode.HangulFull
        Me.inpVolFlowAir.InputWidth = 50.0!
        Me.inpVolFlowAir.LabelID = "Primary Air Volumeflow V\Pr"
        Me.inpVolFlowAir.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.inpVolFlowAir.LabelWidth = 160.0!
        Me.inpVolFlowAir.Location = New System.Drawing.Point(2, 21)
        Me.inpVolFlowAir.MaximumSize = New System.Drawing.Size(10000, 24)
        Me.inpVolFlowAir.MinimumSize = New System.Drawing.Size(0, 24)
        Me.inpVolFlowAir.Name = "inpVolFlowAir"
        Me.inpVolFlowAir.NoValueProvidedText = ""
        Me.inpVolFlowAir.RangeWidth = 80.0!
        Me.inpVolFlowAir.Size = New System.Drawing.Size(479, 24)
        Me.inpVolFlowAir.SpezChar = ""
        Me.inpVolFlowAir.StandardValues = Nothing
        Me.inpVolFlowAir.StandardValuesExclusive = False
        Me.inpVolFlowAir.TabIndex = 9
        Me.inpVolFlowAir.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.inpVolFlowAir.Tooltip = ""
        Me.inpVolFlowAir.Unit = Tools.Interchange.clsUnits.eUnit.Meter
        Me.inpVolFlowAir.UnitWidth = 30.0!
        '
        'pnlComboBoxes
        '
        Me.pnlComboBoxes.Controls.Add(Me.tlpComboBoxes)
        Me.pnlComboBoxes.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlComboBoxes.Location = New System.Drawing.Point(0, 0)
        Me.pnlComboBoxes.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlComboBoxes.Name = "pnlComboBoxes"
        Me.pnlComboBoxes.Size = New System.Drawing.Size(483, 53)
        Me.pnlComboBoxes.TabIndex = 1
        '
        'tlpComboBoxes
        '
        Me.tlpComboBoxes.ColumnCount = 4
        Me.tlpComboBoxes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpComboBoxes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpComboBoxes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpComboBoxes.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpComboBoxes.Controls.Add(Me.gbxNozzleConfiguation, 2, 0)
        Me.tlpComboBoxes.Controls.Add(Me.gbxACBPosition, 3, 0)
        Me.tlpComboBoxes.Controls.Add(Me.gbxStrategie, 0, 0)
        Me.tlpComboBoxes.Controls.Add(Me.gbxOperation, 1, 0)
        Me.tlpComboBoxes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpComboBoxes.Location = New System.Drawing.Point(2, 2)
        Me.tlpComboBoxes.Name = "tlpComboBoxes"
        Me.tlpComboBoxes.RowCount = 1
        Me.tlpComboBoxes.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpComboBoxes.Size = New System.Drawing.Size(479, 49)
        Me.tlpComboBoxes.TabIndex = 0
        '
        'gbxNozzleConfiguation
        '
        Me.gbxNozzleConfiguation.Controls.Add(Me.cbxNozzleConfiguation)
        Me.gbxNozzleConfiguation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxNozzleConfiguation.Location = New System.Drawing.Point(241, 3)
        Me.gbxNozzleConfiguation.Name = "gbxNozzleConfiguation"
        Me.gbxNozzleConfiguation.Size = New System.Drawing.Size(113, 43)
        Me.gbxNozzleConfiguation.TabIndex = 2
        Me.gbxNozzleConfiguation.Text = "Nozzle configuration"
        '
        'cbxNozzleConfiguation
        '
        Me.cbxNozzleConfiguation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxNozzleConfiguation.Location = New System.Drawing.Point(2, 21)
        Me.cbxNozzleConfiguation.Name = "cbxNozzleConfiguation"
        Me.cbxNozzleConfiguation.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbxNozzleConfiguation.Size = New System.Drawing.Size(109, 20)
        Me.cbxNozzleConfiguation.TabIndex = 0
        '
        'gbxACBPosition
        '
        Me.gbxACBPosition.Controls.Add(Me.cbxACBPosition)
        Me.gbxACBPosition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxACBPosition.Location = New System.Drawing.Point(360, 3)
        Me.gbxACBPosition.Name = "gbxACBPosition"
        Me.gbxACBPosition.Size = New System.Drawing.Size(116, 43)
        Me.gbxACBPosition.TabIndex = 3
        Me.gbxACBPosition.Text = "ACB Position"
        '
        'cbxACBPosition
        '
        Me.cbxACBPosition.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxACBPosition.Location = New System.Drawing.Point(2, 21)
        Me.cbxACBPosition.Name = "cbxACBPosition"
        Me.cbxACBPosition.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbxACBPosition.Size = New System.Drawing.Size(112, 20)
        Me.cbxACBPosition.TabIndex = 0
        '
        'gbxStrategie
        '
        Me.gbxStrategie.Controls.Add(Me.cbxStrategy)
        Me.gbxStrategie.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxStrategie.Location = New System.Drawing.Point(3, 3)
        Me.gbxStrategie.Name = "gbxStrategie"
        Me.gbxStrategie.Size = New System.Drawing.Size(113, 43)
        Me.gbxStrategie.TabIndex = 0
        Me.gbxStrategie.Text = "Strategy"
        '
        'cbxStrategy
        '
        Me.cbxStrategy.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxStrategy.Location = New System.Drawing.Point(2, 21)
        Me.cbxStrategy.Name = "cbxStrategy"
        Me.cbxStrategy.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbxStrategy.Size = New System.Drawing.Size(109, 20)
        Me.cbxStrategy.TabIndex = 1
        '
        'gbxOperation
        '
        Me.gbxOperation.Controls.Add(Me.cbxOperation)
        Me.gbxOperation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxOperation.Location = New System.Drawing.Point(122, 3)
        Me.gbxOperation.Name = "gbxOperation"
        Me.gbxOperation.Size = New System.Drawing.Size(113, 43)
        Me.gbxOperation.TabIndex = 1
        Me.gbxOperation.Text = "Operation"
        '
        'cbxOperation
        '
        Me.cbxOperation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cbxOperation.Location = New System.Drawing.Point(2, 21)
        Me.cbxOperation.Name = "cbxOperation"
        Me.cbxOperation.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cbxOperation.Size = New System.Drawing.Size(109, 20)
        Me.cbxOperation.TabIndex = 0
        '
        'gbxAeroDynamicResults
        '
        Me.gbxAeroDynamicResults.Controls.Add(Me.resDeltaTL)
        Me.gbxAeroDynamicResults.Controls.Add(Me.resAirVelocityL)
        Me.gbxAeroDynamicResults.Controls.Add(Me.resDeltaTH1)
        Me.gbxAeroDynamicResults.Controls.Add(Me.resAirVelocityH1)
        Me.gbxAeroDynamicResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbxAeroDynamicResults.Location = New System.Drawing.Point(0, 193)
        Me.gbxAeroDynamicResults.Name = "gbxAeroDynamicResults"
        Me.gbxAeroDynamicResults.Size = New System.Drawing.Size(483, 115)
        Me.gbxAeroDynamicResults.TabIndex = 3
        Me.gbxAeroDynamicResults.Text = "Aerodynamic results (Cooling)"
        '
        'resDeltaTL
        '
        Me.resDeltaTL.Dock = System.Windows.Forms.DockStyle.Top
        Me.resDeltaTL.LabelID = "Temperature difference ΔT\L"
        Me.resDeltaTL.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resDeltaTL.LabelWidth = 160.0!
        Me.resDeltaTL.Location = New System.Drawing.Point(2, 93)
        Me.resDeltaTL.Name = "resDeltaTL"
        Me.resDeltaTL.RangeIsVisible = False
        Me.resDeltaTL.Size = New System.Drawing.Size(479, 24)
        Me.resDeltaTL.TabIndex = 3
        Me.resDeltaTL.Unit = Tools.Interchange.clsUnits.eUnit.Meter
        Me.resDeltaTL.UnitWidth = 50.0!
        Me.resDeltaTL.Value = 0R
        '
        'resAirVelocityL
        '
        Me.resAirVelocityL.Dock = System.Windows.Forms.DockStyle.Top
        Me.resAirVelocityL.LabelID = "Air velocity v\L"
        Me.resAirVelocityL.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resAirVelocityL.LabelWidth = 160.0!
        Me.resAirVelocityL.Location = New System.Drawing.Point(2, 69)
        Me.resAirVelocityL.Name = "resAirVelocityL"
        Me.resAirVelocityL.RangeIsVisible = False
        Me.resAirVelocityL.Size = New System.Drawing.Size(479, 24)
        Me.resAirVelocityL.TabIndex = 2
        Me.resAirVelocityL.Unit = Tools.Interchange.clsUnits.eUnit.Meter
        Me.resAirVelocityL.UnitWidth = 50.0!
        Me.resAirVelocityL.Value = 0R
        '
        'resDeltaTH1
        '
        Me.resDeltaTH1.Dock = System.Windows.Forms.DockStyle.Top
        Me.resDeltaTH1.LabelID = "Temperature difference ΔT\H1"
        Me.resDeltaTH1.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resDeltaTH1.LabelWidth = 160.0!
        Me.resDeltaTH1.Location = New System.Drawing.Point(2, 45)
        Me.resDeltaTH1.Name = "resDeltaTH1"
        Me.resDeltaTH1.RangeIsVisible = False
        Me.resDeltaTH1.Size = New System.Drawing.Size(479, 24)
        Me.resDeltaTH1.TabIndex = 1
        Me.resDeltaTH1.Unit = Tools.Interchange.clsUnits.eUnit.Meter
        Me.resDeltaTH1.UnitWidth = 50.0!
        Me.resDeltaTH1.Value = 0R
        '
        'resAirVelocityH1
        '
        Me.resAirVelocityH1.Dock = System.Windows.Forms.DockStyle.Top
        Me.resAirVelocityH1.LabelID = "Air velocity v\H1"
        Me.resAirVelocityH1.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resAirVelocityH1.LabelWidth = 160.0!
        Me.resAirVelocityH1.Location = New System.Drawing.Point(2, 21)
        Me.resAirVelocityH1.Name = "resAirVelocityH1"
        Me.resAirVelocityH1.RangeIsVisible = False
        Me.resAirVelocityH1.Size = New System.Drawing.Size(479, 24)
        Me.resAirVelocityH1.TabIndex = 0
        Me.resAirVelocityH1.Unit = Tools.Interchange.clsUnits.eUnit.Meter
        Me.resAirVelocityH1.UnitWidth = 50.0!
        Me.resAirVelocityH1.Value = 0R
        '
        'AirWaterSystemsExtAerodynamicDataControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gbxAeroDynamicResults)
        Me.Controls.Add(Me.gbxInput)
        Me.Controls.Add(Me.pnlComboBoxes)
        Me.Name = "AirWaterSystemsExtAerodynamicDataControl"
        Me.Size = New System.Drawing.Size(483, 308)
        CType(Me.gbxInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxInput.ResumeLayout(False)
        CType(Me.pnlComboBoxes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlComboBoxes.ResumeLayout(False)
        Me.tlpComboBoxes.ResumeLayout(False)
        CType(Me.gbxNozzleConfiguation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxNozzleConfiguation.ResumeLayout(False)
        CType(Me.cbxNozzleConfiguation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbxACBPosition, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxACBPosition.ResumeLayout(False)
        CType(Me.cbxACBPosition.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbxStrategie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxStrategie.ResumeLayout(False)
        CType(Me.cbxStrategy.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbxOperation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxOperation.ResumeLayout(False)
        CType(Me.cbxOperation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gbxAeroDynamicResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxAeroDynamicResults.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gbxInput As DevExpress.XtraEditors.GroupControl
    Friend WithEvents inpDistanceA As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpVolFlowAir As CYSADEX.Core.Forms.InputControl
    Friend WithEvents pnlComboBoxes As DevExpress.XtraEditors.PanelControl
    Friend WithEvents inpDistanceH1 As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpDistanceX As CYSADEX.Core.Forms.InputControl
    Friend WithEvents inpDistanceL As CYSADEX.Core.Forms.InputControl
    Friend WithEvents gbxAeroDynamicResults As DevExpress.XtraEditors.GroupControl
    Friend WithEvents tlpComboBoxes As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents gbxACBPosition As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gbxStrategie As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cbxStrategy As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cbxACBPosition As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents gbxOperation As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cbxOperation As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents resDeltaTL As CYSADEX.Core.Forms.ResultControl
    Friend WithEvents resAirVelocityL As CYSADEX.Core.Forms.ResultControl
    Friend WithEvents resDeltaTH1 As CYSADEX.Core.Forms.ResultControl
    Friend WithEvents resAirVelocityH1 As CYSADEX.Core.Forms.ResultControl
    Friend WithEvents gbxNozzleConfiguation As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cbxNozzleConfiguation As DevExpress.XtraEditors.ComboBoxEdit
End Class
End Namespace
