' Fills wall-installation cell-frame data for TFW order codes from a stored record chosen by front
' diffuser, width, height and casing depth. The front diffuser comes from the series part, and the
' size and casing depth come from the size part, so both parts must be present. The record's
' weight, outer dimensions and filter dimensions are copied onto the data. A missing record throws
' before any field changes.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class TFWRefresherTask
    Inherits FilterRefresherTask

    Private Const SupportedSerie As String = "TFW"

    Private Const SeriePartKey As String = "01"

    ''' <summary>
    ''' This is an option key within the series part, distinct from SizePartKey even though both
    ''' read "02".
    ''' </summary>
    Private Const FrontDiffuserOptionKey As String = "02"

    Private Const SizePartKey As String = "02"

    Private Const NominalSizeOptionKey As String = "01"
    Private Const CasingDepthOptionKey As String = "02"

    Public Overrides Function CanDealWith(serie As String) As Boolean
        Return serie = SupportedSerie
    End Function

    Public Overrides Sub RefreshData(ByVal data As FilterExtData)
        Dim dataInstallation = TryCast(data, CellFrameForWallInstallationData)
        If dataInstallation Is Nothing Then Return

        Dim ordercode As IOrderCode = data.OrderCode

        If ordercode.Serie = SupportedSerie Then
            Dim partSerie = ordercode.GetPart(SeriePartKey)
            If Not partSerie Is Nothing Then

                Dim partSize = ordercode.GetPart(SizePartKey)
                If Not partSize Is Nothing Then
                    Dim frontdurchlass = partSerie.GetOption(FrontDiffuserOptionKey).CurrentSignature.SignaturKey
                    Dim size As String = partSize.GetOption(NominalSizeOptionKey).CurrentSignature.SignaturKey
                    Dim casingDepth As String = partSize.GetOption(CasingDepthOptionKey).CurrentSignature.SignaturKey

                    ' The size key reads height x width, so "600x300" gives h = 600 and w = 300.
                    ' Depth is not in this key but in its own casing-depth option, and non-numeric
                    ' values stay 0.
                    Dim w = 0
                    Integer.TryParse(size.Split("x"c)(1), w)
                    Dim h = 0
                    Integer.TryParse(size.Split("x"c)(0), h)
                    Dim d = 0
                    Integer.TryParse(casingDepth, d)

                    ' The front diffuser key is passed as text, and the three sizes are passed as
                    ' integers.
                    Dim dataFilter = ServiceLocator.Current.GetInstance(Of IFilter_TFWRepository)().GetFilterData(frontdurchlass, w, h, d)
                    If dataFilter Is Nothing Then
                        Throw (New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Frontdurchlass: '{1}', Size: '{2}'", SupportedSerie, frontdurchlass, size)))
                    End If

                    dataInstallation.Weight = Convert.ToDouble(dataFilter.Gewicht)
                    dataInstallation.Height = Convert.ToDouble(dataFilter.Hoehe)
                    dataInstallation.Width = Convert.ToDouble(dataFilter.Breite)
                    dataInstallation.Depth = Convert.ToDouble(dataFilter.Tiefe)

                    dataInstallation.HeightFilter = Convert.ToDouble(dataFilter.HoeheFilter)
                    dataInstallation.WidthFilter = Convert.ToDouble(dataFilter.BreiteFilter)
                    dataInstallation.DepthFilter = Convert.ToDouble(dataFilter.TiefeFilter)
                End If
            End If
        End If
    End Sub
End Class
