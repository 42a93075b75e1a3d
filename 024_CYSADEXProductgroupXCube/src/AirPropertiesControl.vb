' Edits the supply and extract air temperature and relative humidity of one air-properties record,
' which must be either the summer or the winter properties of the attached XCube air data.
' Initialize disables the control when that link is missing; otherwise it loads the record into
' the four input controls, wires their Validated events, subscribes to language-change
' notifications and translates the labels. Each Validated handler writes its input back into the
' shared record and raises the change event only when the value differs. UpdateData copies between
' record and inputs in either direction, so both properties must be assigned before Initialize is
' called.
Imports CYSADEX.Productgroup.XCube.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core
Imports CommonServiceLocator

Public Class AirPropertiesControl

#Region "Events"

    ''' <summary>
    ''' Raised after a validated input has changed the record; the sender is this control and the
    ''' arguments are those of the Validated event.
    ''' </summary>
    Public Event XCubeAirPropertiesDataChanged As EventHandler

#End Region

#Region "Properties"

    Public Property XCubeData As XCubeData

    Public Property XCubeAirPropertiesData As XCubeAirPropertiesData

#End Region

#Region "Initialise"

    ''' <summary>
    ''' InitializeControls may already attach handlers through UpdateData, and AddEventHandler then
    ''' removes and re-adds them, so each stays attached once. Nothing is passed to UpdateLanguage
    ''' because it never reads the message.
    ''' </summary>
    Public Sub Initialize()

        InitializeControls()
        AddEventHandler()
        UpdateLanguage(Nothing)

    End Sub


    Private Sub InitializeControls()

        ' A disabled control still gets its handlers and labels, since Initialize goes on after
        ' this method returns.
        If XCubeData Is Nothing OrElse XCubeData.XCubeAirData Is Nothing OrElse XCubeAirPropertiesData Is Nothing Then
            Me.Enabled = False
            Return

        ElseIf Not XCubeData.XCubeAirData.SummerAirProperties.Equals(XCubeAirPropertiesData) AndAlso Not XCubeData.XCubeAirData.WinterAirProperties.Equals(XCubeAirPropertiesData) Then
            Me.Enabled = False
            Return

        End If

        UpdateData(True)

    End Sub

    Private Sub AddEventHandler()

        ' Removing first keeps repeated calls from Initialize and UpdateData from attaching a
        ' handler twice, which would store the value and raise the change event twice per edit.
        RemoveEventHandler()

        AddHandler extractAirTemperatureInputControl.Validated, AddressOf ExtractAirTemperatureInputControlValidated
        AddHandler extractAirHumidityInputControl.Validated, AddressOf ExtractAirHumidityInputControlValidated
        AddHandler supplyAirTemperatureInputControl.Validated, AddressOf SupplyAirTemperatureInputControlValidated
        AddHandler supplyAirHumidityInputControl.Validated, AddressOf SupplyAirHumidityInputControlValidated

        ServiceLocator.Current.GetInstance(Of Core.INotificationService).AddSubscriber(Of Core.LanguageChangedMessage)(AddressOf UpdateLanguage)

    End Sub

    Private Sub RemoveEventHandler()

        RemoveHandler extractAirTemperatureInputControl.Validated, AddressOf ExtractAirTemperatureInputControlValidated
        RemoveHandler extractAirHumidityInputControl.Validated, AddressOf ExtractAirHumidityInputControlValidated
        RemoveHandler supplyAirTemperatureInputControl.Validated, AddressOf SupplyAirTemperatureInputControlValidated
        RemoveHandler supplyAirHumidityInputControl.Validated, AddressOf SupplyAirHumidityInputControlValidated

        ServiceLocator.Current.GetInstance(Of Core.INotificationService).RemoveSubscriber(Me)

    End Sub

    Public Sub UpdateLanguage(message As LanguageChangedMessage)

        Dim translatingService As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        temperatureLabelControl.Text = translatingService.Translate("Temperature")
        humidityLabelControl.Text = translatingService.Translate("Rel. humidity")
        lblSupplyAir.Text = translatingService.Translate("Supply air")
        lblExtractAir.Text = translatingService.Translate("Extract air")

    End Sub

    Public Sub UpdateSystemOfUnits()


    End Sub

    Private Sub ExtractAirTemperatureInputControlValidated(sender As Object, e As EventArgs)

        Dim tValue As Double = XCubeAirPropertiesData.ExtractAirTemperature

        ' Compared with IsEqual at 2, so re-validating an untouched field, or one whose change
        ' IsEqual treats as equal, leaves the record alone and raises nothing.
        If extractAirTemperatureInputControl.InternalValue.IsEqual(tValue, 2) = False Then

            XCubeAirPropertiesData.ExtractAirTemperature = extractAirTemperatureInputControl.InternalValue
            RaiseEvent XCubeAirPropertiesDataChanged(Me, e)
        End If

    End Sub

    Private Sub ExtractAirHumidityInputControlValidated(sender As Object, e As EventArgs)

        Dim fValue As Double = XCubeAirPropertiesData.ExtractAirHumidity

        If extractAirHumidityInputControl.InternalValue.IsEqual(fValue, 2) = False Then

            XCubeAirPropertiesData.ExtractAirHumidity = extractAirHumidityInputControl.InternalValue
            RaiseEvent XCubeAirPropertiesDataChanged(Me, e)
        End If

    End Sub

    Private Sub SupplyAirTemperatureInputControlValidated(sender As Object, e As EventArgs)

        Dim tValue As Double = XCubeAirPropertiesData.SupplyAirTemperature

        If supplyAirTemperatureInputControl.InternalValue.IsEqual(tValue, 2) = False Then

            XCubeAirPropertiesData.SupplyAirTemperature = supplyAirTemperatureInputControl.InternalValue
            RaiseEvent XCubeAirPropertiesDataChanged(Me, e)
        End If

    End Sub

    Private Sub SupplyAirHumidityInputControlValidated(sender As Object, e As EventArgs)

        Dim fValue As Double = XCubeAirPropertiesData.SupplyAirHumidity

        If supplyAirHumidityInputControl.InternalValue.IsEqual(fValue, 2) = False Then

            XCubeAirPropertiesData.SupplyAirHumidity = supplyAirHumidityInputControl.InternalValue
            RaiseEvent XCubeAirPropertiesDataChanged(Me, e)

        End If

    End Sub

    ''' <summary>
    ''' True loads the record into the inputs; False stores the inputs into the record without
    ''' comparing values or raising the change event.
    ''' </summary>
    Public Sub UpdateData(writeToControl As Boolean)

        Dim airPropertiesData As XCubeAirPropertiesData = Me.XCubeAirPropertiesData

        If writeToControl = True Then

            ' The handlers are detached while values are loaded and re-attached afterwards, which
            ' also renews the language subscription.
            RemoveEventHandler()

            Me.extractAirTemperatureInputControl.InternalValue = airPropertiesData.ExtractAirTemperature
            Me.extractAirHumidityInputControl.InternalValue = airPropertiesData.ExtractAirHumidity
            Me.supplyAirTemperatureInputControl.InternalValue = airPropertiesData.SupplyAirTemperature
            Me.supplyAirHumidityInputControl.InternalValue = airPropertiesData.SupplyAirHumidity

            AddEventHandler()

        Else

            ' Writes all four values unconditionally, so callers that need change notification
            ' must raise it themselves.
            airPropertiesData.ExtractAirTemperature = Me.extractAirTemperatureInputControl.InternalValue
            airPropertiesData.ExtractAirHumidity = Me.extractAirHumidityInputControl.InternalValue
            airPropertiesData.SupplyAirTemperature = Me.supplyAirTemperatureInputControl.InternalValue
            airPropertiesData.SupplyAirHumidity = Me.supplyAirHumidityInputControl.InternalValue

        End If

    End Sub

#End Region

End Class
