<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttenuationPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overloads Overrides Sub Dispose(disposing As Boolean)
        Try
            If Not (Me.myRessourcesDisposed) Then
                If (disposing) Then
                    If (Not (Me.components) Is Nothing) Then
                        Me.components.Dispose()
                    End If
                End If
                Dim objService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)
                If Not objService Is Nothing Then
                    objService.RemoveSubscriber(Me)
                End If

                _bindingData = Nothing
            End If
            Me.myRessourcesDisposed = True
        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpOctaven = New DevExpress.XtraEditors.GroupControl()
        Me.lcOctavus = New DevExpress.XtraLayout.LayoutControl()
        Me.Input8khz = New CYSADEX.Core.Forms.InputControl()
        Me.Input4khz = New CYSADEX.Core.Forms.InputControl()
        Me.Input2khz = New CYSADEX.Core.Forms.InputControl()
        Me.Input1khz = New CYSADEX.Core.Forms.InputControl()
        Me.Input500hz = New CYSADEX.Core.Forms.InputControl()
        Me.Input250hz = New CYSADEX.Core.Forms.InputControl()
        Me.Input125hz = New CYSADEX.Core.Forms.InputControl()
        Me.Input63hz = New CYSADEX.Core.Forms.InputControl()
        Me.AllOctaven = New DevExpress.XtraEditors.CheckEdit()
        Me.lcgrpOctaven = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciCheckAllOctavus = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lci63Hz = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lci125Hz = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lci250Hz = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lci500Hz = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lci1kHz = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lci2kHz = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lci4kHz = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lci8kHz = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.grpOctaven, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOctaven.SuspendLayout()
        CType(Me.lcOctavus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcOctavus.SuspendLayout()
        CType(Me.AllOctaven.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lcgrpOctaven, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciCheckAllOctavus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lci63Hz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lci125Hz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lci250Hz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lci500Hz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lci1kHz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lci2kHz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lci4kHz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lci8kHz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpOctaven
        '
        Me.grpOctaven.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpOctaven.Controls.Add(Me.lcOctavus)
        Me.grpOctaven.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpOctaven.Location = New System.Drawing.Point(0, 0)
        Me.grpOctaven.Name = "grpOctaven"
        Me.grpOctaven.Size = New System.Drawing.Size(200, 297)
        Me.grpOctaven.TabIndex = 1
        Me.grpOctaven.Text = "Insertion loss Min. [dB]"
        '
        'lcOctavus
        '
        Me.lcOctavus.Controls.Add(Me.Input8khz)
        Me.lcOctavus.Controls.Add(Me.Input4khz)
        Me.lcOctavus.Controls.Add(Me.Input2khz)
        Me.lcOctavus.Controls.Add(Me.Input1khz)
        Me.lcOctavus.Controls.Add(Me.Input500hz)
        Me.lcOctavus.Controls.Add(Me.Input250hz)
        Me.lcOctavus.Controls.Add(Me.Input125hz)
        Me.lcOctavus.Controls.Add(Me.Input63hz)
        Me.lcOctavus.Controls.Add(Me.AllOctaven)
        Me.lcOctavus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcOctavus.Location = New System.Drawing.Point(2, 21)
        Me.lcOctavus.Name = "lcOctavus"
        Me.lcOctavus.OptionsFocus.EnableAutoTabOrder = False
        Me.lcOctavus.Root = Me.lcgrpOctaven
        Me.lcOctavus.Size = New System.Drawing.Size(196, 274)
        Me.lcOctavus.TabIndex = 0
        Me.lcOctavus.Text = "LayoutControl5"
        '
        'Input8khz
        '
        Me.Input8khz.CommentID = ""
        Me.Input8khz.InputWidth = 50.0!
        Me.Input8khz.LabelID = "8 kHz"
        Me.Input8khz.LabelWidth = 45.0!
        Me.Input8khz.Location = New System.Drawing.Point(8, 220)
        Me.Input8khz.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.Input8khz.MaxValue = 50.0R
        Me.Input8khz.MinimumSize = New System.Drawing.Size(0, 23)
        Me.Input8khz.MinValue = 0.0R
        Me.Input8khz.Name = "Input8khz"
        Me.Input8khz.NoValueProvidedText = ""
        Me.Input8khz.RangeWidth = 45.0!
        Me.Input8khz.Size = New System.Drawing.Size(180, 23)
        Me.Input8khz.StandardValues = Nothing
        Me.Input8khz.StandardValuesExclusive = False
        Me.Input8khz.TabIndex = 12
        Me.Input8khz.Tooltip = ""
        Me.Input8khz.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.Input8khz.Unit = Tools.Interchange.clsUnits.eUnit.dB
        Me.Input8khz.UnitIsVisible = False
        Me.Input8khz.UnitWidth = 0.0!
        '
        'Input4khz
        '
        Me.Input4khz.CommentID = ""
        Me.Input4khz.InputWidth = 50.0!
        Me.Input4khz.LabelID = "4 kHz"
        Me.Input4khz.LabelWidth = 45.0!
        Me.Input4khz.Location = New System.Drawing.Point(8, 193)
        Me.Input4khz.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.Input4khz.MaxValue = 50.0R
        Me.Input4khz.MinimumSize = New System.Drawing.Size(0, 23)
        Me.Input4khz.MinValue = 0.0R
        Me.Input4khz.Name = "Input4khz"
        Me.Input4khz.NoValueProvidedText = ""
        Me.Input4khz.RangeWidth = 45.0!
        Me.Input4khz.Size = New System.Drawing.Size(180, 23)
        Me.Input4khz.StandardValues = Nothing
        Me.Input4khz.StandardValuesExclusive = False
        Me.Input4khz.TabIndex = 11
        Me.Input4khz.Tooltip = ""
        Me.Input4khz.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.Input4khz.Unit = Tools.Interchange.clsUnits.eUnit.dB
        Me.Input4khz.UnitIsVisible = False
        Me.Input4khz.UnitWidth = 0.0!
        '
        'Input2khz
        '
        Me.Input2khz.CommentID = ""
        Me.Input2khz.InputWidth = 50.0!
        Me.Input2khz.LabelID = "2 kHz"
        Me.Input2khz.LabelWidth = 45.0!
        Me.Input2khz.Location = New System.Drawing.Point(8, 166)
        Me.Input2khz.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.Input2khz.MaxValue = 50.0R
        Me.Input2khz.MinimumSize = New System.Drawing.Size(0, 23)
        Me.Input2khz.MinValue = 0.0R
        Me.Input2khz.Name = "Input2khz"
        Me.Input2khz.NoValueProvidedText = ""
        Me.Input2khz.RangeWidth = 45.0!
        Me.Input2khz.Size = New System.Drawing.Size(180, 23)
        Me.Input2khz.StandardValues = Nothing
        Me.Input2khz.StandardValuesExclusive = False
        Me.Input2khz.TabIndex = 10
        Me.Input2khz.Tooltip = ""
        Me.Input2khz.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.Input2khz.Unit = Tools.Interchange.clsUnits.eUnit.dB
        Me.Input2khz.UnitIsVisible = False
        Me.Input2khz.UnitWidth = 0.0!
        '
        'Input1khz
        '
        Me.Input1khz.CommentID = ""
        Me.Input1khz.InputWidth = 50.0!
        Me.Input1khz.LabelID = "1 kHz"
        Me.Input1khz.LabelWidth = 45.0!
        Me.Input1khz.Location = New System.Drawing.Point(8, 139)
        Me.Input1khz.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.Input1khz.MaxValue = 50.0R
        Me.Input1khz.MinimumSize = New System.Drawing.Size(0, 23)
        Me.Input1khz.MinValue = 0.0R
        Me.Input1khz.Name = "Input1khz"
        Me.Input1khz.NoValueProvidedText = ""
        Me.Input1khz.RangeWidth = 45.0!
        Me.Input1khz.Size = New System.Drawing.Size(180, 23)
        Me.Input1khz.StandardValues = Nothing
        Me.Input1khz.StandardValuesExclusive = False
        Me.Input1khz.TabIndex = 9
        Me.Input1khz.Tooltip = ""
        Me.Input1khz.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.Input1khz.Unit = Tools.Interchange.clsUnits.eUnit.dB
        Me.Input1khz.UnitIsVisible = False
        Me.Input1khz.UnitWidth = 0.0!
        '
        'Input500hz
        '
        Me.Input500hz.CommentID = ""
        Me.Input500hz.InputWidth = 50.0!
        Me.Input500hz.LabelID = "500 Hz"
        Me.Input500hz.LabelWidth = 45.0!
        Me.Input500hz.Location = New System.Drawing.Point(8, 112)
        Me.Input500hz.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.Input500hz.MaxValue = 50.0R
        Me.Input500hz.MinimumSize = New System.Drawing.Size(0, 23)
        Me.Input500hz.MinValue = 0.0R
        Me.Input500hz.Name = "Input500hz"
        Me.Input500hz.NoValueProvidedText = ""
        Me.Input500hz.RangeWidth = 45.0!
        Me.Input500hz.Size = New System.Drawing.Size(180, 23)
        Me.Input500hz.StandardValues = Nothing
        Me.Input500hz.StandardValuesExclusive = False
        Me.Input500hz.TabIndex = 8
        Me.Input500hz.Tooltip = ""
        Me.Input500hz.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.Input500hz.Unit = Tools.Interchange.clsUnits.eUnit.dB
        Me.Input500hz.UnitIsVisible = False
        Me.Input500hz.UnitWidth = 0.0!
        '
        'Input250hz
        '
        Me.Input250hz.CommentID = ""
        Me.Input250hz.InputWidth = 50.0!
        Me.Input250hz.LabelID = "250 Hz"
        Me.Input250hz.LabelWidth = 45.0!
        Me.Input250hz.Location = New System.Drawing.Point(8, 85)
        Me.Input250hz.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.Input250hz.MaxValue = 50.0R
        Me.Input250hz.MinimumSize = New System.Drawing.Size(0, 23)
        Me.Input250hz.MinValue = 0.0R
        Me.Input250hz.Name = "Input250hz"
        Me.Input250hz.NoValueProvidedText = ""
        Me.Input250hz.RangeWidth = 45.0!
        Me.Input250hz.Size = New System.Drawing.Size(180, 23)
        Me.Input250hz.StandardValues = Nothing
        Me.Input250hz.StandardValuesExclusive = False
        Me.Input250hz.TabIndex = 7
        Me.Input250hz.Tooltip = ""
        Me.Input250hz.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.Input250hz.Unit = Tools.Interchange.clsUnits.eUnit.dB
        Me.Input250hz.UnitIsVisible = False
        Me.Input250hz.UnitWidth = 0.0!
        '
        'Input125hz
        '
        Me.Input125hz.CommentID = ""
        Me.Input125hz.InputWidth = 50.0!
        Me.Input125hz.LabelID = "125 Hz"
        Me.Input125hz.LabelWidth = 45.0!
        Me.Input125hz.Location = New System.Drawing.Point(8, 58)
        Me.Input125hz.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.Input125hz.MaxValue = 50.0R
        Me.Input125hz.MinimumSize = New System.Drawing.Size(0, 23)
        Me.Input125hz.MinValue = 0.0R
        Me.Input125hz.Name = "Input125hz"
        Me.Input125hz.NoValueProvidedText = ""
        Me.Input125hz.RangeWidth = 45.0!
        Me.Input125hz.Size = New System.Drawing.Size(180, 23)
        Me.Input125hz.StandardValues = Nothing
        Me.Input125hz.StandardValuesExclusive = False
        Me.Input125hz.TabIndex = 6
        Me.Input125hz.Tooltip = ""
        Me.Input125hz.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.Input125hz.Unit = Tools.Interchange.clsUnits.eUnit.dB
        Me.Input125hz.UnitIsVisible = False
        Me.Input125hz.UnitWidth = 0.0!
        '
        'Input63hz
        '
        Me.Input63hz.CommentID = ""
        Me.Input63hz.InputWidth = 50.0!
        Me.Input63hz.LabelID = "63 Hz"
        Me.Input63hz.LabelWidth = 45.0!
        Me.Input63hz.Location = New System.Drawing.Point(8, 31)
        Me.Input63hz.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.Input63hz.MaxValue = 50.0R
        Me.Input63hz.MinimumSize = New System.Drawing.Size(0, 23)
        Me.Input63hz.MinValue = 0.0R
        Me.Input63hz.Name = "Input63hz"
        Me.Input63hz.NoValueProvidedText = ""
        Me.Input63hz.RangeWidth = 45.0!
        Me.Input63hz.Size = New System.Drawing.Size(180, 23)
        Me.Input63hz.StandardValues = Nothing
        Me.Input63hz.StandardValuesExclusive = False
        Me.Input63hz.TabIndex = 5
        Me.Input63hz.Tooltip = ""
        Me.Input63hz.ToolTipIcon = DevExpress.Utils.ToolTipIconType.None
        Me.Input63hz.Unit = Tools.Interchange.clsUnits.eUnit.dB
        Me.Input63hz.UnitIsVisible = False
        Me.Input63hz.UnitWidth = 0.0!
        '
        'AllOctaven
        '
        Me.AllOctaven.Location = New System.Drawing.Point(8, 8)
        Me.AllOctaven.Name = "AllOctaven"
        Me.AllOctaven.Properties.Caption = "All octaves"
        Me.AllOctaven.Size = New System.Drawing.Size(180, 19)
        Me.AllOctaven.StyleController = Me.lcOctavus
        Me.AllOctaven.TabIndex = 4
        '
        'lcgrpOctaven
        '
        Me.lcgrpOctaven.CustomizationFormText = "LayoutControlGroup4"
        Me.lcgrpOctaven.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpOctaven.GroupBordersVisible = False
        Me.lcgrpOctaven.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciCheckAllOctavus, Me.lci63Hz, Me.lci125Hz, Me.lci250Hz, Me.lci500Hz, Me.lci1kHz, Me.lci2kHz, Me.lci4kHz, Me.lci8kHz})
        Me.lcgrpOctaven.Location = New System.Drawing.Point(0, 0)
        Me.lcgrpOctaven.Name = "lcgrpOctaven"
        Me.lcgrpOctaven.Padding = New DevExpress.XtraLayout.Utils.Padding(6, 6, 6, 6)
        Me.lcgrpOctaven.Size = New System.Drawing.Size(196, 274)
        Me.lcgrpOctaven.Text = "lcgrpOctaven"
        Me.lcgrpOctaven.TextVisible = False
        '
        'lciCheckAllOctavus
        '
        Me.lciCheckAllOctavus.Control = Me.AllOctaven
        Me.lciCheckAllOctavus.CustomizationFormText = "LayoutControlItem15"
        Me.lciCheckAllOctavus.Location = New System.Drawing.Point(0, 0)
        Me.lciCheckAllOctavus.Name = "lciCheckAllOctavus"
        Me.lciCheckAllOctavus.Size = New System.Drawing.Size(184, 23)
        Me.lciCheckAllOctavus.Text = "lciCheckAllOctavus"
        Me.lciCheckAllOctavus.TextSize = New System.Drawing.Size(0, 0)
        Me.lciCheckAllOctavus.TextToControlDistance = 0
        Me.lciCheckAllOctavus.TextVisible = False
        '
        'lci63Hz
        '
        Me.lci63Hz.Control = Me.Input63hz
        Me.lci63Hz.CustomizationFormText = "LayoutControlItem16"
        Me.lci63Hz.Location = New System.Drawing.Point(0, 23)
        Me.lci63Hz.Name = "lci63Hz"
        Me.lci63Hz.Size = New System.Drawing.Size(184, 27)
        Me.lci63Hz.Text = "lci63Hz"
        Me.lci63Hz.TextSize = New System.Drawing.Size(0, 0)
        Me.lci63Hz.TextToControlDistance = 0
        Me.lci63Hz.TextVisible = False
        '
        'lci125Hz
        '
        Me.lci125Hz.Control = Me.Input125hz
        Me.lci125Hz.CustomizationFormText = "LayoutControlItem17"
        Me.lci125Hz.Location = New System.Drawing.Point(0, 50)
        Me.lci125Hz.Name = "lci125Hz"
        Me.lci125Hz.Size = New System.Drawing.Size(184, 27)
        Me.lci125Hz.Text = "lci125Hz"
        Me.lci125Hz.TextSize = New System.Drawing.Size(0, 0)
        Me.lci125Hz.TextToControlDistance = 0
        Me.lci125Hz.TextVisible = False
        '
        'lci250Hz
        '
        Me.lci250Hz.Control = Me.Input250hz
        Me.lci250Hz.CustomizationFormText = "LayoutControlItem18"
        Me.lci250Hz.Location = New System.Drawing.Point(0, 77)
        Me.lci250Hz.Name = "lci250Hz"
        Me.lci250Hz.Size = New System.Drawing.Size(184, 27)
        Me.lci250Hz.Text = "lci250Hz"
        Me.lci250Hz.TextSize = New System.Drawing.Size(0, 0)
        Me.lci250Hz.TextToControlDistance = 0
        Me.lci250Hz.TextVisible = False
        '
        'lci500Hz
        '
        Me.lci500Hz.Control = Me.Input500hz
        Me.lci500Hz.CustomizationFormText = "LayoutControlItem19"
        Me.lci500Hz.Location = New System.Drawing.Point(0, 104)
        Me.lci500Hz.Name = "lci500Hz"
        Me.lci500Hz.Size = New System.Drawing.Size(184, 27)
        Me.lci500Hz.Text = "lci500Hz"
        Me.lci500Hz.TextSize = New System.Drawing.Size(0, 0)
        Me.lci500Hz.TextToControlDistance = 0
        Me.lci500Hz.TextVisible = False
        '
        'lci1kHz
        '
        Me.lci1kHz.Control = Me.Input1khz
        Me.lci1kHz.CustomizationFormText = "LayoutControlItem20"
        Me.lci1kHz.Location = New System.Drawing.Point(0, 131)
        Me.lci1kHz.Name = "lci1kHz"
        Me.lci1kHz.Size = New System.Drawing.Size(184, 27)
        Me.lci1kHz.Text = "lci1kHz"
        Me.lci1kHz.TextSize = New System.Drawing.Size(0, 0)
        Me.lci1kHz.TextToControlDistance = 0
        Me.lci1kHz.TextVisible = False
        '
        'lci2kHz
        '
        Me.lci2kHz.Control = Me.Input2khz
        Me.lci2kHz.CustomizationFormText = "LayoutControlItem21"
        Me.lci2kHz.Location = New System.Drawing.Point(0, 158)
        Me.lci2kHz.Name = "lci2kHz"
        Me.lci2kHz.Size = New System.Drawing.Size(184, 27)
        Me.lci2kHz.Text = "lci2kHz"
        Me.lci2kHz.TextSize = New System.Drawing.Size(0, 0)
        Me.lci2kHz.TextToControlDistance = 0
        Me.lci2kHz.TextVisible = False
        '
        'lci4kHz
        '
        Me.lci4kHz.Control = Me.Input4khz
        Me.lci4kHz.CustomizationFormText = "LayoutControlItem22"
        Me.lci4kHz.Location = New System.Drawing.Point(0, 185)
        Me.lci4kHz.Name = "lci4kHz"
        Me.lci4kHz.Size = New System.Drawing.Size(184, 27)
        Me.lci4kHz.Text = "lci4kHz"
        Me.lci4kHz.TextSize = New System.Drawing.Size(0, 0)
        Me.lci4kHz.TextToControlDistance = 0
        Me.lci4kHz.TextVisible = False
        '
        'lci8kHz
        '
        Me.lci8kHz.Control = Me.Input8khz
        Me.lci8kHz.CustomizationFormText = "LayoutControlItem23"
        Me.lci8kHz.Location = New System.Drawing.Point(0, 212)
        Me.lci8kHz.Name = "lci8kHz"
        Me.lci8kHz.Size = New System.Drawing.Size(184, 50)
        Me.lci8kHz.Text = "lci8kHz"
        Me.lci8kHz.TextSize = New System.Drawing.Size(0, 0)
        Me.lci8kHz.TextToControlDistance = 0
        Me.lci8kHz.TextVisible = False
        '
        'AttenuationPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpOctaven)
        Me.Name = "AttenuationPanel"
        Me.Size = New System.Drawing.Size(200, 297)
        CType(Me.grpOctaven, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOctaven.ResumeLayout(False)
        CType(Me.lcOctavus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcOctavus.ResumeLayout(False)
        CType(Me.AllOctaven.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lcgrpOctaven, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciCheckAllOctavus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lci63Hz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lci125Hz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lci250Hz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lci500Hz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lci1kHz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lci2kHz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lci4kHz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lci8kHz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpOctaven As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcOctavus As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Input8khz As CYSADEX.Core.Forms.InputControl
    Friend WithEvents Input4khz As CYSADEX.Core.Forms.InputControl
    Friend WithEvents Input2khz As CYSADEX.Core.Forms.InputControl
    Friend WithEvents Input1khz As CYSADEX.Core.Forms.InputControl
    Friend WithEvents Input500hz As CYSADEX.Core.Forms.InputControl
    Friend WithEvents Input250hz As CYSADEX.Core.Forms.InputControl
    Friend WithEvents Input125hz As CYSADEX.Core.Forms.InputControl
    Friend WithEvents Input63hz As CYSADEX.Core.Forms.InputControl
    Friend WithEvents AllOctaven As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lcgrpOctaven As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciCheckAllOctavus As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lci63Hz As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lci125Hz As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lci250Hz As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lci500Hz As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lci1kHz As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lci2kHz As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lci4kHz As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lci8kHz As DevExpress.XtraLayout.LayoutControlItem


End Class
