' Lets a user edit min/max ranges for duct air velocity, differential pressure and sound power
' level, kept in step with JalousieData and a grid controller. Initialize fills the six input
' controls from JalousieData, applies the decimal precision for the current unit system, and
' subscribes to each control's Validated event. When a validated value differs from the stored
' one, the handler passes it to GridController, copies all six control values back into
' JalousieData through UpdateData(False), and raises RangeInputDataChanged. After every
' UpdateData, UpdateRanges bounds each min control by the stored max and each max control by the
' stored min. JalousieData must be set before Initialize; if it is Nothing, the control is
' disabled.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.Jalousie.Data
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange
Public Class RangeInputControl

#Region "ClassMemberAttributes"
    ''' <summary>
    ''' Backing store for the edited product data; while Nothing, UpdateData does nothing and
    ''' InitializeControls disables the control.
    ''' </summary>
    Private _JalousieData As BaseProductData
    Public Property JalousieData As BaseProductData
        Get
            Return Me._JalousieData
        End Get
        Set(value As BaseProductData)
            Me._JalousieData = value
        End Set
    End Property
#End Region ' ClassMemberAttributes

#Region "Events"
    ''' <summary>
    ''' Raised only after a changed value has reached GridController and has been copied back into
    ''' JalousieData, so subscribers read the new range.
    ''' </summary>
    Public Event RangeInputDataChanged As EventHandler
#End Region 'Events

#Region "Methods"

    ''' <summary>
    ''' Receives each changed min or max value; it is used without a null check, so it must be set
    ''' before a user can change a field.
    ''' </summary>
    Private _GridController As IBaseTechnicalDataControllerNG
    Public Property GridController As IBaseTechnicalDataControllerNG
        Get
            Return Me._GridController
        End Get
        Set(value As IBaseTechnicalDataControllerNG)
            Me._GridController = value
        End Set
    End Property


    ''' <summary>
    ''' Controls are filled first, then handlers are removed and re-added; RemoveHandler on a
    ''' delegate that was never added does nothing, so this keeps one subscription per handler even
    ''' if Initialize runs again.
    ''' </summary>
    Public Sub Initialize()
        InitializeControls()
        RemoveEventHandler()
        AddEventHandler()
    End Sub


    ''' <summary>
    ''' Only the three min controls get a LabelID; the Min./Max. column labels are translated
    ''' through the located ITranslatingService.
    ''' </summary>
    Private Sub InitializeControls()
        If JalousieData Is Nothing Then
            Me.Enabled = False
            Exit Sub
        End If

        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        minAirVelocityInputControl.LabelID = "Duct air velocity"
        minAirPressureDropInputControl.LabelID = "Differential pressure"
        minSoundPowerLevelInputControl.LabelID = "Sound power level"
        minLabel.Text = ts.Translate("Min.")
        maxLabel.Text = ts.Translate("Max.")
        ' Writes the stored ranges into the controls and sets their bounds, so the first display
        ' matches JalousieData.
        UpdateData(True)
    End Sub

    ''' <summary>
    ''' Subscribes one handler per input control; it must stay paired with RemoveEventHandler so
    ''' that the two lists always name the same six handlers.
    ''' </summary>
    Private Sub AddEventHandler()
        AddHandler minAirVelocityInputControl.Validated, AddressOf MinAirVelocityInputControlValidated
        AddHandler maxAirVelocityInputControl.Validated, AddressOf MaxAirVelocityInputControlValidated
        AddHandler minAirPressureDropInputControl.Validated, AddressOf MinAirPressureDropInputControlValidated
        AddHandler maxAirPressureDropInputControl.Validated, AddressOf MaxAirPressureDropInputControlValidated
        AddHandler minSoundPowerLevelInputControl.Validated, AddressOf MinSoundPowerLevelInputControlValidated
        AddHandler maxSoundPowerLevelInputControl.Validated, AddressOf MaxSoundPowerLevelInputControlValidated
    End Sub

    ''' <summary>
    ''' Detaches the same six handlers so that values can be written into the controls without any
    ''' handler running.
    ''' </summary>
    Private Sub RemoveEventHandler()
        RemoveHandler minAirVelocityInputControl.Validated, AddressOf MinAirVelocityInputControlValidated
        RemoveHandler maxAirVelocityInputControl.Validated, AddressOf MaxAirVelocityInputControlValidated
        RemoveHandler minAirPressureDropInputControl.Validated, AddressOf MinAirPressureDropInputControlValidated
        RemoveHandler maxAirPressureDropInputControl.Validated, AddressOf MaxAirPressureDropInputControlValidated
        RemoveHandler minSoundPowerLevelInputControl.Validated, AddressOf MinSoundPowerLevelInputControlValidated
        RemoveHandler maxSoundPowerLevelInputControl.Validated, AddressOf MaxSoundPowerLevelInputControlValidated
    End Sub

    ''' <summary>
    ''' With True, data flows from JalousieData to the controls; with False, it flows from the
    ''' controls to JalousieData. In both cases the bounds are recomputed afterwards.
    ''' </summary>
    Public Overloads Sub UpdateData(writeToControl As Boolean)
        If JalousieData IsNot Nothing Then
            ' Precision is applied before any value is read or written, so a unit change made in
            ' the settings takes effect on the next update.
            Call adaptInternalValues()

            If writeToControl Then
                ' Set Data to control
                RemoveEventHandler()
                ' The handlers are detached around these six assignments so that filling the
                ' controls cannot be taken for a user edit.
                minAirVelocityInputControl.InternalValue = JalousieData.RangeAirVelocity.MinValue
                maxAirVelocityInputControl.InternalValue = JalousieData.RangeAirVelocity.MaxValue
                minAirPressureDropInputControl.InternalValue = JalousieData.RangeAirPressureDrop.MinValue
                maxAirPressureDropInputControl.InternalValue = JalousieData.RangeAirPressureDrop.MaxValue
                minSoundPowerLevelInputControl.InternalValue = JalousieData.RangeSoundPowerLevel.MinValue
                maxSoundPowerLevelInputControl.InternalValue = JalousieData.RangeSoundPowerLevel.MaxValue
                AddEventHandler()
            Else
                ' Get Data from Control
                ' Hack: wegen rundung muss die Daten gespeichert werden, sonst kann z.B. der Wert 75 Db(a) nicht in der Rangebox eingegeben werden,
                ' da der Wert dieses Control nicht mit dem Ursprungsdaten übereinimmt (75 = 74.87654567). Somit wäre das Control immer im Modus Modified, 
                ' und deshalb kann zwischen Grid und Rangebox gesprungen werden, ohne Daten dazwischen zu ändern.
                JalousieData.RangeAirVelocity.MinValue = minAirVelocityInputControl.InternalValue
                JalousieData.RangeAirVelocity.MaxValue = maxAirVelocityInputControl.InternalValue
                JalousieData.RangeAirPressureDrop.MinValue = minAirPressureDropInputControl.InternalValue
                JalousieData.RangeAirPressureDrop.MaxValue = maxAirPressureDropInputControl.InternalValue
                JalousieData.RangeSoundPowerLevel.MinValue = minSoundPowerLevelInputControl.InternalValue
                JalousieData.RangeSoundPowerLevel.MaxValue = maxSoundPowerLevelInputControl.InternalValue
            End If
            ' Runs after either direction because the min and max bounds depend on the values just
            ' stored.
            Call UpdateRanges()
        End If
    End Sub

    ''' <summary>
    ''' Reads the unit settings on every call, builds clsUnits from the unit-system shortcut, and
    ''' gives each pair of min and max controls the precision for its quantity.
    ''' </summary>
    Private Sub adaptInternalValues()
        ' 22621: Precision position must be adopt by changed Unit in Tab Settings
        Dim ss As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim unitSettings As SettingsUnitsData = ss.GetSettings(Of SettingsUnitsData)()
        Dim clsUnit As New clsUnits(unitSettings.SystemOfUnitsShortCut)
        Me.minAirVelocityInputControl.CustomDecimalPrecision = clsUnit.Precision(clsUnits.eUnit.Velocity_m_s)
        Me.maxAirVelocityInputControl.CustomDecimalPrecision = clsUnit.Precision(clsUnits.eUnit.Velocity_m_s)
        Me.minAirPressureDropInputControl.CustomDecimalPrecision = clsUnit.Precision(clsUnits.eUnit.Pressure_Pa)
        Me.maxAirPressureDropInputControl.CustomDecimalPrecision = clsUnit.Precision(clsUnits.eUnit.Pressure_Pa)
        Me.minSoundPowerLevelInputControl.CustomDecimalPrecision = clsUnit.Precision(clsUnits.eUnit.Pressure_dbA)
        Me.maxSoundPowerLevelInputControl.CustomDecimalPrecision = clsUnit.Precision(clsUnits.eUnit.Pressure_dbA)
    End Sub
    ''' <summary>
    ''' Compares the control value with the stored min using the IsEqual extension with argument 2,
    ''' so leaving the field without a real change neither calls the grid controller nor raises the
    ''' event.
    ''' </summary>
    Private Sub MinAirVelocityInputControlValidated(sender As System.Object, e As System.EventArgs)
        Dim actValue As Double = JalousieData.RangeAirVelocity.MinValue
        If Not minAirVelocityInputControl.InternalValue.IsEqual(actValue, 2) Then
            ' The grid is updated before the data is copied back, so the grid receives the value
            ' as the control holds it.
            GridController.SetDuctVelocityMin(minAirVelocityInputControl.InternalValue)
            ' Cell mit Textwert nach Änderung inkl. Unit einfärben
            UpdateData(False) ' tricky! Real value (unrounded) must be set to BMA
            ' The event follows UpdateData(False), so JalousieData and the bounds are already
            ' current when listeners run.
            RaiseEvent RangeInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the min velocity handler, for the stored max, using SetDuctVelocityMax.
    ''' </summary>
    Private Sub MaxAirVelocityInputControlValidated(sender As System.Object, e As System.EventArgs)
        Dim actValue As Double = JalousieData.RangeAirVelocity.MaxValue
        If Not maxAirVelocityInputControl.InternalValue.IsEqual(actValue, 2) Then
            GridController.SetDuctVelocityMax(maxAirVelocityInputControl.InternalValue)
            ' Cell mit Textwert nach Änderung inkl. Unit einfärben
            UpdateData(False) ' tricky! Real value (unrounded) must be set to BMA
            RaiseEvent RangeInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Same flow for the min differential pressure, using SetPressureDropMin.
    ''' </summary>
    Private Sub MinAirPressureDropInputControlValidated(sender As System.Object, e As System.EventArgs)
        Dim actValue As Double = JalousieData.RangeAirPressureDrop.MinValue
        If Not minAirPressureDropInputControl.InternalValue.IsEqual(actValue, 2) Then
            GridController.SetPressureDropMin(minAirPressureDropInputControl.InternalValue)
            ' Cell mit Textwert nach Änderung inkl. Unit einfärben
            UpdateData(False) ' tricky! Real value (unrounded) must be set to BMA
            RaiseEvent RangeInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Same flow for the max differential pressure, using SetPressureDropMax.
    ''' </summary>
    Private Sub MaxAirPressureDropInputControlValidated(sender As System.Object, e As System.EventArgs)
        Dim actValue As Double = JalousieData.RangeAirPressureDrop.MaxValue
        If Not maxAirPressureDropInputControl.InternalValue.IsEqual(actValue, 2) Then
            GridController.SetPressureDropMax(maxAirPressureDropInputControl.InternalValue)
            ' Cell mit Textwert nach Änderung inkl. Unit einfärben
            UpdateData(False) ' tricky! Real value (unrounded) must be set to BMA
            RaiseEvent RangeInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Same flow for the min sound power level, using SetSoundPowerLevelMin.
    ''' </summary>
    Private Sub MinSoundPowerLevelInputControlValidated(sender As System.Object, e As System.EventArgs)
        Dim actValue As Double = JalousieData.RangeSoundPowerLevel.MinValue
        If Not minSoundPowerLevelInputControl.InternalValue.IsEqual(actValue, 2) Then
            GridController.SetSoundPowerLevelMin(minSoundPowerLevelInputControl.InternalValue)
            ' Cell mit Textwert nach Änderung inkl. Unit einfärben
            UpdateData(False) ' tricky! Real value (unrounded) must be set to BMA
            RaiseEvent RangeInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Same flow for the max sound power level, using SetSoundPowerLevelMax.
    ''' </summary>
    Private Sub MaxSoundPowerLevelInputControlValidated(sender As System.Object, e As System.EventArgs)
        Dim actValue As Double = JalousieData.RangeSoundPowerLevel.MaxValue
        If Not maxSoundPowerLevelInputControl.InternalValue.IsEqual(actValue, 2) Then
            GridController.SetSoundPowerLevelMax(maxSoundPowerLevelInputControl.InternalValue)
            ' Cell mit Textwert nach Änderung inkl. Unit einfärben
            UpdateData(False) ' tricky! Real value (unrounded) must be set to BMA
            RaiseEvent RangeInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub
#End Region ' Methods

    ''' <summary>
    ''' Cross-links each pair so that a min cannot exceed the stored max and a max cannot fall below
    ''' the stored min. The upper bound of the max controls is not set here.
    ''' </summary>
    Private Sub UpdateRanges()
        Dim ss As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)
        Dim generalSettings As SettingsUnitsData = ss.GetSettings(Of SettingsUnitsData)(Nothing)
        Dim clsUnit As New clsUnits(generalSettings.SystemOfUnitsShortCut)
        ' Min controls get a fixed lower bound of zero.
        minAirVelocityInputControl.MinValue = 0
        minAirPressureDropInputControl.MinValue = 0
        minSoundPowerLevelInputControl.MinValue = 0

        ' For example, with a stored air velocity range of 1 to 5, the min control accepts 0 up to
        ' clsUnit.Value(5, Velocity_m_s).
        minAirVelocityInputControl.MaxValue = clsUnit.Value(JalousieData.RangeAirVelocity.MaxValue, clsUnits.eUnit.Velocity_m_s)
        minAirPressureDropInputControl.MaxValue = clsUnit.Value(JalousieData.RangeAirPressureDrop.MaxValue, clsUnits.eUnit.Pressure_Pa)
        minSoundPowerLevelInputControl.MaxValue = clsUnit.Value(JalousieData.RangeSoundPowerLevel.MaxValue, clsUnits.eUnit.Pressure_dbA)

        ' With the same range, the max control's lower bound becomes clsUnit.Value(1,
        ' Velocity_m_s).
        maxAirVelocityInputControl.MinValue = clsUnit.Value(JalousieData.RangeAirVelocity.MinValue, clsUnits.eUnit.Velocity_m_s)
        maxAirPressureDropInputControl.MinValue = clsUnit.Value(JalousieData.RangeAirPressureDrop.MinValue, clsUnits.eUnit.Pressure_Pa)
        maxSoundPowerLevelInputControl.MinValue = clsUnit.Value(JalousieData.RangeSoundPowerLevel.MinValue, clsUnits.eUnit.Pressure_dbA)
    End Sub

End Class
