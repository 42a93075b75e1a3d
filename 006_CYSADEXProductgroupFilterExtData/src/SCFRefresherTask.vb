' Fills wall-installation cell-frame data for SCF order codes from a stored filter record chosen
' by variant, width, height, depth and clamping depth. The variant and clamping depth come from
' the series part, and the size comes from the size part. Both parts must exist, or the data stays
' unchanged. A missing record throws before any field is written.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class SCFRefresherTask
    Inherits FilterRefresherTask

    Private Const SupportedSerie As String = "SCF"

    Private Const SeriePartKey As String = "01"
    Private Const VarianteOptionKey As String = "01"
    ''' <summary>
    ''' This is an option key inside the series part. It has the same text as SizePartKey but is
    ''' used at a different level, so the two do not clash.
    ''' </summary>
    Private Const ClaimingDepthKey As String = "02"

    Private Const SizePartKey As String = "02"

    Private Const NominalSizeOptionKey As String = "01"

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
                    Dim serieVariante = partSerie.GetOption(VarianteOptionKey).CurrentSignature.SignaturKey
                    Dim serieClaimingdeph = partSerie.GetOption(ClaimingDepthKey).CurrentSignature.SignaturKey
                    Dim size As String = partSize.GetOption(NominalSizeOptionKey).CurrentSignature.SignaturKey

                    ' "600x300x150" gives h = 600, w = 300 and d = 150. A non-numeric segment
                    ' stays 0, and a key with fewer than three segments throws.
                    Dim w = 0
                    Integer.TryParse(size.Split("x"c)(1), w)
                    Dim h = 0
                    Integer.TryParse(size.Split("x"c)(0), h)
                    Dim d = 0
                    Integer.TryParse(size.Split("x"c)(2), d)

                    ' The clamping-depth key is parsed the same way and falls back to 0, while the
                    ' variant is passed to the repository as text.
                    Dim c = 0
                    Integer.TryParse(serieClaimingdeph, c)

                    Dim dataFilter = ServiceLocator.Current.GetInstance(Of IFilter_SCFRepository)().GetFilterData(serieVariante, w, h, d, c)
                    If dataFilter Is Nothing Then
                        Throw (New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Variante: '{1}', Size: '{2}'", SupportedSerie, serieVariante, size)))
                    End If


                    dataInstallation.Weight = Convert.ToDouble(dataFilter.Gewicht)
                    dataInstallation.Height = Convert.ToDouble(dataFilter.Hoehe)
                    dataInstallation.Width = Convert.ToDouble(dataFilter.Breite)
                    dataInstallation.Depth = Convert.ToDouble(dataFilter.Tiefe)
                    dataInstallation.ClampingDepth = Convert.ToInt32(dataFilter.Spanntiefe)
                End If
            End If
        End If
    End Sub
End Class
