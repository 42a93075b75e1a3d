' Answers media lookups for order codes, photo keys and series. The IOrderCode and IOrdercodeBase
' overloads wrap their argument in OrderCodeWrapper, so all order code lookups share one ICode
' path: check the cache, find the plug-in name, ask the plug-in's product data for media or else
' query the repository by series, then store the result. The cache is a Shared dictionary, so
' every instance of the class reads and fills the same entries.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models
Imports CYSADEX.Core
Imports CYSADEX.Core.Services
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CommonServiceLocator
Imports Tools.Interchange.OrderCode

''' <summary>
''' Resolves media for order codes from a product plug-in or the medium repository, and
''' remembers recent results per order code string and media type.
''' </summary>
Public Class MediaService
    Implements IMediaService

    ''' <summary>
    ''' Keyed by the order code string, "|" and the media type name, and held to at most 10 entries
    ''' by AddToMediaCollectionCollection.
    ''' </summary>
    Private Shared MediaCollectionCollection As New Dictionary(Of String, MediaCollection)

    Public Function GetMediaCollectionByOrderCode(ordercode As IOrderCode, mediatype As MediaType) As MediaCollection Implements IMediaService.GetMediaCollectionByOrderCode
        Return GetMediaCollectionByOrderCode(New OrderCodeWrapper(ordercode), mediatype)
    End Function

    Public Function GetMediaCollectionByOrderCode(ordercode As IOrdercodeBase, mediatype As MediaType) As MediaCollection Implements IMediaService.GetMediaCollectionByOrderCode
        Return GetMediaCollectionByOrderCode(New OrderCodeWrapper(ordercode), mediatype)
    End Function

    Public Function GetMediaCollectionByOrderCode(ordercode As ICode, mediatype As MediaType) As MediaCollection Implements IMediaService.GetMediaCollectionByOrderCode
        Dim mediumRepository As IMediumRepository = ServiceLocator.Current.GetInstance(Of IMediumRepository)()
        Dim media As MediaCollection = Nothing
        If MediaCollectionCollection.TryGetValue(ordercode.OrderCodeAsString & "|" & mediatype.ToString(), media) Then
            ' A cached entry is reused only when it is non-empty and its first medium has a small
            ' or large image; otherwise the lookup runs again and replaces the entry.
            If media.Count <> 0 AndAlso (media.FirstOrDefault.ImageSmall IsNot Nothing Or media.FirstOrDefault.ImageLarge IsNot Nothing) Then
                Return media
            End If
        End If

        media = New MediaCollection()
        Dim plugInName As String = Nothing
        ' The plug-in name comes from the wrapped original order code, which may implement either
        ' order code interface; with neither, the method returns an empty collection and caches
        ' nothing.
        If TypeOf ordercode.OriginalOrderCode Is Tools.Interchange.OrderCode.IOrdercodeBase Then
            plugInName = DirectCast(ordercode.OriginalOrderCode, Tools.Interchange.OrderCode.IOrdercodeBase).PlugInName
        ElseIf TypeOf ordercode.OriginalOrderCode Is CYSADEX.Core.Model.IOC.IOrderCode Then
            plugInName = DirectCast(ordercode.OriginalOrderCode, CYSADEX.Core.Model.IOC.IOrderCode).PlugInName
        End If

        If Not plugInName Is Nothing Then

            ' Product data that implements IMediaSearch supplies its own media, narrowed to the
            ' requested type and to valid items.
            Dim mediaSearch = TryCast(ServiceLocator.Current.GetInstance(Of IDataService)().GetDataBySerie(Of IProductData)(ordercode, plugInName), IMediaSearch)
            If mediaSearch IsNot Nothing Then
                media = mediaSearch.GetMedia()
                media = FilterMedia(media, mediatype)
            Else
                Dim _ordercode = ordercode.Serie
                ' The repository path strips "-Vari" from the series and does not filter by media
                ' type.
                media = MediaCollection.Parse(mediumRepository.GetBySeries(_ordercode.Replace("-Vari", "")))
            End If
            AddToMediaCollectionCollection(ordercode.OrderCodeAsString & "|" & mediatype.ToString(), media)
        End If
        Return media
    End Function

    Public Function GetMediaCollectionByPhotoKey(photoKey As String) As MediaCollection Implements IMediaService.GetMediaCollectionByPhotoKey
        ' Matches media whose Photokey column equals the given key.
        Dim condition As IWhereCondition = New EqualCondition(MediumLegacy.Column.Photokey, photoKey)
        Return MediaCollection.Parse(ServiceLocator.Current.GetInstance(Of IMediumRepository)().Where(condition))
    End Function

    Public Function GetMediaCollectionUnique(photoKey As String, serie As String) As MediaCollection Implements IMediaService.GetMediaCollectionUnique
        ' Both the photo key and the series must match.
        Dim condition As IWhereCondition = New AndCondition(New IWhereCondition() {New EqualCondition(MediumLegacy.Column.Photokey, photoKey), New EqualCondition(MediumLegacy.Column.Serie, serie)})

        Return MediaCollection.Parse(ServiceLocator.Current.GetInstance(Of IMediumRepository)().Where(condition))
    End Function

    Private Sub AddToMediaCollectionCollection(ordercodePresentation As String, media As MediaCollection)
        ' At 10 entries, the entry the dictionary enumerates first is dropped before the new one
        ' is added, so the count never exceeds 10.
        If MediaCollectionCollection.Count >= 10 Then
            Dim item = MediaCollectionCollection.First()
            MediaCollectionCollection.Remove(item.Key)
        End If

        ' Removing an existing key first lets Add replace it instead of throwing on a duplicate
        ' key.
        If MediaCollectionCollection.ContainsKey(ordercodePresentation) Then
            MediaCollectionCollection.Remove(ordercodePresentation)
        End If
        MediaCollectionCollection.Add(ordercodePresentation, media)
    End Sub

    Private Function FilterMedia(media As MediaCollection, mediatype As MediaType) As MediaCollection
        Dim mediaFiltered = New MediaCollection()
        For Each item In media
            If item.Type = mediatype AndAlso item.IsValid Then
                mediaFiltered.Add(item)
            End If
        Next

        Return mediaFiltered
    End Function
End Class
