' Fills duct-installation data for UCA order codes from a stored record found by variant and
' nominal size. RefreshData copies the cell-frame counts from the record, takes the casing depth
' from the record's own nominal size and sets fixed border, edge and brace values. The data is
' left unchanged for another data type or a missing part, and a missing record throws.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces


Public Class UCARefresherTask
    Inherits FilterRefresherTask

    Private Const SupportedSerie As String = "UCA"

    Private Const SeriePartKey As String = "01"
    Private Const SizePartKey As String = "02"

    Private Const VarianteOptionKey As String = "01"
    Private Const NominalSizeOptionKey As String = "01"

    Public Overrides Function CanDealWith(serie As String) As Boolean
        Return serie = SupportedSerie
    End Function

    Public Overrides Sub RefreshData(ByVal data As FilterExtData)
        Dim dataInstallation = TryCast(data, DuctInstallationData)
        If dataInstallation Is Nothing Then Return

        Dim ordercode As IOrderCode = data.OrderCode

        If ordercode.Serie = SupportedSerie Then
            Dim partSerie = ordercode.GetPart(SeriePartKey)
            If Not partSerie Is Nothing Then
                Dim partSize = ordercode.GetPart(SizePartKey)
                If Not partSize Is Nothing Then
                    Dim serieVariante = partSerie.GetOption(VarianteOptionKey).CurrentSignature.SignaturKey
                    Dim size As String = partSize.GetOption(NominalSizeOptionKey).CurrentSignature.SignaturKey

                    Dim dataFilter = ServiceLocator.Current.GetInstance(Of IFilter_UCARepository)().GetFilterData(serieVariante, size)
                    If dataFilter Is Nothing Then
                        Throw (New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Variante: '{1}', Size: '{2}'", SupportedSerie, serieVariante, size)))
                    End If

                    ' The third 'x'-separated segment of the stored nominal size is the depth, so
                    ' "610x610x292" gives 292. CSng parses it with the current culture and throws
                    ' on non-numeric text.
                    dataInstallation.CasingDepth = CSng(dataFilter.NominalSize.Split("x"c)(2))
                    dataInstallation.CasingBorder = 100
                    dataInstallation.EdgeLength = 305
                    dataInstallation.Brace = 5

                    dataInstallation.CellFrameHorizontal = dataFilter.Horizontal
                    dataInstallation.CellFrameVertical = dataFilter.Vertical
                    ' HasTopLeftOrigin is False here, whereas the DCA task sets it True.
                    dataInstallation.HasTopLeftOrigin = False
                End If
            End If
        End If
    End Sub
End Class
