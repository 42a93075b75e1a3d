' Builds jalousie modules and their product data from an order code or from existing data.
' CreateProductData reads the settings set for the order code's series and takes its velocity,
' pressure-drop and sound-power ranges and its default velocity from it. It then derives the
' default volume flow from that velocity and the data's width and height. The two helpers convert
' between velocity and volume flow through the cross-section area given in millimetres.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.Jalousie.Data
Imports CYSADEX.Productgroup.Services
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions

Public Class JalousieProvider
    Inherits AbstractModuleProvider

    Public Sub New()
        PlugInName = "JZ-luftdicht"
    End Sub

#Region "IModuleProvider Members"

    Public Overrides Function GetModulByData(ByVal data As IProductData) As ICysadexModule
        Dim module_ As New JalousieModule()
        module_.Initialize(data)
        Return module_
    End Function

    Public Overrides Function GetModulByOrderCode(ByVal orderCode As ICode) As ICysadexModule
        Dim module_ As New JalousieModule()
        module_.Initialize(orderCode)
        Return module_
    End Function

    Public Overrides Function GetDataByOrderCode(ByVal code As ICode) As IProductData
        Return CreateProductData(code)
    End Function

    Protected Overrides Function CreateProductData(ByVal orderCode As ICode) As IProductData

        ' The name is set again here, not only in the constructor, so data created after
        ' PlugInName was cleared still gets a name.
        If String.IsNullOrEmpty(PlugInName) Then
            PlugInName = "JZ-luftdicht"
        End If

        ' The settings set is chosen by the order code's series, so each series gets its own
        ' ranges and defaults.
        Dim settings = ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsData)(Nothing).SettingsSets(eJalousieHelper.GetEnumBySeries(orderCode.Serie))

        'Datenobjekt erzeugen und mit den Default-Werten befuellen
        Dim data = New JalousieData(orderCode, PlugInName)

        Dim height As Integer = data.GetHeight()
        Dim widht As Integer = data.GetWidth()

        data.RangeAirVelocity.MinValue = settings.UpstreamVelocityMin
        data.RangeAirVelocity.MaxValue = settings.UpstreamVelocityMax
        data.AirVelocity.Value = settings.UpstreamVelocityDef
        data.IsAirVolumeflowValid = True

        data.AirVolumeflow.MinValue = 0.0
        data.AirVolumeflow.MaxValue = 40000.0
        data.AirVolumeflow.Value = GetAirVolumeflowByAirVelocity(orderCode.Serie, data.AirVelocity.Value, height, widht)


        data.RangeAirPressureDrop.MinValue = settings.PressureDropMin
        data.RangeAirPressureDrop.MaxValue = settings.PressureDropMax

        data.RangeSoundPowerLevel.MinValue = settings.SoundPowerLevelMin
        data.RangeSoundPowerLevel.MaxValue = settings.SoundPowerLevelMax

        ' First throws if the angle list has no entry with the key "0° Auf".
        data.Angle = AngleFactory.Create().First(Function(x) x.Key = "0° Auf").Value

        Return data

    End Function
    Protected Overridable Function GetAirVelocityByAirVolumeflow(Serie As String, volumeflow As Double, height As Double, width As Double) As Double
        'Beachte: Höhe und Breite sind in Millimeter
        Dim flaeche As Double = CType(height * width, Double) / 1000000
        ' A zero width or height is caught here and throws, rather than letting the division
        ' return infinity.
        If flaeche.IsEqual(0.0, 3) Then
            Throw New DivideByZeroException("Die Fläche darf nicht 0.0 sein.")
        Else
            'Due to conversion between MillimeterSquared and MeterSquared 
            Return volumeflow / (flaeche * 1000)
        End If
    End Function

    Protected Function GetAirVolumeflowByAirVelocity(Serie As String, velocity As Double, height As Double, width As Double) As Double

        '354 JZ-luftdicht-90
        Dim hMeter As Double = height / 1000
        Dim wMeter As Double = width / 1000
        Dim area = wMeter * hMeter
        ' Example: velocity 2, 500 x 400 mm gives area 0.2 m², then 2 * 0.2 * 3600 / 3.6 = 400.
        Return velocity * area * 3600 / 3.6
    End Function

#End Region

End Class
