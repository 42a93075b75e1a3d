' Fills duct-installation data for SIF order codes, whose order code carries the numbers of
' horizontal and vertical cell frames instead of a nominal size. RefreshData converts both numbers
' to the current culture's notation and looks up the stored record by variant and those numbers.
' It then copies the counts, the stored depth and fixed border and edge values onto the data.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class SIFRefresherTask
    Inherits FilterRefresherTask

    Private Const SupportedSerie As String = "SIF"

    Private Const SeriePartKey As String = "01"

    Private Const VarianteOptionKey As String = "01"

    Private Const NumberCellFramesPartKey As String = "02"
    Private Const HorizontalOptionKey As String = "01"
    Private Const VerticalOptionKey As String = "02"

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
                Dim partNumberCellframes = ordercode.GetPart(NumberCellFramesPartKey)
                If Not partNumberCellframes Is Nothing Then

                    ' The key is written with '.' as the decimal separator. Replacing it with the
                    ' current culture's separator lets CDbl, which parses with that culture, read
                    ' it: "1.5" becomes "1,5" in a comma culture and gives 1.5. The repository
                    ' also receives these converted strings.
                    Dim serieHorizontal = partNumberCellframes.GetOption(HorizontalOptionKey).CurrentSignature.SignaturKey.Replace(".", System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator)
                    Dim serieVertical = partNumberCellframes.GetOption(VerticalOptionKey).CurrentSignature.SignaturKey.Replace(".", System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator)

                    Dim serieVariante = partSerie.GetOption(VarianteOptionKey).CurrentSignature.SignaturKey

                    Dim dataFilter = ServiceLocator.Current.GetInstance(Of IFilter_SIFRepository)().GetFilterData(serieVariante, serieHorizontal, serieVertical)
                    If dataFilter Is Nothing Then
                        Throw (New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Variante: '{1}'", SupportedSerie, serieVariante)))
                    End If

                    dataInstallation.CellFrameHorizontal = CDbl(serieHorizontal)
                    dataInstallation.CellFrameVertical = CDbl(serieVertical)

                    ' Only the depth comes from the record; border and edge are set to fixed
                    ' values.
                    dataInstallation.CasingDepth = dataFilter.Tiefe
                    dataInstallation.CasingBorder = 100
                    dataInstallation.EdgeLength = 305
                End If
            End If
        End If
    End Sub

End Class
