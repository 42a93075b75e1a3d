<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AerodynamicPanel
    Inherits DevExpress.XtraEditors.XtraUserControl

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            ' Check to see if Dispose has already been called.
            If Not Me.myRessourcesDisposed Then
                If disposing AndAlso components IsNot Nothing Then
                    components.Dispose()
                End If

                Dim ns As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)
                If (Not ns Is Nothing) Then
                    ns.RemoveSubscriber(Me)
                End If

                _bindingData = Nothing
            End If

            ' Note disposing has been done.
            myRessourcesDisposed = True

        Catch ex As Exception
            Log.Error(ex)
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grpAerodynamicData As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lcAerodynamicData As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents InputAirPressureDrop As Core.Forms.InputControl
    Friend WithEvents InputSoundPowerLevel As Core.Forms.InputControl
    Friend WithEvents InputAirVelocity As Core.Forms.InputControl
    Friend WithEvents InputVolumeflow As Core.Forms.InputControl
    Friend WithEvents lcgrpAerodynamicData As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciVolumeFlow As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAirVelocity As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSoundPowerLevel As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAirPressureDrop As DevExpress.XtraLayout.LayoutControlItem
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpAerodynamicData = New DevExpress.XtraEditors.GroupControl()
        Me.lcAerodynamicData = New DevExpress.XtraLayout.LayoutControl()
        Me.InputAirPressureDrop = New CYSADEX.Core.Forms.InputControl()
        Me.InputSoundPowerLevel = New CYSADEX.Core.Forms.InputControl()
        Me.InputAirVelocity = New CYSADEX.Core.Forms.InputControl()
        Me.InputVolumeflow = New CYSADEX.Core.Forms.InputControl()
        Me.lcgrpAerodynamicData = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.lciVolumeFlow = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAirVelocity = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciSoundPowerLevel = New DevExpress.XtraLayout.LayoutControlItem()
        Me.lciAirPressureDrop = New DevExpress.XtraLayout.LayoutControlItem()
        CType(Me.grpAerodynamicData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAerodynamicData.SuspendLayout()
        CType(Me.lcAerodynamicData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.lcAerodynamicData.SuspendLayout()
        CType(Me.lcgrpAerodynamicData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciVolumeFlow, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAirVelocity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciSoundPowerLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lciAirPressureDrop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpAerodynamicData
        '
        Me.grpAerodynamicData.Controls.Add(Me.lcAerodynamicData)
        Me.grpAerodynamicData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpAerodynamicData.Location = New System.Drawing.Point(0, 0)
        Me.grpAerodynamicData.Name = "grpAerodynamicData"
        Me.grpAerodynamicData.Size = New System.Drawing.Size(378, 192)
        Me.grpAerodynamicData.TabIndex = 1
        Me.grpAerodynamicData.TabStop = True
        Me.grpAerodynamicData.Text = "Aerodynamic data"
        '
        'lcAerodynamicData
        '
        Me.lcAerodynamicData.Controls.Add(Me.InputAirPressureDrop)
        Me.lcAerodynamicData.Controls.Add(Me.InputSoundPowerLevel)
        Me.lcAerodynamicData.Controls.Add(Me.InputAirVelocity)
        Me.lcAerodynamicData.Controls.Add(Me.InputVolumeflow)
        Me.lcAerodynamicData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lcAerodynamicData.Location = New System.Drawing.Point(2, 21)
        Me.lcAerodynamicData.Name = "lcAerodynamicData"
        Me.lcAerodynamicData.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(304, 182, 250, 350)
        Me.lcAerodynamicData.OptionsFocus.EnableAutoTabOrder = False
        Me.lcAerodynamicData.Root = Me.lcgrpAerodynamicData
        Me.lcAerodynamicData.Size = New System.Drawing.Size(374, 169)
        Me.lcAerodynamicData.TabIndex = 0
        Me.lcAerodynamicData.Text = "LayoutControl3"
        '
        'InputAirPressureDrop
        '
        Me.InputAirPressureDrop.CommentID = ""
        Me.InputAirPressureDrop.CommentImage = Nothing
        Me.InputAirPressureDrop.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.InputAirPressureDrop.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.InputAirPressureDrop.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.InputAirPressureDrop.InputWidth = 50!
        Me.InputAirPressureDrop.LabelID = "Pressure drop Max."
        Me.InputAirPressureDrop.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.InputAirPressureDrop.LabelWidth = 150!
        Me.InputAirPressureDrop.Location = New System.Drawing.Point(8, 89)
        Me.InputAirPressureDrop.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.InputAirPressureDrop.MinimumSize = New System.Drawing.Size(0, 23)
        Me.InputAirPressureDrop.MinValue = 0R
        Me.InputAirPressureDrop.Name = "InputAirPressureDrop"
        Me.InputAirPressureDrop.RangeWidth = 70!
        Me.InputAirPressureDrop.Size = New System.Drawing.Size(358, 23)
        Me.InputAirPressureDrop.SpezChar = ""
        Me.InputAirPressureDrop.StandardValues = Nothing
        Me.InputAirPressureDrop.StandardValuesExclusive = False
        Me.InputAirPressureDrop.TabIndex = 7
        Me.InputAirPressureDrop.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.InputAirPressureDrop.Tooltip = ""
        Me.InputAirPressureDrop.Unit = Tools.Interchange.clsUnits.eUnit.hPa
        Me.InputAirPressureDrop.UnitWidth = 50!
        '
        'InputSoundPowerLevel
        '
        Me.InputSoundPowerLevel.CommentID = ""
        Me.InputSoundPowerLevel.CommentImage = Nothing
        Me.InputSoundPowerLevel.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.InputSoundPowerLevel.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.InputSoundPowerLevel.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.InputSoundPowerLevel.InputWidth = 50!
        Me.InputSoundPowerLevel.LabelID = "Flow noise Max."
        Me.InputSoundPowerLevel.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.InputSoundPowerLevel.LabelWidth = 150!
        Me.InputSoundPowerLevel.Location = New System.Drawing.Point(8, 62)
        Me.InputSoundPowerLevel.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.InputSoundPowerLevel.MaxValue = 65.0R
        Me.InputSoundPowerLevel.MinimumSize = New System.Drawing.Size(0, 23)
        Me.InputSoundPowerLevel.MinValue = 0R
        Me.InputSoundPowerLevel.Name = "InputSoundPowerLevel"
        Me.InputSoundPowerLevel.RangeWidth = 70!
        Me.InputSoundPowerLevel.Size = New System.Drawing.Size(358, 23)
        Me.InputSoundPowerLevel.SpezChar = ""
        Me.InputSoundPowerLevel.StandardValues = Nothing
        Me.InputSoundPowerLevel.StandardValuesExclusive = False
        Me.InputSoundPowerLevel.TabIndex = 6
        Me.InputSoundPowerLevel.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.InputSoundPowerLevel.Tooltip = ""
        Me.InputSoundPowerLevel.Unit = Tools.Interchange.clsUnits.eUnit.Db
        Me.InputSoundPowerLevel.UnitWidth = 50!
        '
        'InputAirVelocity
        '
        Me.InputAirVelocity.CommentID = ""
        Me.InputAirVelocity.CommentImage = Nothing
        Me.InputAirVelocity.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.InputAirVelocity.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.InputAirVelocity.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.InputAirVelocity.InputWidth = 50!
        Me.InputAirVelocity.LabelID = "Air velocity Max."
        Me.InputAirVelocity.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.InputAirVelocity.LabelWidth = 150!
        Me.InputAirVelocity.Location = New System.Drawing.Point(8, 35)
        Me.InputAirVelocity.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.InputAirVelocity.MaxValue = 20.0R
        Me.InputAirVelocity.MinimumSize = New System.Drawing.Size(0, 23)
        Me.InputAirVelocity.MinValue = 0R
        Me.InputAirVelocity.Name = "InputAirVelocity"
        Me.InputAirVelocity.RangeWidth = 75!
        Me.InputAirVelocity.Size = New System.Drawing.Size(358, 23)
        Me.InputAirVelocity.SpezChar = ""
        Me.InputAirVelocity.StandardValues = Nothing
        Me.InputAirVelocity.StandardValuesExclusive = False
        Me.InputAirVelocity.TabIndex = 5
        Me.InputAirVelocity.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.InputAirVelocity.Tooltip = ""
        Me.InputAirVelocity.Unit = Tools.Interchange.clsUnits.eUnit.MeterPerSecond
        Me.InputAirVelocity.UnitWidth = 50!
        '
        'InputVolumeflow
        '
        Me.InputVolumeflow.CommentID = ""
        Me.InputVolumeflow.CommentImage = Nothing
        Me.InputVolumeflow.CommentImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
        Me.InputVolumeflow.ExtendedRangeMax = CType(Nothing, Boolean?)
        Me.InputVolumeflow.ExtendedRangeMin = CType(Nothing, Boolean?)
        Me.InputVolumeflow.InputWidth = 50!
        Me.InputVolumeflow.LabelID = "Volumeflow"
        Me.InputVolumeflow.LabelMargin = New System.Windows.Forms.Padding(0, 3, 0, 4)
        Me.InputVolumeflow.LabelWidth = 150!
        Me.InputVolumeflow.Location = New System.Drawing.Point(8, 8)
        Me.InputVolumeflow.MaximumSize = New System.Drawing.Size(10000, 23)
        Me.InputVolumeflow.MaxValue = 140000.0R
        Me.InputVolumeflow.MinimumSize = New System.Drawing.Size(0, 23)
        Me.InputVolumeflow.MinValue = 0R
        Me.InputVolumeflow.Name = "InputVolumeflow"
        Me.InputVolumeflow.RangeWidth = 70!
        Me.InputVolumeflow.Size = New System.Drawing.Size(358, 23)
        Me.InputVolumeflow.SpezChar = ""
        Me.InputVolumeflow.StandardValues = Nothing
        Me.InputVolumeflow.StandardValuesExclusive = False
        Me.InputVolumeflow.TabIndex = 4
        Me.InputVolumeflow.TextInputBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.InputVolumeflow.Tooltip = ""
        Me.InputVolumeflow.Unit = Tools.Interchange.clsUnits.eUnit.m3_h
        Me.InputVolumeflow.UnitWidth = 50!
        '
        'lcgrpAerodynamicData
        '
        Me.lcgrpAerodynamicData.CustomizationFormText = "LayoutControlGroup2"
        Me.lcgrpAerodynamicData.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.lcgrpAerodynamicData.GroupBordersVisible = False
        Me.lcgrpAerodynamicData.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.lciVolumeFlow, Me.lciAirVelocity, Me.lciSoundPowerLevel, Me.lciAirPressureDrop})
        Me.lcgrpAerodynamicData.Location = New System.Drawing.Point(0, 0)
        Me.lcgrpAerodynamicData.Name = "lcgrpAerodynamicData"
        Me.lcgrpAerodynamicData.Padding = New DevExpress.XtraLayout.Utils.Padding(6, 6, 6, 6)
        Me.lcgrpAerodynamicData.Size = New System.Drawing.Size(374, 169)
        Me.lcgrpAerodynamicData.Text = "lcgrpAerodynamicData"
        Me.lcgrpAerodynamicData.TextVisible = False
        '
        'lciVolumeFlow
        '
        Me.lciVolumeFlow.Control = Me.InputVolumeflow
        Me.lciVolumeFlow.CustomizationFormText = "LayoutControlItem8"
        Me.lciVolumeFlow.Location = New System.Drawing.Point(0, 0)
        Me.lciVolumeFlow.Name = "lciVolumeFlow"
        Me.lciVolumeFlow.Size = New System.Drawing.Size(362, 27)
        Me.lciVolumeFlow.Text = "lciVolumeFlow"
        Me.lciVolumeFlow.TextSize = New System.Drawing.Size(0, 0)
        Me.lciVolumeFlow.TextToControlDistance = 0
        Me.lciVolumeFlow.TextVisible = False
        '
        'lciAirVelocity
        '
        Me.lciAirVelocity.Control = Me.InputAirVelocity
        Me.lciAirVelocity.CustomizationFormText = "LayoutControlItem9"
        Me.lciAirVelocity.Location = New System.Drawing.Point(0, 27)
        Me.lciAirVelocity.Name = "lciAirVelocity"
        Me.lciAirVelocity.Size = New System.Drawing.Size(362, 27)
        Me.lciAirVelocity.Text = "lciAirVelocity"
        Me.lciAirVelocity.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAirVelocity.TextToControlDistance = 0
        Me.lciAirVelocity.TextVisible = False
        '
        'lciSoundPowerLevel
        '
        Me.lciSoundPowerLevel.Control = Me.InputSoundPowerLevel
        Me.lciSoundPowerLevel.CustomizationFormText = "LayoutControlItem10"
        Me.lciSoundPowerLevel.Location = New System.Drawing.Point(0, 54)
        Me.lciSoundPowerLevel.Name = "lciSoundPowerLevel"
        Me.lciSoundPowerLevel.Size = New System.Drawing.Size(362, 27)
        Me.lciSoundPowerLevel.Text = "lciSoundPowerLevel"
        Me.lciSoundPowerLevel.TextSize = New System.Drawing.Size(0, 0)
        Me.lciSoundPowerLevel.TextToControlDistance = 0
        Me.lciSoundPowerLevel.TextVisible = False
        '
        'lciAirPressureDrop
        '
        Me.lciAirPressureDrop.Control = Me.InputAirPressureDrop
        Me.lciAirPressureDrop.CustomizationFormText = "LayoutControlItem11"
        Me.lciAirPressureDrop.Location = New System.Drawing.Point(0, 81)
        Me.lciAirPressureDrop.Name = "lciAirPressureDrop"
        Me.lciAirPressureDrop.Size = New System.Drawing.Size(362, 76)
        Me.lciAirPressureDrop.Text = "lciAirPressureDrop"
        Me.lciAirPressureDrop.TextSize = New System.Drawing.Size(0, 0)
        Me.lciAirPressureDrop.TextToControlDistance = 0
        Me.lciAirPressureDrop.TextVisible = False
        '
        'AerodynamicPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpAerodynamicData)
        Me.Name = "AerodynamicPanel"
        Me.Size = New System.Drawing.Size(378, 192)
        CType(Me.grpAerodynamicData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAerodynamicData.ResumeLayout(False)
        CType(Me.lcAerodynamicData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.lcAerodynamicData.ResumeLayout(False)
        CType(Me.lcgrpAerodynamicData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciVolumeFlow, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAirVelocity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciSoundPowerLevel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lciAirPressureDrop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
