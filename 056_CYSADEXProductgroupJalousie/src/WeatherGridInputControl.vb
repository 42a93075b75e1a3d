' Converts between air volume flow and air velocity through a weather grid's face area, and
' relabels the velocity input. Both conversions take size, split direction and a per-series frame
' value from the current JalousieData and pass them to WeatherGridTechnicalData.CalculateFaceArea,
' so the two conversions are exact inverses.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.ProductData.Extensions
Imports CYSADEX.Productgroup.Jalousie.Data
Imports CYSADEX.Services.UI
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Extensions
Imports CYSADEX.Services.UI.Models
Imports CommonServiceLocator
Imports CYSADEX.Productgroup.Jalousie.Data.Extensions
Imports CYSADEX.Services.UI.Extensions
Imports CYSADEX.Productgroup.Jalousie.Extensions
Imports DevExpress.XtraLayout


Public Class WeatherGridInputControl
    Inherits JalousieInputControl

    ''' <summary>
    ''' Base setup runs first, and then the check box reuses the translated velocity label.
    ''' </summary>
    Protected Overrides Sub InitializeControls()
        MyBase.InitializeControls()

        Dim translate = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
        airVelocityInputControl.LabelID = translate.Translate("Upstream Velocity filter_WG")
        airVelocityCheckEdit.Text = airVelocityInputControl.LabelID
    End Sub

    ''' <summary>
    ''' The net factor is 3.6/3600 = 1/1000, so a volume flow of 2000 over a face area of 0.5 gives
    ''' 2000*3.6/(3600*0.5) = 4.
    ''' </summary>
    Protected Overrides Function GetAirVelocityByAirVolumeflow(volumeflow As Double) As Double
        ' Without grid data there is no area, so 0 is reported instead of dividing.
        If Me.JalousieData Is Nothing Then
            Return 0
        End If

        Dim volumeflow_m3_per_hour As Double = volumeflow * 3.6
        Dim totalframewidth = GetToterRahmenInMeter(Me.JalousieData.OrderCode.Serie)
        Dim gridHeight As Integer = Me.JalousieData.GetHeight()
        Dim gridWidth As Integer = Me.JalousieData.GetWidth()
        Dim direction = Me.JalousieData.SplitDirection
        Dim fArea = WeatherGridTechnicalData.CalculateFaceArea(gridWidth, gridHeight, totalframewidth, direction)
        Return volumeflow_m3_per_hour / (3600 * fArea)
    End Function
    ''' <summary>
    ''' This is the inverse of GetAirVelocityByAirVolumeflow: velocity 4 over area 0.5 gives
    ''' 4*0.5*3600/3.6 = 2000.
    ''' </summary>
    Protected Overrides Function GetAirVolumeflowByAirVelocity(velocity As Double) As Double
        If Me.JalousieData Is Nothing Then
            Return 0
        End If

        Dim totalframewidth = GetToterRahmenInMeter(Me.JalousieData.OrderCode.Serie)
        Dim gridHeight As Integer = Me.JalousieData.GetHeight()
        Dim gridWidth As Integer = Me.JalousieData.GetWidth()
        Dim direction = Me.JalousieData.SplitDirection
        Dim fArea = WeatherGridTechnicalData.CalculateFaceArea(gridWidth, gridHeight, totalframewidth, direction)
        Return (velocity * fArea * 3600) / 3.6
    End Function

    ''' <summary>
    ''' Gives the frame value per series for the face-area calculation; any series other than WG or
    ''' WGK throws, and that exception passes out of both conversions.
    ''' </summary>
    Private Function GetToterRahmenInMeter(Serie As String) As Double
        Select Case Serie
            Case "WG"
                Return 82.5
            Case "WGK"
                Return 25.0
            Case Else
                Throw New NotSupportedException($"Serie {Serie} nicht unterstützt ({NameOf(GetToterRahmenInMeter)})")
        End Select
    End Function
End Class
