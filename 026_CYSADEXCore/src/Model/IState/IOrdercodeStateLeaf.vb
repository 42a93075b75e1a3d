' One saved leaf of an order-code state, addressed by parent, leaf and signature keys. It holds
' the access state, range bounds, value, presentation, option title and UI lock.
Imports CYSADEX.Core.Model.Enumeration

Namespace Model.IState
Public Interface IOrdercodeStateLeaf

    ReadOnly Property KeyParent() As String

    ReadOnly Property KeyLeaf() As String

    ReadOnly Property KeySignature() As String

    ReadOnly Property SignatureStates() As String

    ReadOnly Property StateLeaf() As AccessState

    ''' <summary>
    ''' Min, Max and StepWidth are Nullable, so a leaf can store no bound at all.
    ''' </summary>
    Property Min() As Nullable(Of Double)

    Property Max() As Nullable(Of Double)

    Property StepWidth() As Nullable(Of Double)

    Property IsVisible() As Boolean

    Property Value() As Object

    Property Presentation() As String

    Property OptionTitle() As String

    Property LockUi() As Boolean

End Interface
End Namespace
