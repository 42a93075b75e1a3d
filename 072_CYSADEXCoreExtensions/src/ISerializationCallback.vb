''' <summary>
''' Declares a single parameterless hook, OnSerialization, that implementing types must provide.
''' </summary>
Public Interface ISerializationCallback
    Sub OnSerialization()
End Interface
