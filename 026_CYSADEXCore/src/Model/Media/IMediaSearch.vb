' Single-method contract that returns a MediaCollection of found media.
Namespace Model.Media
Public Interface IMediaSearch
    Function GetMedia() As MediaCollection
End Interface
End Namespace
