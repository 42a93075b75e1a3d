Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange
Imports CommonServiceLocator

''' <summary>
''' UserControl for PerformanceData
''' </summary>
Partial Public Class PerformanceDataControl

#Region " Public Methods "

    ''' <summary>
    ''' Eventhandler that is triggered on changing PerformanceData
    ''' </summary>
    Public Event PerformanceDataChanged As EventHandler

    ''' <summary>
    ''' Gets or sets Value in Room air temperature
    ''' </summary>
    ''' <value>Value</value>
    ''' <returns>Value in Room air temperature</returns>
    Public Property RoomAirTemperatureCooling() As Double
        Get
            ' The designer limits this input to 19 to 27 through MinValue and MaxValue. The
            ' heating room air input uses the same range.
            Return roomAirTemperatureInputControl.InternalValue
        End Get
        Set(ByVal Value As Double)
            roomAirTemperatureInputControl.InternalValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Value in Room air temperature
    ''' </summary>
    ''' <value>Value</value>
    ''' <returns>Value in Room air temperature</returns>
    Public Property RoomAirTemperatureHeating() As Double
        Get
            Return roomAirHeatingInputControl.InternalValue
        End Get
        Set(ByVal Value As Double)
            roomAirHeatingInputControl.InternalValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Value in Primärluft temperature
    ''' </summary>
    ''' <value>Value</value>
    ''' <returns>Value in Primärluft temperature</returns>
    Public Property PrimaryAirTemperatureCooling() As Double
        Get
            ' The designer range is 12 to 24. The heating primary air input allows only 19 to 24.
            Return primaryAirTemperatureInputControl.InternalValue
        End Get
        Set(ByVal Value As Double)
            primaryAirTemperatureInputControl.InternalValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Value in Primärluft temperature
    ''' </summary>
    ''' <value>Value</value>
    ''' <returns>Value in Primärluft temperature</returns>
    Public Property PrimaryAirTemperatureHeating() As Double
        Get
            Return primaryAirHeatingInputControl.InternalValue
        End Get
        Set(ByVal Value As Double)
            primaryAirHeatingInputControl.InternalValue = Value
        End Set
    End Property


    ''' <summary>
    ''' Gets or sets Value in WaterFlowTemperature
    ''' </summary>
    ''' <value>Value</value>
    ''' <returns>Value in WaterFlowTemperature</returns>
    Public Property WaterFlowTemperatureCooling() As Double
        Get
            ' The designer range is 10 to 20. The heating water flow input allows 35 to 90, so the
            ' two ranges do not overlap.
            Return waterFlowTemperatureInputControl.InternalValue
        End Get
        Set(ByVal Value As Double)
            waterFlowTemperatureInputControl.InternalValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Value in WaterFlowTemperature
    ''' </summary>
    ''' <value>Value</value>
    ''' <returns>Value in WaterFlowTemperature</returns>
    Public Property WaterFlowTemperatureHeating() As Double
        Get
            Return waterFlowHeatingInputControl.InternalValue
        End Get
        Set(ByVal Value As Double)
            waterFlowHeatingInputControl.InternalValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Value in TotalThermalCapacity
    ''' </summary>
    ''' <value>Value</value>
    ''' <returns>Value in TotalThermalCapacity</returns>
    Public Property TotalThermalCapacityCooling() As Double
        Get
            ' The designer range is 30 to 150, the same as the heating capacity input.
            Return totalThermalCapacityInputControl.InternalValue
        End Get
        Set(ByVal Value As Double)
            totalThermalCapacityInputControl.InternalValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Value in TotalThermalCapacity
    ''' </summary>
    ''' <value>Value</value>
    ''' <returns>Value in TotalThermalCapacity</returns>
    Public Property TotalThermalCapacityHeating() As Double
        Get
            Return totalThermalCapacityHeatingInputControl.InternalValue
        End Get
        Set(ByVal Value As Double)
            totalThermalCapacityHeatingInputControl.InternalValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Value in Humidity
    ''' </summary>
    ''' <value></value>
    ''' <returns>Value in Humidity</returns>
    Public Property Humidity() As Double
        Get
            ' The designer range is 25 to 75. There is no separate heating humidity input.
            Return humidityInputControl.InternalValue
        End Get
        Set(ByVal Value As Double)
            humidityInputControl.InternalValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets Status of Heating and Cooling
    ''' Heating = True means heating
    ''' Heating = False means cooling
    ''' </summary>
    ''' <value>
    ''' Heating = True means heating
    ''' Heating = False means cooling
    ''' </value>
    ''' <returns>
    ''' Heating = True means heating
    ''' Heating = False means cooling
    ''' </returns>
    Public Property Heating() As Boolean
        Get
            ' CBool turns a Nothing EditValue into False, so an unset check box reads as not
            ' heating.
            Return CBool(OperationHeating.EditValue)
        End Get
        Set(ByVal Value As Boolean)
            ' Assigning a different value raises CheckedChanged. That writes the Heating binding,
            ' toggles the heating inputs and raises PerformanceDataChanged.
            OperationHeating.EditValue = Value
        End Set
    End Property

#End Region
#Region " Private Methods / Properties"

    ''' <summary>
    ''' OnLoadControl
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnLoadControl(ByVal sender As Object,
                               ByVal e As System.EventArgs) _
                           Handles Me.Load
        ' When this is true, Load neither subscribes to language changes nor translates. The
        ' captions and LabelIDs then stay as InitializeComponent set them.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If

        'Eventhandler
        AddEventHandler()

        'Language
        SetLanguage()
    End Sub

    ''' <summary>
    ''' Adds EventHandlers
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddEventHandler()
        'LanguageChanged
        ServiceLocator.Current.GetInstance(Of INotificationService)().AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        _subscribed = True


    End Sub

    ''' <summary>
    ''' Language
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetLanguage()

        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        'groupControl
        groupControl.Text = translatingService.Translate("Performance data")

        ' Only the group text and the check box captions go through Translate here; the inputs get
        ' English keys as LabelID. The four heating inputs keep their designer LabelID and hide
        ' the label (LabelIsVisible = False).
        primaryAirTemperatureInputControl.LabelID = "Primary air temperature"
        waterFlowTemperatureInputControl.LabelID = "Water flow temperature"
        totalThermalCapacityInputControl.LabelID = "Total thermal capacity"
        roomAirTemperatureInputControl.LabelID = "Room air"
        humidityInputControl.LabelID = "Humidity"
        Cooling.Text = translatingService.Translate("Cooling")
        OperationHeating.Text = translatingService.Translate("Heating")

    End Sub

    ''' <summary>
    ''' Updates SystemOfUnits
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateSystemOfUnits()
        ' These repeat the units set in InitializeComponent and must stay in step with them. Both
        ' capacity inputs use Heating as their unit, including the cooling one.
        roomAirHeatingInputControl.Unit = clsUnits.eUnit.Temperature
        waterFlowHeatingInputControl.Unit = clsUnits.eUnit.Temperature
        primaryAirHeatingInputControl.Unit = clsUnits.eUnit.Temperature
        totalThermalCapacityHeatingInputControl.Unit = clsUnits.eUnit.Heating

        humidityInputControl.Unit = clsUnits.eUnit.Humidity

        primaryAirTemperatureInputControl.Unit = clsUnits.eUnit.Temperature
        waterFlowTemperatureInputControl.Unit = clsUnits.eUnit.Temperature
        totalThermalCapacityInputControl.Unit = clsUnits.eUnit.Heating

        roomAirTemperatureInputControl.Unit = clsUnits.eUnit.Temperature
    End Sub

    ''' <summary>
    ''' Validated for RoomAirTemperature
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub roomAirTemperatureInputControl_Validated(sender As Object, e As EventArgs) Handles roomAirTemperatureInputControl.Validated
        ' DataBindings(name) returns Nothing when no binding exists for that property. The host
        ' must bind RoomAirTemperatureCooling before this field is validated, or WriteValue
        ' throws. The value is written before PerformanceDataChanged is raised, so handlers read
        ' the updated source. The other Validated handlers follow the same rule for their own
        ' property names.
        DataBindings("RoomAirTemperatureCooling").WriteValue()

        RaiseEvent PerformanceDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Validated for RoomAirTemperature
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RoomAirTemperatureHeating_Validated(sender As Object, e As EventArgs) Handles roomAirHeatingInputControl.Validated
        DataBindings("RoomAirTemperatureHeating").WriteValue()

        RaiseEvent PerformanceDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Validated for PrimaryAirTemperature
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub primaryAirTemperatureInputControl_Validated(sender As Object, e As EventArgs) Handles primaryAirTemperatureInputControl.Validated
        DataBindings("PrimaryAirTemperatureCooling").WriteValue()

        RaiseEvent PerformanceDataChanged(Me, e)
    End Sub


    ''' <summary>
    ''' Validated for PrimaryAirTemperature
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub primaryAirHeatingInputControl_Validated(sender As Object, e As EventArgs) Handles primaryAirHeatingInputControl.Validated
        DataBindings("PrimaryAirTemperatureHeating").WriteValue()

        RaiseEvent PerformanceDataChanged(Me, e)
    End Sub


    ''' <summary>
    ''' Validated for WaterFlowTemperature
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub waterFlowTemperatureInputControl_Validated(sender As Object, e As EventArgs) Handles waterFlowTemperatureInputControl.Validated
        DataBindings("WaterFlowTemperatureCooling").WriteValue()

        RaiseEvent PerformanceDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Validated for WaterFlowTemperature
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub waterFlowHeatingInputControl_Validated(sender As Object, e As EventArgs) Handles waterFlowHeatingInputControl.Validated
        DataBindings("WaterFlowTemperatureHeating").WriteValue()

        RaiseEvent PerformanceDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Validated for TotalThermalCapacity
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub totalThermalCapacityInputControl_Validated(sender As Object, e As EventArgs) Handles totalThermalCapacityInputControl.Validated
        DataBindings("TotalThermalCapacityCooling").WriteValue()

        RaiseEvent PerformanceDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Validated for TotalThermalCapacity
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub totalThermalCapacityHeatingInputControl_Validated(sender As Object, e As EventArgs) Handles totalThermalCapacityHeatingInputControl.Validated
        DataBindings("TotalThermalCapacityHeating").WriteValue()

        RaiseEvent PerformanceDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Validated for Humidity
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub humidityInputControl_Validated(sender As Object, e As EventArgs) Handles humidityInputControl.Validated
        DataBindings("Humidity").WriteValue()

        RaiseEvent PerformanceDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' CheckedChanged for Heating
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Heating_CheckedChanged(sender As Object, e As EventArgs) Handles OperationHeating.CheckedChanged

        ' Because the setter also lands here, the Heating binding must exist before Heating is
        ' first assigned, not only before a user click.
        DataBindings("Heating").WriteValue()
        ' This handler is the only place the four heating inputs are enabled; the designer starts
        ' them disabled. Both thermal capacity inputs are Visible = False in the designer, so
        ' enabling one does not show it.
        If Heating = True Then
            primaryAirHeatingInputControl.Enabled = True
            waterFlowHeatingInputControl.Enabled = True
            totalThermalCapacityHeatingInputControl.Enabled = True
            roomAirHeatingInputControl.Enabled = True
        Else
            primaryAirHeatingInputControl.Enabled = False
            waterFlowHeatingInputControl.Enabled = False
            totalThermalCapacityHeatingInputControl.Enabled = False
            roomAirHeatingInputControl.Enabled = False
        End If

        RaiseEvent PerformanceDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' OnLanguageChanged
    ''' </summary>
    ''' <param name="message"></param>
    ''' <remarks></remarks>
    Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        SetLanguage()
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        ' InitializeComponent never assigns components, so it is Nothing at this point. Without
        ' this line the Add below would throw, and Dispose would skip components.Dispose.
        If (components Is Nothing) Then components = New System.ComponentModel.Container()

        ' Registers OnDisposing with components. Dispose disposes components only when disposing
        ' is True.
        components.Add(New DisposerComponent(AddressOf OnDisposing))
    End Sub

    Private _subscribed As Boolean

    Private Sub OnDisposing(disposing As Boolean)
        ' Undoes the AddSubscriber call in AddEventHandler, only where Load has subscribed.
        If _subscribed Then
            ServiceLocator.Current.GetInstance(Of INotificationService)().RemoveSubscriber(Me)
            _subscribed = False
        End If
    End Sub


#End Region

End Class
