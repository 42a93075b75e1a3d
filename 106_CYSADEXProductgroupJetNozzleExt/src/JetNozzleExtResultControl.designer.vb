<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class JetNozzleExtResultControl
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
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.tlpJetNozzeExtResult = New System.Windows.Forms.TableLayoutPanel()
        Me.grpResultCool = New DevExpress.XtraEditors.GroupControl()
        Me.resCoolDeltaTatH1 = New CYSADEX.Core.Forms.InputControl()
        Me.resCoolAirVelocityAtH1 = New CYSADEX.Core.Forms.InputControl()
        Me.resCoolDeltaTatL = New CYSADEX.Core.Forms.InputControl()
        Me.resCoolAirVelocityAtL = New CYSADEX.Core.Forms.InputControl()
        Me.resCoolDistanceH1 = New CYSADEX.Core.Forms.InputControl()
        Me.grpResultHeat = New DevExpress.XtraEditors.GroupControl()
        Me.resHeatDistanceL = New CYSADEX.Core.Forms.InputControl()
        Me.resHeatDeltaTatH1 = New CYSADEX.Core.Forms.InputControl()
        Me.resHeatAirVelocityAtH1 = New CYSADEX.Core.Forms.InputControl()
        Me.resHeatDeltaTatL = New CYSADEX.Core.Forms.InputControl()
        Me.resHeatAirVelocityAtL = New CYSADEX.Core.Forms.InputControl()
        Me.resHeatDistanceH1 = New CYSADEX.Core.Forms.InputControl()
        Me.resCoolDistanceY = New CYSADEX.Core.Forms.InputControl()
        Me.resCoolDistanceL = New CYSADEX.Core.Forms.InputControl()
        Me.resHeatH1S = New CYSADEX.Core.Forms.InputControl()
        Me.resHeatLS = New CYSADEX.Core.Forms.InputControl()
        Me.resHeatDistanceY = New CYSADEX.Core.Forms.InputControl()
        Me.XtraScrollableControl1.SuspendLayout()
        Me.tlpJetNozzeExtResult.SuspendLayout()
        CType(Me.grpResultCool, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResultCool.SuspendLayout()
        CType(Me.grpResultHeat, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpResultHeat.SuspendLayout()
        Me.SuspendLayout()
        '
        'XtraScrollableControl1
        '
        Me.XtraScrollableControl1.Controls.Add(Me.tlpJetNozzeExtResult)
        Me.XtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.XtraScrollableControl1.Location = New System.Drawing.Point(0, 0)
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        Me.XtraScrollableControl1.Size = New System.Drawing.Size(438, 269)
        Me.XtraScrollableControl1.TabIndex = 0
        '
        'tlpJetNozzeExtResult
        '
        Me.tlpJetNozzeExtResult.ColumnCount = 2
        Me.tlpJetNozzeExtResult.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpJetNozzeExtResult.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpJetNozzeExtResult.Controls.Add(Me.grpResultCool, 0, 0)
        Me.tlpJetNozzeExtResult.Controls.Add(Me.grpResultHeat, 1, 0)
        Me.tlpJetNozzeExtResult.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpJetNozzeExtResult.Location = New System.Drawing.Point(0, 0)
        Me.tlpJetNozzeExtResult.Name = "tlpJetNozzeExtResult"
        Me.tlpJetNozzeExtResult.RowCount = 1
        Me.tlpJetNozzeExtResult.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpJetNozzeExtResult.Size = New System.Drawing.Size(438, 269)
        Me.tlpJetNozzeExtResult.TabIndex = 1
        '
        'grpResultCool
        '
        Me.grpResultCool.Controls.Add(Me.resCoolDeltaTatH1)
        Me.grpResultCool.Controls.Add(Me.resCoolAirVelocityAtH1)
        Me.grpResultCool.Controls.Add(Me.resCoolDeltaTatL)
        Me.grpResultCool.Controls.Add(Me.resCoolAirVelocityAtL)
        Me.grpResultCool.Controls.Add(Me.resCoolDistanceH1)
        Me.grpResultCool.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpResultCool.Location = New System.Drawing.Point(0, 0)
        Me.grpResultCool.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.grpResultCool.Name = "grpResultCool"
        Me.grpResultCool.Size = New System.Drawing.Size(216, 269)
        Me.grpResultCool.TabIndex = 0
        Me.grpResultCool.Text = "Cooling Results"
        '
        'resCoolDeltaTatH1
        '
        Me.resCoolDeltaTatH1.CommentID = ""
        Me.resCoolDeltaTatH1.CommentImage = Nothing
        Me.resCoolDeltaTatH1.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resCoolDeltaTatH1.Dock = System.Windows.Forms.DockStyle.Top
        Me.resCoolDeltaTatH1.ExtendedRangeMax = Nothing
        Me.resCoolDeltaTatH1.ExtendedRangeMin = Nothing
        Me.resCoolDeltaTatH1.InputWidth = 80.0!
        Me.resCoolDeltaTatH1.IsReadOnly = True
        Me.resCoolDeltaTatH1.LabelID = "Δt\H1"
        Me.resCoolDeltaTatH1.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resCoolDeltaTatH1.LabelWidth = 50.0!
        Me.resCoolDeltaTatH1.Location = New System.Drawing.Point(2, 109)
        Me.resCoolDeltaTatH1.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resCoolDeltaTatH1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resCoolDeltaTatH1.Name = "resCoolDeltaTatH1"
        Me.resCoolDeltaTatH1.NoValueProvidedText = ""
        Me.resCoolDeltaTatH1.RangeIsVisible = False
        Me.resCoolDeltaTatH1.RangeWidth = 75.0!
        Me.resCoolDeltaTatH1.Size = New System.Drawing.Size(212, 22)
        Me.resCoolDeltaTatH1.SpezChar = ""
        Me.resCoolDeltaTatH1.StandardValues = Nothing
        Me.resCoolDeltaTatH1.StandardValuesExclusive = False
        Me.resCoolDeltaTatH1.TabIndex = 16
        Me.resCoolDeltaTatH1.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resCoolDeltaTatH1.Tooltip = ""
        Me.resCoolDeltaTatH1.Unit = Tools.Interchange.clsUnits.eUnit.DELTA_T
        Me.resCoolDeltaTatH1.UnitWidth = 50.0!
        '
        'resCoolAirVelocityAtH1
        '
        Me.resCoolAirVelocityAtH1.CommentID = ""
        Me.resCoolAirVelocityAtH1.CommentImage = Nothing
        Me.resCoolAirVelocityAtH1.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resCoolAirVelocityAtH1.Dock = System.Windows.Forms.DockStyle.Top
        Me.resCoolAirVelocityAtH1.ExtendedRangeMax = Nothing
        Me.resCoolAirVelocityAtH1.ExtendedRangeMin = Nothing
        Me.resCoolAirVelocityAtH1.InputWidth = 80.0!
        Me.resCoolAirVelocityAtH1.IsReadOnly = True
        Me.resCoolAirVelocityAtH1.LabelID = "v\H1"
        Me.resCoolAirVelocityAtH1.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resCoolAirVelocityAtH1.LabelWidth = 50.0!
        Me.resCoolAirVelocityAtH1.Location = New System.Drawing.Point(2, 87)
        Me.resCoolAirVelocityAtH1.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resCoolAirVelocityAtH1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resCoolAirVelocityAtH1.Name = "resCoolAirVelocityAtH1"
        Me.resCoolAirVelocityAtH1.NoValueProvidedText = ""
        Me.resCoolAirVelocityAtH1.RangeIsVisible = False
        Me.resCoolAirVelocityAtH1.RangeWidth = 75.0!
        Me.resCoolAirVelocityAtH1.Size = New System.Drawing.Size(212, 22)
        Me.resCoolAirVelocityAtH1.SpezChar = ""
        Me.resCoolAirVelocityAtH1.StandardValues = Nothing
        Me.resCoolAirVelocityAtH1.StandardValuesExclusive = False
        Me.resCoolAirVelocityAtH1.TabIndex = 15
        Me.resCoolAirVelocityAtH1.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resCoolAirVelocityAtH1.Tooltip = ""
        Me.resCoolAirVelocityAtH1.Unit = Tools.Interchange.clsUnits.eUnit.V_MEAN
        Me.resCoolAirVelocityAtH1.UnitWidth = 50.0!
        '
        'resCoolDeltaTatL
        '
        Me.resCoolDeltaTatL.CommentID = ""
        Me.resCoolDeltaTatL.CommentImage = Nothing
        Me.resCoolDeltaTatL.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resCoolDeltaTatL.Dock = System.Windows.Forms.DockStyle.Top
        Me.resCoolDeltaTatL.ExtendedRangeMax = Nothing
        Me.resCoolDeltaTatL.ExtendedRangeMin = Nothing
        Me.resCoolDeltaTatL.InputWidth = 80.0!
        Me.resCoolDeltaTatL.IsReadOnly = True
        Me.resCoolDeltaTatL.LabelID = "Δt\L"
        Me.resCoolDeltaTatL.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resCoolDeltaTatL.LabelWidth = 50.0!
        Me.resCoolDeltaTatL.Location = New System.Drawing.Point(2, 65)
        Me.resCoolDeltaTatL.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resCoolDeltaTatL.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resCoolDeltaTatL.Name = "resCoolDeltaTatL"
        Me.resCoolDeltaTatL.NoValueProvidedText = ""
        Me.resCoolDeltaTatL.RangeIsVisible = False
        Me.resCoolDeltaTatL.RangeWidth = 75.0!
        Me.resCoolDeltaTatL.Size = New System.Drawing.Size(212, 22)
        Me.resCoolDeltaTatL.SpezChar = ""
        Me.resCoolDeltaTatL.StandardValues = Nothing
        Me.resCoolDeltaTatL.StandardValuesExclusive = False
        Me.resCoolDeltaTatL.TabIndex = 14
        Me.resCoolDeltaTatL.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resCoolDeltaTatL.Tooltip = ""
        Me.resCoolDeltaTatL.Unit = Tools.Interchange.clsUnits.eUnit.DELTA_T
        Me.resCoolDeltaTatL.UnitWidth = 50.0!
        '
        'resCoolAirVelocityAtL
        '
        Me.resCoolAirVelocityAtL.CommentID = ""
        Me.resCoolAirVelocityAtL.CommentImage = Nothing
        Me.resCoolAirVelocityAtL.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resCoolAirVelocityAtL.Dock = System.Windows.Forms.DockStyle.Top
        Me.resCoolAirVelocityAtL.ExtendedRangeMax = Nothing
        Me.resCoolAirVelocityAtL.ExtendedRangeMin = Nothing
        Me.resCoolAirVelocityAtL.InputWidth = 80.0!
        Me.resCoolAirVelocityAtL.IsReadOnly = True
        Me.resCoolAirVelocityAtL.LabelID = "v\L"
        Me.resCoolAirVelocityAtL.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resCoolAirVelocityAtL.LabelWidth = 50.0!
        Me.resCoolAirVelocityAtL.Location = New System.Drawing.Point(2, 43)
        Me.resCoolAirVelocityAtL.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resCoolAirVelocityAtL.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resCoolAirVelocityAtL.Name = "resCoolAirVelocityAtL"
        Me.resCoolAirVelocityAtL.NoValueProvidedText = ""
        Me.resCoolAirVelocityAtL.RangeIsVisible = False
        Me.resCoolAirVelocityAtL.RangeWidth = 75.0!
        Me.resCoolAirVelocityAtL.Size = New System.Drawing.Size(212, 22)
        Me.resCoolAirVelocityAtL.SpezChar = ""
        Me.resCoolAirVelocityAtL.StandardValues = Nothing
        Me.resCoolAirVelocityAtL.StandardValuesExclusive = False
        Me.resCoolAirVelocityAtL.TabIndex = 13
        Me.resCoolAirVelocityAtL.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resCoolAirVelocityAtL.Tooltip = ""
        Me.resCoolAirVelocityAtL.Unit = Tools.Interchange.clsUnits.eUnit.V_MEAN
        Me.resCoolAirVelocityAtL.UnitWidth = 50.0!
        '
        'resCoolDistanceH1
        '
        Me.resCoolDistanceH1.CommentID = ""
        Me.resCoolDistanceH1.CommentImage = Nothing
        Me.resCoolDistanceH1.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resCoolDistanceH1.Dock = System.Windows.Forms.DockStyle.Top
        Me.resCoolDistanceH1.ExtendedRangeMax = Nothing
        Me.resCoolDistanceH1.ExtendedRangeMin = Nothing
        Me.resCoolDistanceH1.InputWidth = 80.0!
        Me.resCoolDistanceH1.IsReadOnly = True
        Me.resCoolDistanceH1.LabelID = "H\1"
        Me.resCoolDistanceH1.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resCoolDistanceH1.LabelWidth = 50.0!
        Me.resCoolDistanceH1.Location = New System.Drawing.Point(2, 21)
        Me.resCoolDistanceH1.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resCoolDistanceH1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resCoolDistanceH1.Name = "resCoolDistanceH1"
        Me.resCoolDistanceH1.NoValueProvidedText = ""
        Me.resCoolDistanceH1.RangeIsVisible = False
        Me.resCoolDistanceH1.RangeWidth = 75.0!
        Me.resCoolDistanceH1.Size = New System.Drawing.Size(212, 22)
        Me.resCoolDistanceH1.SpezChar = ""
        Me.resCoolDistanceH1.StandardValues = Nothing
        Me.resCoolDistanceH1.StandardValuesExclusive = False
        Me.resCoolDistanceH1.TabIndex = 1
        Me.resCoolDistanceH1.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resCoolDistanceH1.Tooltip = ""
        Me.resCoolDistanceH1.Unit = Tools.Interchange.clsUnits.eUnit.LENGTH_MM
        Me.resCoolDistanceH1.UnitWidth = 50.0!
        '
        'grpResultHeat
        '
        Me.grpResultHeat.Controls.Add(Me.resHeatDistanceL)
        Me.grpResultHeat.Controls.Add(Me.resHeatDeltaTatH1)
        Me.grpResultHeat.Controls.Add(Me.resHeatAirVelocityAtH1)
        Me.grpResultHeat.Controls.Add(Me.resHeatDeltaTatL)
        Me.grpResultHeat.Controls.Add(Me.resHeatAirVelocityAtL)
        Me.grpResultHeat.Controls.Add(Me.resHeatDistanceH1)
        Me.grpResultHeat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpResultHeat.Location = New System.Drawing.Point(222, 0)
        Me.grpResultHeat.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.grpResultHeat.Name = "grpResultHeat"
        Me.grpResultHeat.Size = New System.Drawing.Size(216, 269)
        Me.grpResultHeat.TabIndex = 1
        Me.grpResultHeat.Text = "Heating Results"
        '
        'resHeatDistanceL
        '
        Me.resHeatDistanceL.CommentID = ""
        Me.resHeatDistanceL.CommentImage = Nothing
        Me.resHeatDistanceL.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resHeatDistanceL.Dock = System.Windows.Forms.DockStyle.Top
        Me.resHeatDistanceL.ExtendedRangeMax = Nothing
        Me.resHeatDistanceL.ExtendedRangeMin = Nothing
        Me.resHeatDistanceL.InputWidth = 80.0!
        Me.resHeatDistanceL.IsReadOnly = True
        Me.resHeatDistanceL.LabelID = "L\Max"
        Me.resHeatDistanceL.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resHeatDistanceL.LabelWidth = 50.0!
        Me.resHeatDistanceL.Location = New System.Drawing.Point(2, 131)
        Me.resHeatDistanceL.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resHeatDistanceL.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resHeatDistanceL.Name = "resHeatDistanceL"
        Me.resHeatDistanceL.NoValueProvidedText = ""
        Me.resHeatDistanceL.RangeIsVisible = False
        Me.resHeatDistanceL.RangeWidth = 75.0!
        Me.resHeatDistanceL.Size = New System.Drawing.Size(212, 22)
        Me.resHeatDistanceL.SpezChar = ""
        Me.resHeatDistanceL.StandardValues = Nothing
        Me.resHeatDistanceL.StandardValuesExclusive = False
        Me.resHeatDistanceL.TabIndex = 26
        Me.resHeatDistanceL.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resHeatDistanceL.Tooltip = ""
        Me.resHeatDistanceL.Unit = Tools.Interchange.clsUnits.eUnit.LENGTH_MM
        Me.resHeatDistanceL.UnitWidth = 50.0!
        Me.resHeatDistanceL.Visible = False
        '
        'resHeatDeltaTatH1
        '
        Me.resHeatDeltaTatH1.CommentID = ""
        Me.resHeatDeltaTatH1.CommentImage = Nothing
        Me.resHeatDeltaTatH1.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resHeatDeltaTatH1.Dock = System.Windows.Forms.DockStyle.Top
        Me.resHeatDeltaTatH1.ExtendedRangeMax = Nothing
        Me.resHeatDeltaTatH1.ExtendedRangeMin = Nothing
        Me.resHeatDeltaTatH1.InputWidth = 80.0!
        Me.resHeatDeltaTatH1.IsReadOnly = True
        Me.resHeatDeltaTatH1.LabelID = "Δt\H1"
        Me.resHeatDeltaTatH1.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resHeatDeltaTatH1.LabelWidth = 50.0!
        Me.resHeatDeltaTatH1.Location = New System.Drawing.Point(2, 109)
        Me.resHeatDeltaTatH1.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resHeatDeltaTatH1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resHeatDeltaTatH1.Name = "resHeatDeltaTatH1"
        Me.resHeatDeltaTatH1.NoValueProvidedText = ""
        Me.resHeatDeltaTatH1.RangeIsVisible = False
        Me.resHeatDeltaTatH1.RangeWidth = 75.0!
        Me.resHeatDeltaTatH1.Size = New System.Drawing.Size(212, 22)
        Me.resHeatDeltaTatH1.SpezChar = ""
        Me.resHeatDeltaTatH1.StandardValues = Nothing
        Me.resHeatDeltaTatH1.StandardValuesExclusive = False
        Me.resHeatDeltaTatH1.TabIndex = 25
        Me.resHeatDeltaTatH1.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resHeatDeltaTatH1.Tooltip = ""
        Me.resHeatDeltaTatH1.Unit = Tools.Interchange.clsUnits.eUnit.DELTA_T
        Me.resHeatDeltaTatH1.UnitWidth = 50.0!
        '
        'resHeatAirVelocityAtH1
        '
        Me.resHeatAirVelocityAtH1.CommentID = ""
        Me.resHeatAirVelocityAtH1.CommentImage = Nothing
        Me.resHeatAirVelocityAtH1.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resHeatAirVelocityAtH1.Dock = System.Windows.Forms.DockStyle.Top
        Me.resHeatAirVelocityAtH1.ExtendedRangeMax = Nothing
        Me.resHeatAirVelocityAtH1.ExtendedRangeMin = Nothing
        Me.resHeatAirVelocityAtH1.InputWidth = 80.0!
        Me.resHeatAirVelocityAtH1.IsReadOnly = True
        Me.resHeatAirVelocityAtH1.LabelID = "v\H1"
        Me.resHeatAirVelocityAtH1.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resHeatAirVelocityAtH1.LabelWidth = 50.0!
        Me.resHeatAirVelocityAtH1.Location = New System.Drawing.Point(2, 87)
        Me.resHeatAirVelocityAtH1.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resHeatAirVelocityAtH1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resHeatAirVelocityAtH1.Name = "resHeatAirVelocityAtH1"
        Me.resHeatAirVelocityAtH1.NoValueProvidedText = ""
        Me.resHeatAirVelocityAtH1.RangeIsVisible = False
        Me.resHeatAirVelocityAtH1.RangeWidth = 75.0!
        Me.resHeatAirVelocityAtH1.Size = New System.Drawing.Size(212, 22)
        Me.resHeatAirVelocityAtH1.SpezChar = ""
        Me.resHeatAirVelocityAtH1.StandardValues = Nothing
        Me.resHeatAirVelocityAtH1.StandardValuesExclusive = False
        Me.resHeatAirVelocityAtH1.TabIndex = 24
        Me.resHeatAirVelocityAtH1.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resHeatAirVelocityAtH1.Tooltip = ""
        Me.resHeatAirVelocityAtH1.Unit = Tools.Interchange.clsUnits.eUnit.V_MEAN
        Me.resHeatAirVelocityAtH1.UnitWidth = 50.0!
        '
        'resHeatDeltaTatL
        '
        Me.resHeatDeltaTatL.CommentID = ""
        Me.resHeatDeltaTatL.CommentImage = Nothing
        Me.resHeatDeltaTatL.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resHeatDeltaTatL.Dock = System.Windows.Forms.DockStyle.Top
        Me.resHeatDeltaTatL.ExtendedRangeMax = Nothing
        Me.resHeatDeltaTatL.ExtendedRangeMin = Nothing
        Me.resHeatDeltaTatL.InputWidth = 80.0!
        Me.resHeatDeltaTatL.IsOptional = True
        Me.resHeatDeltaTatL.IsReadOnly = True
        Me.resHeatDeltaTatL.LabelID = "Δt\L"
        Me.resHeatDeltaTatL.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resHeatDeltaTatL.LabelWidth = 50.0!
        Me.resHeatDeltaTatL.Location = New System.Drawing.Point(2, 65)
        Me.resHeatDeltaTatL.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resHeatDeltaTatL.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resHeatDeltaTatL.Name = "resHeatDeltaTatL"
        Me.resHeatDeltaTatL.NoValueProvidedText = "n.def"
        Me.resHeatDeltaTatL.RangeIsVisible = False
        Me.resHeatDeltaTatL.RangeWidth = 75.0!
        Me.resHeatDeltaTatL.Size = New System.Drawing.Size(212, 22)
        Me.resHeatDeltaTatL.SpezChar = ""
        Me.resHeatDeltaTatL.StandardValues = Nothing
        Me.resHeatDeltaTatL.StandardValuesExclusive = False
        Me.resHeatDeltaTatL.TabIndex = 23
        Me.resHeatDeltaTatL.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resHeatDeltaTatL.Tooltip = ""
        Me.resHeatDeltaTatL.Unit = Tools.Interchange.clsUnits.eUnit.DELTA_T
        Me.resHeatDeltaTatL.UnitWidth = 50.0!
        '
        'resHeatAirVelocityAtL
        '
        Me.resHeatAirVelocityAtL.CommentID = ""
        Me.resHeatAirVelocityAtL.CommentImage = Nothing
        Me.resHeatAirVelocityAtL.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resHeatAirVelocityAtL.Dock = System.Windows.Forms.DockStyle.Top
        Me.resHeatAirVelocityAtL.ExtendedRangeMax = Nothing
        Me.resHeatAirVelocityAtL.ExtendedRangeMin = Nothing
        Me.resHeatAirVelocityAtL.InputWidth = 80.0!
        Me.resHeatAirVelocityAtL.IsOptional = True
        Me.resHeatAirVelocityAtL.IsReadOnly = True
        Me.resHeatAirVelocityAtL.LabelID = "v\L"
        Me.resHeatAirVelocityAtL.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resHeatAirVelocityAtL.LabelWidth = 50.0!
        Me.resHeatAirVelocityAtL.Location = New System.Drawing.Point(2, 43)
        Me.resHeatAirVelocityAtL.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resHeatAirVelocityAtL.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resHeatAirVelocityAtL.Name = "resHeatAirVelocityAtL"
        Me.resHeatAirVelocityAtL.NoValueProvidedText = "n.def"
        Me.resHeatAirVelocityAtL.RangeIsVisible = False
        Me.resHeatAirVelocityAtL.RangeWidth = 75.0!
        Me.resHeatAirVelocityAtL.Size = New System.Drawing.Size(212, 22)
        Me.resHeatAirVelocityAtL.SpezChar = ""
        Me.resHeatAirVelocityAtL.StandardValues = Nothing
        Me.resHeatAirVelocityAtL.StandardValuesExclusive = False
        Me.resHeatAirVelocityAtL.TabIndex = 22
        Me.resHeatAirVelocityAtL.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resHeatAirVelocityAtL.Tooltip = ""
        Me.resHeatAirVelocityAtL.Unit = Tools.Interchange.clsUnits.eUnit.V_MEAN
        Me.resHeatAirVelocityAtL.UnitWidth = 50.0!
        '
        'resHeatDistanceH1
        '
        Me.resHeatDistanceH1.CommentID = ""
        Me.resHeatDistanceH1.CommentImage = Nothing
        Me.resHeatDistanceH1.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resHeatDistanceH1.Dock = System.Windows.Forms.DockStyle.Top
        Me.resHeatDistanceH1.ExtendedRangeMax = Nothing
        Me.resHeatDistanceH1.ExtendedRangeMin = Nothing
        Me.resHeatDistanceH1.InputWidth = 80.0!
        Me.resHeatDistanceH1.IsOptional = True
        Me.resHeatDistanceH1.IsReadOnly = True
        Me.resHeatDistanceH1.LabelID = "H\1"
        Me.resHeatDistanceH1.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resHeatDistanceH1.LabelWidth = 50.0!
        Me.resHeatDistanceH1.Location = New System.Drawing.Point(2, 21)
        Me.resHeatDistanceH1.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resHeatDistanceH1.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resHeatDistanceH1.Name = "resHeatDistanceH1"
        Me.resHeatDistanceH1.NoValueProvidedText = "n.def"
        Me.resHeatDistanceH1.RangeIsVisible = False
        Me.resHeatDistanceH1.RangeWidth = 75.0!
        Me.resHeatDistanceH1.Size = New System.Drawing.Size(212, 22)
        Me.resHeatDistanceH1.SpezChar = ""
        Me.resHeatDistanceH1.StandardValues = Nothing
        Me.resHeatDistanceH1.StandardValuesExclusive = False
        Me.resHeatDistanceH1.TabIndex = 9
        Me.resHeatDistanceH1.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resHeatDistanceH1.Tooltip = ""
        Me.resHeatDistanceH1.Unit = Tools.Interchange.clsUnits.eUnit.LENGTH_MM
        Me.resHeatDistanceH1.UnitWidth = 50.0!
        '
        'resCoolDistanceY
        '
        Me.resCoolDistanceY.CommentID = ""
        Me.resCoolDistanceY.CommentImage = Nothing
        Me.resCoolDistanceY.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resCoolDistanceY.Dock = System.Windows.Forms.DockStyle.Top
        Me.resCoolDistanceY.ExtendedRangeMax = Nothing
        Me.resCoolDistanceY.ExtendedRangeMin = Nothing
        Me.resCoolDistanceY.InputWidth = 80.0!
        Me.resCoolDistanceY.IsReadOnly = True
        Me.resCoolDistanceY.LabelID = "y"
        Me.resCoolDistanceY.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resCoolDistanceY.LabelWidth = 50.0!
        Me.resCoolDistanceY.Location = New System.Drawing.Point(2, 67)
        Me.resCoolDistanceY.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resCoolDistanceY.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resCoolDistanceY.Name = "resCoolDistanceY"
        Me.resCoolDistanceY.NoValueProvidedText = ""
        Me.resCoolDistanceY.RangeIsVisible = False
        Me.resCoolDistanceY.RangeWidth = 75.0!
        Me.resCoolDistanceY.Size = New System.Drawing.Size(212, 22)
        Me.resCoolDistanceY.SpezChar = ""
        Me.resCoolDistanceY.StandardValues = Nothing
        Me.resCoolDistanceY.StandardValuesExclusive = False
        Me.resCoolDistanceY.TabIndex = 3
        Me.resCoolDistanceY.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resCoolDistanceY.Tooltip = ""
        Me.resCoolDistanceY.Unit = Tools.Interchange.clsUnits.eUnit.LENGTH_MM
        Me.resCoolDistanceY.UnitWidth = 50.0!
        '
        'resCoolDistanceL
        '
        Me.resCoolDistanceL.CommentID = ""
        Me.resCoolDistanceL.CommentImage = Nothing
        Me.resCoolDistanceL.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resCoolDistanceL.Dock = System.Windows.Forms.DockStyle.Top
        Me.resCoolDistanceL.ExtendedRangeMax = Nothing
        Me.resCoolDistanceL.ExtendedRangeMin = Nothing
        Me.resCoolDistanceL.InputWidth = 80.0!
        Me.resCoolDistanceL.IsReadOnly = True
        Me.resCoolDistanceL.LabelID = "L"
        Me.resCoolDistanceL.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resCoolDistanceL.LabelWidth = 50.0!
        Me.resCoolDistanceL.Location = New System.Drawing.Point(2, 21)
        Me.resCoolDistanceL.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resCoolDistanceL.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resCoolDistanceL.Name = "resCoolDistanceL"
        Me.resCoolDistanceL.NoValueProvidedText = ""
        Me.resCoolDistanceL.RangeIsVisible = False
        Me.resCoolDistanceL.RangeWidth = 75.0!
        Me.resCoolDistanceL.Size = New System.Drawing.Size(212, 22)
        Me.resCoolDistanceL.SpezChar = ""
        Me.resCoolDistanceL.StandardValues = Nothing
        Me.resCoolDistanceL.StandardValuesExclusive = False
        Me.resCoolDistanceL.TabIndex = 0
        Me.resCoolDistanceL.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resCoolDistanceL.Tooltip = ""
        Me.resCoolDistanceL.Unit = Tools.Interchange.clsUnits.eUnit.LENGTH_MM
        Me.resCoolDistanceL.UnitWidth = 50.0!
        '
        'resHeatH1S
        '
        Me.resHeatH1S.CommentID = ""
        Me.resHeatH1S.CommentImage = Nothing
        Me.resHeatH1S.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resHeatH1S.CommentToolTip = "Länge L bis zum Scheitelpunkt der Strahlungskurve"
        Me.resHeatH1S.CommentToolTipType = DevExpress.Utils.ToolTipIconType.Hand
        Me.resHeatH1S.Dock = System.Windows.Forms.DockStyle.Top
        Me.resHeatH1S.ExtendedRangeMax = Nothing
        Me.resHeatH1S.ExtendedRangeMin = Nothing
        Me.resHeatH1S.InputWidth = 80.0!
        Me.resHeatH1S.IsReadOnly = True
        Me.resHeatH1S.LabelID = "H\S"
        Me.resHeatH1S.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resHeatH1S.LabelWidth = 50.0!
        Me.resHeatH1S.Location = New System.Drawing.Point(2, 197)
        Me.resHeatH1S.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resHeatH1S.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resHeatH1S.Name = "resHeatH1S"
        Me.resHeatH1S.RangeIsVisible = False
        Me.resHeatH1S.RangeWidth = 75.0!
        Me.resHeatH1S.Size = New System.Drawing.Size(212, 22)
        Me.resHeatH1S.SpezChar = ""
        Me.resHeatH1S.StandardValues = Nothing
        Me.resHeatH1S.StandardValuesExclusive = False
        Me.resHeatH1S.TabIndex = 27
        Me.resHeatH1S.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resHeatH1S.Tooltip = ""
        Me.resHeatH1S.Unit = Tools.Interchange.clsUnits.eUnit.LENGTH_MM
        Me.resHeatH1S.UnitWidth = 50.0!
        '
        'resHeatLS
        '
        Me.resHeatLS.CommentID = ""
        Me.resHeatLS.CommentImage = Nothing
        Me.resHeatLS.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resHeatLS.Dock = System.Windows.Forms.DockStyle.Top
        Me.resHeatLS.ExtendedRangeMax = Nothing
        Me.resHeatLS.ExtendedRangeMin = Nothing
        Me.resHeatLS.InputWidth = 80.0!
        Me.resHeatLS.IsReadOnly = True
        Me.resHeatLS.LabelID = "L\S"
        Me.resHeatLS.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resHeatLS.LabelWidth = 50.0!
        Me.resHeatLS.Location = New System.Drawing.Point(2, 175)
        Me.resHeatLS.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resHeatLS.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resHeatLS.Name = "resHeatLS"
        Me.resHeatLS.RangeIsVisible = False
        Me.resHeatLS.RangeWidth = 75.0!
        Me.resHeatLS.Size = New System.Drawing.Size(212, 22)
        Me.resHeatLS.SpezChar = ""
        Me.resHeatLS.StandardValues = Nothing
        Me.resHeatLS.StandardValuesExclusive = False
        Me.resHeatLS.TabIndex = 26
        Me.resHeatLS.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resHeatLS.Tooltip = ""
        Me.resHeatLS.Unit = Tools.Interchange.clsUnits.eUnit.LENGTH_MM
        Me.resHeatLS.UnitWidth = 50.0!
        '
        'resHeatDistanceY
        '
        Me.resHeatDistanceY.CommentID = ""
        Me.resHeatDistanceY.CommentImage = Nothing
        Me.resHeatDistanceY.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.resHeatDistanceY.Dock = System.Windows.Forms.DockStyle.Top
        Me.resHeatDistanceY.ExtendedRangeMax = Nothing
        Me.resHeatDistanceY.ExtendedRangeMin = Nothing
        Me.resHeatDistanceY.InputWidth = 80.0!
        Me.resHeatDistanceY.IsReadOnly = True
        Me.resHeatDistanceY.LabelID = "y"
        Me.resHeatDistanceY.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.resHeatDistanceY.LabelWidth = 50.0!
        Me.resHeatDistanceY.Location = New System.Drawing.Point(2, 65)
        Me.resHeatDistanceY.MaximumSize = New System.Drawing.Size(10000, 20)
        Me.resHeatDistanceY.MinimumSize = New System.Drawing.Size(0, 22)
        Me.resHeatDistanceY.Name = "resHeatDistanceY"
        Me.resHeatDistanceY.NoValueProvidedText = ""
        Me.resHeatDistanceY.RangeIsVisible = False
        Me.resHeatDistanceY.RangeWidth = 75.0!
        Me.resHeatDistanceY.Size = New System.Drawing.Size(212, 22)
        Me.resHeatDistanceY.SpezChar = ""
        Me.resHeatDistanceY.StandardValues = Nothing
        Me.resHeatDistanceY.StandardValuesExclusive = False
        Me.resHeatDistanceY.TabIndex = 11
        Me.resHeatDistanceY.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.resHeatDistanceY.Tooltip = ""
        Me.resHeatDistanceY.Unit = Tools.Interchange.clsUnits.eUnit.LENGTH_MM
        Me.resHeatDistanceY.UnitWidth = 50.0!
        '
        'JetNozzleExtResultControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.XtraScrollableControl1)
        Me.Name = "JetNozzleExtResultControl"
        Me.Size = New System.Drawing.Size(438, 269)
        Me.XtraScrollableControl1.ResumeLayout(False)
        Me.tlpJetNozzeExtResult.ResumeLayout(False)
        CType(Me.grpResultCool, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResultCool.ResumeLayout(False)
        CType(Me.grpResultHeat, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpResultHeat.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl
    Friend WithEvents tlpJetNozzeExtResult As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents grpResultCool As DevExpress.XtraEditors.GroupControl
    Friend WithEvents resCoolDistanceL As Core.Forms.InputControl
    Friend WithEvents grpResultHeat As DevExpress.XtraEditors.GroupControl
    Friend WithEvents resCoolDistanceY As Core.Forms.InputControl
    Friend WithEvents resCoolDistanceH1 As Core.Forms.InputControl
    Friend WithEvents resHeatDistanceY As Core.Forms.InputControl
    Friend WithEvents resHeatDistanceH1 As Core.Forms.InputControl
    Friend WithEvents resCoolAirVelocityAtH1 As Core.Forms.InputControl
    Friend WithEvents resCoolDeltaTatL As Core.Forms.InputControl
    Friend WithEvents resCoolAirVelocityAtL As Core.Forms.InputControl
    Friend WithEvents resCoolDeltaTatH1 As Core.Forms.InputControl
    Friend WithEvents resHeatDeltaTatH1 As Core.Forms.InputControl
    Friend WithEvents resHeatAirVelocityAtH1 As Core.Forms.InputControl
    Friend WithEvents resHeatDeltaTatL As Core.Forms.InputControl
    Friend WithEvents resHeatAirVelocityAtL As Core.Forms.InputControl
    Friend WithEvents resHeatH1S As Core.Forms.InputControl
    Friend WithEvents resHeatLS As Core.Forms.InputControl
    Friend WithEvents resHeatDistanceL As Core.Forms.InputControl
End Class
