' Holds the acoustic data panel and its shared data object, and sets the group and label captions
' through the translating service.
Imports CommonServiceLocator

Namespace AWSPassive.LayoutComponents
Public Class AirWaterSystemsExtAcousticControl
    Public Property AirWaterSystemsExtData As Data.AirWaterSystemsExtData

    Public Sub AcousticControlInitialization()
        Dim translator As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        'Name von grp Akustik einlesen
        grpAcousticData.Text = translator.Translate("")
        lblAcousticData.Text = translator.Translate("")
    End Sub
End Class
End Namespace
