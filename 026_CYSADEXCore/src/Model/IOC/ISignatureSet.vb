' An enumerable signature set with a key existence check, positional access, a count, a default
' member and a typed Clone.
Namespace Model.IOC
Public Interface ISignatureSet
    Inherits IEnumerable(Of ISignature)

    Function Clone() As ISignatureSet

    Function Exists(ByVal key As String) As Boolean

    Function Item(ByVal index As Integer) As ISignature

    ReadOnly Property DefaultSignature() As ISignature
    ReadOnly Property Count() As Integer

End Interface
End Namespace
