' Hosts a drop-down that combines a pre-heater register panel, a heater/cooler panel and an
' air-properties display, all bound to one shared XCubeData instance. Initialize must run after
' XCubeData is set: it hands the data to both panels, builds captions, wires child events and then
' fills the air-properties controls. Child panel events are re-raised as this control's own events
' with Me as sender. The winter supply-air temperature shown follows the pre-heater outlet
' temperature whenever a pre-heater is selected, and is written back into
' XcubeWRGData.WinterAirProperties.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.XCube.Data
Imports System.Windows.Forms.Control

''' <summary>
''' This is the main control of Vorheizung/Heater/Cooler
''' </summary>
''' <remarks></remarks>
Public Class HeaterCoolerDropDownContent

#Region "Private fields"

    Private _XCubeData As XCubeData

#End Region

#Region "Public Property"

    ''' <summary>
    ''' Must be assigned before Initialize, because InitializeControls reads XCubeHeaterData from it
    ''' and passes the same instance to both panels.
    ''' </summary>
    Public Property XCubeData() As XCubeData
        Get
            Return _XCubeData
        End Get
        Set(ByVal value As XCubeData)
            _XCubeData = value
        End Set
    End Property

#End Region

#Region "Helper method"

    ''' <summary>
    ''' In the development environment the text is returned untranslated; otherwise
    ''' ITranslatingService is resolved from the service locator on every call.
    ''' </summary>
    Private Function Translate(ByVal text As String) As String
        If EnvironmentHelper.InDevelopmentEnvironment Then Return text
        Return ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(text)
    End Function

#End Region


#Region "Events"

    ''' <summary>
    ''' Except ClosePullDownMenu, which keeps the button as sender, these events are raised with
    ''' this control as sender rather than the child panel.
    ''' </summary>
    Public Event PreHeaterDataChanged As EventHandler
    Public Event HeaterDataChanged As EventHandler
    Public Event ChillerDataChanged As EventHandler
    Public Event ClosePullDownMenu As EventHandler
    Public Event WinterAirPropertiesDataChangedByHeaterCooler As EventHandler
    Public Event UpdateCaptionHeaterCooler As EventHandler
    Public Event PreHeaterTypeSelectionChanged As EventHandler
    Public Event PreHeaterDownstreamDataChanged As EventHandler

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Handlers are wired before the panels initialize, so change events raised during panel
    ''' initialization already reach this control.
    ''' </summary>
    Public Sub Initialize()
        InitializeControls()

        AddEventHandler()

        PanelPreHeaterRegister.Initialize()

        PanelHeaterCooler.Initialize()

        PanelAirPropertiesInitialize()
    End Sub

    Private Sub InitializeControls()

        PanelPreHeaterRegister.XCubeData = XCubeData

        With PanelHeaterCooler
            .CoilUsage = CoilUsage.Unknown
            .XCubeData = XCubeData
        End With

        grpPreHeater.Text = $"{Translate("Preheater")} {""}"

        ' Choose is given the selection plus one, so selection 0 picks "Without heater" and 2
        ' picks "Electric heater".
        grpHeaterColer.Text = $"{Translate("Heater")} - {VBLang.Choose(XCubeData.XCubeHeaterData.HeaterTypeSelection + 1, Translate("Without heater"), Translate("Heater PWW"), Translate("Electric heater"), Translate("Heater PWW/Cooler Modul PKW"))}"

        grpAirProperties.Text = Translate("Heat recovery intake temperatures")

        ' Starts disabled; PanelAirPropertiesUpdate later enables it when a pre-heater type other
        ' than without is selected.
        AirPropDDContentHeaterCooler.AirPropertiesWinterControl.supplyAirTemperatureInputControl.Enabled = False

        Height = 65

        ' Pushes the current data into the controls of both panels.
        UpdateData(True)

    End Sub

    Private Sub AddEventHandler()
        'First remove the eventhandler to avoid double adding
        RemoveEventHandler()

        AddHandler PanelPreHeaterRegister.PreHeaterDataChanged, AddressOf OnPreHeaterPropertiesDataChanged
        AddHandler PanelHeaterCooler.HeaterDataChanged, AddressOf OnHeaterPropertiesDataChanged
        ' Validated fires only after the input passes validation on leaving the control, so the
        ' data is updated with accepted values only.
        AddHandler AirPropDDContentHeaterCooler.AirPropertiesWinterControl.supplyAirTemperatureInputControl.Validated, AddressOf OnAirPropertiesDataChanged

    End Sub

    Private Sub RemoveEventHandler()

        RemoveHandler PanelPreHeaterRegister.PreHeaterDataChanged, AddressOf OnPreHeaterPropertiesDataChanged
        RemoveHandler PanelHeaterCooler.HeaterDataChanged, AddressOf OnHeaterPropertiesDataChanged

        RemoveHandler AirPropDDContentHeaterCooler.AirPropertiesWinterControl.supplyAirTemperatureInputControl.Validated, AddressOf OnAirPropertiesDataChanged

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        RaiseEvent ClosePullDownMenu(sender, e)
    End Sub

    ''' <summary>
    ''' Group captions are not refreshed here; they are only built in InitializeControls.
    ''' </summary>
    Public Sub UpdateLanguage()
        PanelPreHeaterRegister.UpdateLanguage()
        PanelHeaterCooler.UpdateLanguage()

        AirPropDDContentHeaterCooler.UpdateLanguage()
    End Sub

    Public Sub UpdateSystemOfUnits()
        PanelPreHeaterRegister.UpdateSystemOfUnits()
        PanelHeaterCooler.UpdateSystemOfUnits()
    End Sub

    ''' <summary>
    ''' The flag is passed unchanged to both panels.
    ''' </summary>
    Public Sub UpdateData(ByVal writeToControl As Boolean)
        PanelPreHeaterRegister.UpdateData(writeToControl)
        PanelHeaterCooler.UpdateData(writeToControl)
    End Sub

    ''' <summary>
    ''' The heater/cooler accessory is set before the pre-heater register accessory.
    ''' </summary>
    Public Sub SetHeaterCoolerAccessory()
        PanelHeaterCooler.SetHeaterCoolerAccessory()
        PanelPreHeaterRegister.SetPreHeaterRegisterAccessory()
    End Sub

    ''' <summary>
    ''' The air-properties refresh follows because the displayed winter supply temperature is taken
    ''' from the pre-heater outlet temperature.
    ''' </summary>
    Friend Sub UpdatePreHeaterUpstreamTemp()
        PanelPreHeaterRegister.UpdatePreHeaterUpstreamTemp()
        PanelAirPropertiesUpdate()
    End Sub

    ''' <summary>
    ''' With updatePreHeater False only the air-properties display is refreshed from the current
    ''' data.
    ''' </summary>
    Friend Sub UpdateAirProperties(ByVal updatePreHeater As Boolean)
        If updatePreHeater Then PanelPreHeaterRegister.UpdatePreHeaterUpstreamTemp()
        PanelAirPropertiesUpdate()
    End Sub

#End Region

#Region "Event methods"

    Private Sub OnHeaterPropertiesDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent HeaterDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' The caption update is raised before the data change so listeners see the new caption first.
    ''' </summary>
    Private Sub OnPreHeaterPropertiesDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent UpdateCaptionHeaterCooler(Me, e)
        RaiseEvent PreHeaterDataChanged(Me, e)
    End Sub

    Private Sub OnChillerPropertiesDataChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PanelHeaterCooler.ChillerDataChanged
        RaiseEvent ChillerDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Called both from the Validated handler and directly from PanelAirPropertiesUpdate, so
    ''' programmatic updates also reach the data without a Validated event.
    ''' </summary>
    Private Sub OnAirPropertiesDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        XCubeData.XcubeWRGData.WinterAirProperties.SupplyAirTemperature = AirPropDDContentHeaterCooler.AirPropertiesWinterControl.supplyAirTemperatureInputControl.InternalValue
    End Sub

    Private Sub OnUpdateCaption(ByVal sender As Object, ByVal e As EventArgs) Handles PanelHeaterCooler.UpdateCaptionHeaterCooler
        RaiseEvent UpdateCaptionHeaterCooler(Me, e)
    End Sub

    Private Sub OnPreHeaterDownstreamDataChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PanelPreHeaterRegister.PreHeaterDownstreamDataChanged
        RaiseEvent PreHeaterDownstreamDataChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Both branches differ only in the Enabled state, which PanelAirPropertiesUpdate sets again
    ''' from the same selection.
    ''' </summary>
    Private Sub OnPreHeaterTypeSelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PanelPreHeaterRegister.PreHeaterTypeSelectionChanged

        If XCubeData.XCubePreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.without Then
            AirPropDDContentHeaterCooler.AirPropertiesWinterControl.supplyAirTemperatureInputControl.Enabled = False
            PanelAirPropertiesUpdate()
            RaiseEvent UpdateCaptionHeaterCooler(Me, e)
            RaiseEvent PreHeaterDataChanged(Me, e)
        Else
            AirPropDDContentHeaterCooler.AirPropertiesWinterControl.supplyAirTemperatureInputControl.Enabled = True
            PanelAirPropertiesUpdate()
            RaiseEvent UpdateCaptionHeaterCooler(Me, e)
            RaiseEvent PreHeaterDataChanged(Me, e)
        End If

    End Sub

    ''' <summary>
    ''' If the data, its air data or either season's properties are missing, both season controls
    ''' are disabled and no values are loaded.
    ''' </summary>
    Private Sub PanelAirPropertiesInitialize()

        If XCubeData Is Nothing OrElse XCubeData.XCubeAirData Is Nothing Then
            AirPropDDContentHeaterCooler.AirPropertiesWinterControl.Enabled = False
            AirPropDDContentHeaterCooler.AirPropertiesSummerControl.Enabled = False
            Exit Sub
        End If

        If XCubeData.XCubeAirData.WinterAirProperties Is Nothing OrElse XCubeData.XCubeAirData.SummerAirProperties Is Nothing Then
            AirPropDDContentHeaterCooler.AirPropertiesWinterControl.Enabled = False
            AirPropDDContentHeaterCooler.AirPropertiesSummerControl.Enabled = False
            Exit Sub
        End If

        With AirPropDDContentHeaterCooler
            .AirPropertiesWinterControl.Enabled = True
            .AirPropertiesSummerControl.Enabled = True

            ' Every summer input is read-only here; in winter only the supply-air temperature
            ' stays editable.
            .AirPropertiesSummerControl.supplyAirTemperatureInputControl.Enabled = False
            .AirPropertiesSummerControl.extractAirTemperatureInputControl.Enabled = False
            .AirPropertiesSummerControl.supplyAirHumidityInputControl.Enabled = False
            .AirPropertiesSummerControl.extractAirHumidityInputControl.Enabled = False

            .AirPropertiesWinterControl.extractAirTemperatureInputControl.Enabled = False
            .AirPropertiesWinterControl.supplyAirHumidityInputControl.Enabled = False
            .AirPropertiesWinterControl.extractAirHumidityInputControl.Enabled = False
        End With

        PanelAirPropertiesUpdate()

    End Sub

    ''' <summary>
    ''' Summer values are copied as stored; the winter supply values depend on the selected
    ''' pre-heater type.
    ''' </summary>
    Private Sub PanelAirPropertiesUpdate()

        If XCubeData Is Nothing Then
            Exit Sub
        End If

        With AirPropDDContentHeaterCooler
            .AirPropertiesSummerControl.supplyAirTemperatureInputControl.InternalValue = XCubeData.XCubeAirData.SummerAirProperties.SupplyAirTemperature
            .AirPropertiesSummerControl.supplyAirHumidityInputControl.InternalValue = XCubeData.XCubeAirData.SummerAirProperties.SupplyAirHumidity
            .AirPropertiesSummerControl.extractAirTemperatureInputControl.InternalValue = XCubeData.XCubeAirData.SummerAirProperties.ExtractAirTemperature
            .AirPropertiesSummerControl.extractAirHumidityInputControl.InternalValue = XCubeData.XCubeAirData.SummerAirProperties.ExtractAirHumidity

            'last value get applied to xcube data and thus updates heating/cooling data on XCubeoffer
            If XCubeData.XCubePreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.without Then
                .AirPropertiesWinterControl.supplyAirTemperatureInputControl.InternalValue = XCubeData.XCubeAirData.WinterAirProperties.SupplyAirTemperature
                .AirPropertiesWinterControl.supplyAirTemperatureInputControl.Enabled = False
            Else
                ' With a pre-heater the supply temperature shown is the pre-heater outlet
                ' temperature, not the stored winter supply temperature.
                .AirPropertiesWinterControl.supplyAirTemperatureInputControl.InternalValue = XCubeData.XCubePreHeaterData.TemperatureOut
                .AirPropertiesWinterControl.supplyAirTemperatureInputControl.Enabled = True
            End If

            ' Writes the just-set winter supply temperature into XcubeWRGData before the humidity
            ' values are filled in.
            OnAirPropertiesDataChanged(Me, EventArgs.Empty)

            ' Shown as stored unless the electric branch below replaces it with a computed value.
            .AirPropertiesWinterControl.supplyAirHumidityInputControl.InternalValue = XCubeData.XCubeAirData.WinterAirProperties.SupplyAirHumidity

            If XCubeData.XCubePreHeaterData.PreHeaterTypeSelection = KindOfHeatRegister.electric Then
                ' The outlet humidity is derived from the pre-heater inlet and outlet temperatures
                ' and the stored winter supply humidity.
                .AirPropertiesWinterControl.supplyAirHumidityInputControl.InternalValue = ElectroCoil.GetAirOutHumidity(XCubeData.XCubePreHeaterData.TemperatureIn,
                                                                              XCubeData.XCubePreHeaterData.TemperatureOut,
                                                                              XCubeData.XCubeAirData.WinterAirProperties.SupplyAirHumidity)

                'has to be done after calling GetAirOutHumidity, because of getting the temparatureIn-Property at this place
                .AirPropertiesWinterControl.supplyAirTemperatureInputControl.InternalValue = XCubeData.XCubePreHeaterData.TemperatureOut
            End If

            ' Extract-air values are never affected by the pre-heater and are copied as stored.
            .AirPropertiesWinterControl.extractAirTemperatureInputControl.InternalValue = XCubeData.XCubeAirData.WinterAirProperties.ExtractAirTemperature
            .AirPropertiesWinterControl.extractAirHumidityInputControl.InternalValue = XCubeData.XCubeAirData.WinterAirProperties.ExtractAirHumidity

        End With

    End Sub

#End Region

End Class
