' Maps each air/water system alert code to two translated texts: a long advisory message and a
' short label. Each property resolves the translation service from the global service locator on
' every read, picks a fixed English source string with Select Case and passes it to Translate.
' Both properties switch on the same enum, so a new alert needs a case in each of them. Any value
' with no matching case yields an empty string.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Extensions

Public Module AirWaterSystemsAlerts

    ''' <summary>
    ''' Values are numbered explicitly, with 0 meaning no alert.
    ''' </summary>
    Public Enum eAlerts
        AWS_OK = 0

        AWS_AirVelocity2Low = 1
        AWS_DewPoint = 2
        AWS_WaterVolumeflow2High = 3
        AWS_WaterTemperaturdiffence2Low = 4
        AWS_WaterVolumeflow2Low = 5
        AWS_WaterTemperaturdiffence2High = 6
        ''' <summary>
        ''' Low2 and High2 differ from the plain Low and High alerts only in their long text, which
        ''' also states the effect on the water volume flow rate.
        ''' </summary>
        AWS_WaterTemperaturdiffence2Low2 = 7
        AWS_WaterTemperaturdiffence2High2 = 8
        AWS_AirVelocity2High = 9
        AWS_AirVolumeflow2Low = 10
        AWS_AirRoomTemparature2Low = 11

    End Enum
    ''' <summary>
    ''' Returns the full advice text for an alert. The translator is looked up fresh on each read,
    ''' with no caching, so a service must be registered before the first call.
    ''' </summary>
    Public ReadOnly Property LongAlert(ByVal nAlert As eAlerts) As String

        Get
            Dim oTranslator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            ' This default is kept for enum values that match no case, for example an integer such
            ' as 12 cast to eAlerts.
            LongAlert = ""

            Select Case nAlert
                Case eAlerts.AWS_OK : LongAlert = oTranslator.Translate("")
                Case eAlerts.AWS_AirVelocity2Low : LongAlert = oTranslator.Translate("The effektiv air velocity at the nozzles is to low. Increase the air volume flow rate, select a shorter diffuser or a smaller nozzle.")
                ' The {0} placeholder is returned untouched, so the caller must fill in the
                ' required minimum flow temperature, for example with String.Format.
                Case eAlerts.AWS_DewPoint : LongAlert = oTranslator.Translate("The water flow temperature is less than the air dew point temperature. There is a risk of condensation forming on the heat exchanger. Increase the water flow temperature to at least {0}.")
                Case eAlerts.AWS_WaterVolumeflow2High : LongAlert = oTranslator.Translate("The water volume flow is too high. Decrease the volume flow.")
                Case eAlerts.AWS_WaterTemperaturdiffence2Low : LongAlert = oTranslator.Translate("The temperature difference between water flow temperature and water return temperature is to low. Increase the difference.")
                Case eAlerts.AWS_WaterVolumeflow2Low : LongAlert = oTranslator.Translate("The water volume flow rate is to low. Increase the flow rate.")
                Case eAlerts.AWS_WaterTemperaturdiffence2High : LongAlert = oTranslator.Translate("The temperature difference between water flow temperature and water return temperature is to high. Decrease the difference.")
                Case eAlerts.AWS_WaterTemperaturdiffence2Low2 : LongAlert = oTranslator.Translate("The temperature difference between water flow temperature and water return temperature is to low. This cause in a to high water volume flow rate. Increase the difference.")
                Case eAlerts.AWS_WaterTemperaturdiffence2High2 : LongAlert = oTranslator.Translate("The temperature difference between water flow temperature and water return temperature is to high. This cause in a to low water volume flow rate. Decrease the difference.")
                Case eAlerts.AWS_AirVelocity2High : LongAlert = oTranslator.Translate("The effektiv air velocity at the nozzles is to high. Decrease the air volume flow rate, select a longer diffuser or a larger nozzle.")
                Case eAlerts.AWS_AirVolumeflow2Low : LongAlert = oTranslator.Translate("The air volume flow rate is to low. Increase the flow rate or select a shorter diffuser.")
                Case eAlerts.AWS_AirRoomTemparature2Low : LongAlert = oTranslator.Translate("The temperature difference between room air temperature and water flow temperature is to low. Increase the difference.")
            End Select

        End Get
    End Property
    ''' <summary>
    ''' Returns a brief label for an alert. Several alerts share a label: 1 and 9, 3 and 5, and 4,
    ''' 6, 7 and 8. The label therefore does not show whether a value is too high or too low, and
    ''' only LongAlert makes that distinction.
    ''' </summary>
    Public ReadOnly Property ShortAlert(ByVal nAlert As eAlerts) As String

        Get
            Dim oTranslator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

            ShortAlert = ""

            Select Case nAlert
                ' The %1 token is not replaced here, so the caller must substitute the alert count
                ' into the translated text.
                Case eAlerts.AWS_OK : ShortAlert = oTranslator.Translate("%1 Alerts")
                Case eAlerts.AWS_AirVelocity2Low : ShortAlert = oTranslator.Translate("veff Nozzles")
                Case eAlerts.AWS_DewPoint : ShortAlert = oTranslator.Translate("Dew point")
                Case eAlerts.AWS_WaterVolumeflow2High : ShortAlert = oTranslator.Translate("Water volume flow rate")
                Case eAlerts.AWS_WaterTemperaturdiffence2Low : ShortAlert = oTranslator.Translate("Temperature flow/return")
                Case eAlerts.AWS_WaterVolumeflow2Low : ShortAlert = oTranslator.Translate("Water volume flow rate")
                Case eAlerts.AWS_WaterTemperaturdiffence2High : ShortAlert = oTranslator.Translate("Temperature flow/return")
                Case eAlerts.AWS_WaterTemperaturdiffence2Low2 : ShortAlert = oTranslator.Translate("Temperature flow/return")
                Case eAlerts.AWS_WaterTemperaturdiffence2High2 : ShortAlert = oTranslator.Translate("Temperature flow/return")
                Case eAlerts.AWS_AirVelocity2High : ShortAlert = oTranslator.Translate("veff Nozzles")
                Case eAlerts.AWS_AirVolumeflow2Low : ShortAlert = oTranslator.Translate("Air volume flow rate")
                Case eAlerts.AWS_AirRoomTemparature2Low : ShortAlert = oTranslator.Translate("Room air temperature")

            End Select

        End Get
    End Property

End Module
