' Checks that a KSFS duct-installation order code has matching filter data, looked up in the KSFS
' filter repository by variant and three size numbers. It throws when the repository returns
' nothing. Non-duct data, other series, and order codes missing any needed part are skipped
' silently.
Imports CommonServiceLocator
Imports CYSADEX.Data.DataAccess.Interfaces

Public Class KSFSRefresherTask
    Inherits FilterRefresherTask

    Const SupportedSerie As String = "KSFS"

    Const seriePartKey As String = "01"
    Const sizePartKey As String = "02"
    ''' <summary>
    ''' This shares the key "01" with seriePartKey, so the variant is read from the series part
    ''' itself.
    ''' </summary>
    Const variantPartKey As String = "01"

    Const sizeOptionKey As String = "01"
    Const variantOptionKey As String = "01"


    Public Overrides Function CanDealWith(serie As String) As Boolean
        Return serie = SupportedSerie
    End Function


    Public Overrides Sub RefreshData(data As FilterExtData)

        If TypeOf data Is DuctInstallationData Then

            Dim orderCode = data.OrderCode
            Dim serie = orderCode.Serie

            If serie <> SupportedSerie Then
                Exit Sub
            End If

            Dim seriePart = orderCode.GetPart(seriePartKey)
            If seriePart Is Nothing Then
                Exit Sub
            End If

            Dim variantPart = orderCode.GetPart(variantPartKey)
            If variantPart Is Nothing Then
                Exit Sub
            End If

            Dim variante = variantPart.GetOption(variantOptionKey).CurrentSignature.SignaturKey

            Dim sizePart = orderCode.GetPart(sizePartKey)
            If sizePart Is Nothing Then
                Exit Sub
            End If

            Dim size = sizePart.GetOption(sizeOptionKey).CurrentSignature.SignaturKey
            ' For example, size "500x600x300" with variant "V" queries ("V", 500, 600, 300). Fewer
            ' than three parts, or a non-numeric part, throws before the lookup.
            Dim x = CInt(size.Split("x"c)(0))
            Dim y = CInt(size.Split("x"c)(1))
            Dim t = CInt(size.Split("x"c)(2))

            Dim filterData = ServiceLocator.Current.GetInstance(Of IFilter_KSFSRepository)().GetFilterData(variante, x, y, t)

            If filterData Is Nothing Then
                Throw New InvalidOperationException(String.Format("Filter data missing: Serie: '{0}', Variante: '{1}', Size: '{2}'", SupportedSerie, variante, size))
            End If
        End If
    End Sub

End Class
