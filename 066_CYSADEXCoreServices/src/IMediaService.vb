Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports Tools.Interchange.OrderCode

''' <summary>
''' The three GetMediaCollectionByOrderCode overloads differ only in the order code type, and
''' the compiler picks one by the argument's static type. An argument typed as Object or as a
''' shared base type may not select the intended overload. GetMediaCollectionUnique does not
''' fill missing series media with purely numeric series-less entries.
''' </summary>
Public Interface IMediaService

    ''' <summary>
    ''' Gibt alle Medien unabhängig von einer Serie zurück.
    ''' </summary>
    ''' <returns>Die ermittelten Bilder.</returns>
    Function GetMediaCollectionByPhotoKey(ByVal photoKey As String) As MediaCollection

    ''' <summary>
    ''' Gibt alle Medien eindeutig hinsichtlich Serie und Photokey zurück. Nicht vorhandene serien-relevante Medien werden dabei nicht durch rein-nummerische "serielose" ergänzt (um Platz zu sparen).
    ''' </summary>
    ''' <param name="photoKey">Der Photokey für den alle eindeutigen Bilder geladen werden sollen.</param>
    ''' <param name="serie">Die serie</param>
    ''' <returns>Die gefundenen Bilder.</returns>
    Function GetMediaCollectionUnique(ByVal photoKey As String, ByVal serie As String) As MediaCollection

    ''' <summary>
    ''' Gibt die Medien zurück, die nachdem auflösen des gegebenen Ordercodes zu einer validen Dokumentation ergeben.
    ''' </summary>
    ''' <param name="ordercode">Der Ordercode</param>
    ''' <returns>Den eindeutigen Mediacontent</returns>
    Function GetMediaCollectionByOrderCode(ByVal ordercode As IOrderCode, ByVal mediatype As MediaType) As MediaCollection

    ''' <summary>
    ''' Gibt die Medien zurück, die nachdem auflösen des gegebenen Ordercodes zu einer validen Dokumentation ergeben.
    ''' </summary>
    ''' <param name="ordercode">Der (MH 1V)-Ordercode</param>
    ''' <returns>Den eindeutigen Mediacontent</returns>
    Function GetMediaCollectionByOrderCode(ByVal ordercode As IOrdercodeBase, ByVal mediatype As MediaType) As MediaCollection

    ''' <summary>
    ''' Gibt die Medien zurück, die nachdem auflösen des gegebenen Ordercodes zu einer validen Dokumentation ergeben.
    ''' </summary>
    ''' <param name="ordercode">Der (FDD)-Ordercode</param>
    ''' <returns>Den eindeutigen Mediacontent</returns>
    Function GetMediaCollectionByOrderCode(ByVal ordercode As CYSADEX.Core.Model.Positions.ICode, ByVal mediatype As MediaType) As MediaCollection
End Interface
