' Turns an alert code into long or short user text. On every read it resolves the translating
' service through the service locator and translates a fixed English phrase for that code.
Imports CommonServiceLocator
Imports CYSADEX.Core

Public Module SilencersAlerts
    Public Enum eAlerts
        OK
        AirVelocity2High
        ''' <summary>
        ''' AirVelocityMin has the same underlying value as AirVelocity2High, so both names select
        ''' the too-high texts.
        ''' </summary>
        AirVelocityMin = AirVelocity2High
    End Enum

    Public ReadOnly Property LongAlert(ByVal nAlert As eAlerts) As String
        Get
            Dim sToReturn As String = ""
            ' Codes outside the listed cases skip the service and return an empty string.
            Select Case nAlert
                Case eAlerts.OK
                    sToReturn = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("")
                Case eAlerts.AirVelocity2High
                    sToReturn = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("The air velocity is too high. Decrease the air volume flow rate or increase the height or the width of the product.")
            End Select
            Return sToReturn
        End Get
    End Property

    Public ReadOnly Property ShortAlert(ByVal nAlert As eAlerts) As String
        Get
            Dim sToReturn As String = ""
            Select Case nAlert
                Case eAlerts.OK
                    sToReturn = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("%1 Alerts")
                Case eAlerts.AirVelocity2High
                    sToReturn = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Air velocity is too high.")
            End Select
            Return sToReturn
        End Get
    End Property
End Module
