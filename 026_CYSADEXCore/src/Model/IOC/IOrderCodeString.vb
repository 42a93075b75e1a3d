' Describes an order code as a series name plus modifications. Each modification names part,
' option and signature keys and flags dynamic signatures.
Imports System.Collections.Generic

Namespace Model.IOC
Public Interface IOrderCodeString

    ReadOnly Property Series As String


    ReadOnly Property Modifications As IEnumerable(Of IModification)


    Interface IModification
        ReadOnly Property PartKey As String
        ReadOnly Property OptionKey As String
        ReadOnly Property SignatureKey As String
        ReadOnly Property IsDynamicSignature As Boolean
    End Interface

End Interface
End Namespace
