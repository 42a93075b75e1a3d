' Fills wall-installation cell-frame data for MP order codes from a stored filter record, copying
' weight, outer dimensions and the cartridge count. The record is found by the integer width,
' height and depth parsed from the order code's nominal-size key. A missing record throws
' InvalidOperationException before any field is changed.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class MPRefresherTask
    Inherits FilterRefresherTask

    Private Const SupportedSerie As String = "MP"

    Private Const SeriePartKey As String = "01"
    Private Const SizePartKey As String = "02"

    Private Const NominalSizeOptionKey As String = "01"

    Public Overrides Function CanDealWith(serie As String) As Boolean
        Return serie = SupportedSerie
    End Function

    Public Overrides Sub RefreshData(ByVal data As FilterExtData)
        ' Only cell-frame wall data is filled; data of any other type is ignored.
        Dim dataInstallation = TryCast(data, CellFrameForWallInstallationData)
        If dataInstallation Is Nothing Then Return

        Dim ordercode As IOrderCode = data.OrderCode

        If ordercode.Serie = SupportedSerie Then
            Dim partSerie = ordercode.GetPart(SeriePartKey)
            If Not partSerie Is Nothing Then
                Dim partSize = ordercode.GetPart(SizePartKey)
                If Not partSize Is Nothing Then
                    Dim size As String = partSize.GetOption(NominalSizeOptionKey).CurrentSignature.SignaturKey

                    ' Segments are read as height x width x depth, so "900x600x400" yields w =
                    ' 600, h = 900 and d = 400. An unparsable segment becomes 0 and is looked up
                    ' as 0.
                    Dim w = 0
                    Integer.TryParse(size.Split("x"c)(1), w)
                    Dim h = 0
                    Integer.TryParse(size.Split("x"c)(0), h)
                    Dim d = 0
                    Integer.TryParse(size.Split("x"c)(2), d)

                    Dim dataFilter = ServiceLocator.Current.GetInstance(Of IFilter_MPRepository)().GetFilterData(w, h, d)
                    If dataFilter Is Nothing Then
                        Throw (New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Size: '{1}'", SupportedSerie, size)))
                    End If

                    dataInstallation.Weight = Convert.ToDouble(dataFilter.Gewicht)
                    dataInstallation.Height = Convert.ToDouble(dataFilter.Hoehe)
                    dataInstallation.Width = Convert.ToDouble(dataFilter.Breite)
                    dataInstallation.Depth = Convert.ToDouble(dataFilter.Tiefe)
                    dataInstallation.CartridgeCount = Convert.ToInt32(dataFilter.AnzahlPatronen)
                End If
            End If
        End If
    End Sub
End Class
