' Checks that a KSF duct-installation order code has matching filter data. It reads the size
' option, splits it into three integers and asks the KSF filter repository for a record, throwing
' when none exists. Other data types, other series, and order codes lacking the series or size
' part are ignored without error.
Imports CommonServiceLocator
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class KSFRefresherTask
    Inherits FilterRefresherTask

    Const supportedSerie As String = "KSF"

    Const seriePartKey As String = "01"
    Const sizePartKey As String = "02"
    Const sizeOptionKey As String = "01"


    Public Overrides Function CanDealWith(serie As String) As Boolean
        Return serie = supportedSerie
    End Function


    Public Overrides Sub RefreshData(data As FilterExtData)

        If TypeOf data Is DuctInstallationData Then

            Dim orderCode = data.OrderCode
            Dim serie = orderCode.Serie

            If serie <> supportedSerie Then
                Exit Sub
            End If

            Dim seriePart = orderCode.GetPart(seriePartKey)
            If seriePart Is Nothing Then
                Exit Sub
            End If

            Dim sizePart = orderCode.GetPart(sizePartKey)
            If sizePart Is Nothing Then
                Exit Sub
            End If

            Dim size = sizePart.GetOption(sizeOptionKey).CurrentSignature.SignaturKey
            ' The size key must have at least three "x"-separated numeric parts, so "500x600x300"
            ' gives x=500, y=600 and t=300. Fewer parts throw IndexOutOfRangeException, and a
            ' non-numeric part throws InvalidCastException.
            Dim x = CInt(size.Split("x"c)(0))
            Dim y = CInt(size.Split("x"c)(1))
            Dim t = CInt(size.Split("x"c)(2))

            Dim filterData = ServiceLocator.Current.GetInstance(Of IFilter_KSFRepository)().GetFilterData(x, y, t)

            If filterData Is Nothing Then
                Throw New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Size: '{1}'",  supportedSerie, size))
            End If
        End If
    End Sub

End Class
