' Fills wall-installation cell-frame data for TFM order codes from a stored record found by width
' and height alone. Unlike the other cell-frame tasks, it needs only the size part and reads a
' two-segment key. It copies outer and filter dimensions, the A, B, L and M values and the
' diameter.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class TFMRefresherTask
    Inherits FilterRefresherTask

    Private Const SupportedSerie As String = "TFM"

    Private Const SizePartKey As String = "02"

    Private Const NominalSizeOptionKey As String = "01"

    Public Overrides Function CanDealWith(serie As String) As Boolean
        Return serie = SupportedSerie
    End Function

    Public Overrides Sub RefreshData(ByVal data As FilterExtData)
        Dim dataInstallation = TryCast(data, CellFrameForWallInstallationData)
        ' Data of any other type is ignored, and without a size part nothing changes.
        If dataInstallation Is Nothing Then Return

        Dim ordercode As IOrderCode = data.OrderCode

        If ordercode.Serie = SupportedSerie Then
            Dim partSize = ordercode.GetPart(SizePartKey)
            If partSize IsNot Nothing Then


                Dim size As String = partSize.GetOption(NominalSizeOptionKey).CurrentSignature.SignaturKey

                ' Here the key reads width x height, so "600x300" gives w = 600 and h = 300.
                ' Non-numeric segments stay 0, and a key without an 'x' makes the second index
                ' throw.
                Dim w = 0
                Integer.TryParse(size.Split("x"c)(0), w)
                Dim h = 0
                Integer.TryParse(size.Split("x"c)(1), h)

                Dim dataFilter = ServiceLocator.Current.GetInstance(Of IFilter_TFMRepository)().GetFilterData(w, h)
                If dataFilter Is Nothing Then
                    Throw (New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Size: '{1}'", SupportedSerie, size)))
                End If

                dataInstallation.Weight = Convert.ToDouble(dataFilter.Gewicht)
                dataInstallation.Height = Convert.ToDouble(dataFilter.Hoehe)
                dataInstallation.Width = Convert.ToDouble(dataFilter.Breite)

                ' Filter dimensions are stored separately from the outer ones, with two separate
                ' filter depths.
                dataInstallation.HeightFilter = Convert.ToDouble(dataFilter.HoeheFilter)
                dataInstallation.WidthFilter = Convert.ToDouble(dataFilter.BreiteFilter)
                dataInstallation.DepthFilter1 = Convert.ToDouble(dataFilter.TiefeFilter1)
                dataInstallation.DepthFilter2 = Convert.ToDouble(dataFilter.TiefeFilter2)

                dataInstallation.A = Convert.ToInt32(dataFilter.A)
                dataInstallation.B = Convert.ToInt32(dataFilter.B)
                dataInstallation.L = Convert.ToInt32(dataFilter.L)
                dataInstallation.M = Convert.ToInt32(dataFilter.M)

                dataInstallation.Diameter = Convert.ToInt32(dataFilter.Durchmesser)
            End If
        End If
    End Sub

End Class
