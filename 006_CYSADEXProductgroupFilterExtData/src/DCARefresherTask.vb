' Fills duct-installation data for DCA order codes from stored filter records. A caller first asks
' CanDealWith with a series string, then passes the data object to RefreshData. RefreshData reads
' the nominal-size key from the order code and fetches the matching record through the service
' locator. It then copies the casing depth and cell-frame counts onto the data, along with fixed
' border, edge and brace values.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces


Public Class DCARefresherTask
    Inherits FilterRefresherTask

    Private Const SupportedSerie As String = "DCA"

    Private Const SeriePartKey As String = "01"
    Private Const SizePartKey As String = "02"

    Private Const VarianteOptionKey As String = "01"
    Private Const NominalSizeOptionKey As String = "01"

    ''' <summary>
    ''' Returns true only for the series this task handles, so a dispatcher can pick this task
    ''' before calling RefreshData.
    ''' </summary>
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
                    Dim size As String = partSize.GetOption(NominalSizeOptionKey).CurrentSignature.SignaturKey

                    Dim dataFilter = ServiceLocator.Current.GetInstance(Of IFilter_UCARepository)().GetFilterData(SupportedSerie, size)
                    If dataFilter Is Nothing Then
                        Throw (New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Serie: '{1}', Size: '{2}'", SupportedSerie, SupportedSerie, size)))
                    End If


                    ' Casing depth is the third 'x'-separated segment of the record's nominal
                    ' size, so "610x610x292" gives 292. CSng parses it with the current culture,
                    ' and a value with fewer than three segments makes the index throw.
                    dataInstallation.CasingDepth = CSng(dataFilter.NominalSize.Split("x"c)(2))
                    dataInstallation.CasingBorder = 180
                    dataInstallation.EdgeLength = 312
                    dataInstallation.Brace = 0

                    dataInstallation.CellFrameHorizontal = dataFilter.Horizontal
                    dataInstallation.CellFrameVertical = dataFilter.Vertical
                    dataInstallation.HasTopLeftOrigin = True
                End If
            End If
        End If
    End Sub
End Class
