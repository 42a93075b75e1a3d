' Creates weather-grid modules and product data for the Jalousie framework under the plug-in name
' "WG". The product data is built from an order code. Its velocity limits and threshold ranges
' come from the settings set picked by the order code's series, and its starting volume flow is
' derived from the default velocity and the face area. The two conversion helpers invert each
' other over the same face area, which depends on a series-specific frame value.
Imports CYSADEX.Productgroup.Jalousie.Data

''' <summary>
''' Provider for Jalousie product.
''' </summary>
Public Class WeatherGridProvider
    Inherits JalousieProvider

#Region "Constructor"

    Public Sub New()
        ' WeatherGridModule builds a WeatherGridPage only for this plug-in name.
        PlugInName = "WG"
    End Sub

#End Region

#Region "DEOProvider implementation"

#Region "GetModulByData"
    ''' <summary>
    ''' Each call creates and initializes a new module; modules are not reused.
    ''' </summary>
    Public Overrides Function GetModulByData(ByVal data As CYSADEX.Core.Model.Positions.IProductData) As CYSADEX.Core.Services.UI.ICysadexModule
        Dim module1 As New WeatherGridModule
        module1.Initialize(data)
        Return module1
    End Function

    Public Overrides Function GetModulByOrderCode(ByVal orderCode As CYSADEX.Core.Model.Positions.ICode) As CYSADEX.Core.Services.UI.ICysadexModule
        Dim module1 As New WeatherGridModule
        module1.Initialize(orderCode)
        Return module1

    End Function

    ''' <summary>
    ''' Returns the data given a orderCode
    ''' </summary>
    ''' <param name="code">The order code created</param>
    Public Overrides Function GetDataByOrderCode(ByVal code As CYSADEX.Core.Model.Positions.ICode) As CYSADEX.Core.Model.Positions.IProductData
        Return CreateProductData(code)
    End Function


#End Region

#End Region


    Protected Overrides Function CreateProductData(orderCode As Core.Model.Positions.ICode) As Core.Model.Positions.IProductData
        ' An empty or null plug-in name falls back to "WG" before the data is built.
        If String.IsNullOrEmpty(PlugInName) Then PlugInName = "WG"
        Dim settingsData = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService).GetSettings(Of SettingsData)(Nothing)
        Dim transforms = settingsData.SettingsSets
        ' The settings set is chosen by the enum that eJalousieHelper maps from the order code's
        ' series.
        Dim transform = transforms(eJalousieHelper.GetEnumBySeries(orderCode.Serie))

        Dim gridData As New WeatherGridData(orderCode, PlugInName)

        Dim height As Integer = gridData.GetHeight
        Dim width As Integer = gridData.GetWidth

        gridData.AirVelocity.MinValue = transform.UpstreamVelocityMin
        gridData.AirVelocity.MaxValue = transform.UpstreamVelocityMax
        gridData.AirVelocity.Value = transform.UpstreamVelocityDef

        ' New data starts with volume flow as the valid input. The volume flow is derived from the
        ' default velocity with no split.
        gridData.IsAirVolumeflowValid = True
        gridData.AirVolumeflow.MinValue = 0
        ' The upper bound works out to 3600 / 0.324 ≈ 11111.1.
        gridData.AirVolumeflow.MaxValue = 3600 / 0.324
        gridData.AirVolumeflow.Value = GetAirVolumeflowByAirVelocity(orderCode.Serie, gridData.AirVelocity.Value, height, width, SplitDirection.NoSplit)

        gridData.RangeAirVelocity.MinValue = transform.UpstreamVelocityMin
        gridData.RangeAirVelocity.MaxValue = transform.UpstreamVelocityMax

        gridData.RangeAirPressureDrop.MinValue = transform.PressureDropMin
        gridData.RangeAirPressureDrop.MaxValue = transform.PressureDropMax

        gridData.RangeSoundPowerLevel.MinValue = transform.SoundPowerLevelMin
        gridData.RangeSoundPowerLevel.MaxValue = transform.SoundPowerLevelMax

        Return gridData
    End Function
    Protected Function GetAirVolumeflowByAirVelocity(Serie As String, velocity As Double, height As Double, width As Double, splitDirection As SplitDirection) As Double
        Dim rahmenSizeInM = GetToterRahmenInMiliMeter(Serie)
        Dim faceArea = Data.WeatherGridTechnicalData.CalculateFaceArea(width, height, rahmenSizeInM, splitDirection)
        ' Worked example: a velocity of 2 and a face area of 0.5 give (2 × 0.5 × 3600) / 3.6 =
        ' 1000.
        Return (velocity * faceArea * 3600) / 3.6
    End Function
    Protected Overloads Function GetAirVelocityByAirVolumeflow(serie As String, volumeflow As Double, height As Double, width As Double, splitDirection As SplitDirection) As Double
        Dim AirVolumeflowInM3PerSecond = (volumeflow * 3.6)
        Dim rahmenSizeInM = GetToterRahmenInMiliMeter(serie)
        Dim faceArea = Data.WeatherGridTechnicalData.CalculateFaceArea(width, height, rahmenSizeInM, splitDirection)
        ' This inverts the method above. Taking volume flow 1000 and face area 0.5 gives (1000 ×
        ' 3.6) / (3600 × 0.5) = 2. A face area of zero leads to a division by zero.
        Return AirVolumeflowInM3PerSecond / (3600 * faceArea)
    End Function
    Private Function GetToterRahmenInMiliMeter(serie As String) As Double
        ' Only series "WG" (82.5) and "WGK" (25) are known. Any other series throws
        ' NotSupportedException, and that exception propagates out of CreateProductData.
        Select Case serie
            Case "WG"
                Return 82.5
            Case "WGK"
                Return 25
            Case Else
                Throw New NotSupportedException("Serie not supported")
        End Select
    End Function

End Class
