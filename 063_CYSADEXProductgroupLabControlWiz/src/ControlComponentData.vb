''' <summary>
''' Holds the four control-component choices as shared, privately constructed instances. Values
''' lists all of them in a fixed order and DefaultValue picks BB3, and description changes on any of
''' them are re-raised through one shared event.
''' </summary>
<Serializable()>
<System.Runtime.Serialization.DataContract()>
Public Class ControlComponentData
    Inherits NamedBaseData

    Public Delegate Sub AnyDescriptionChangedEventHandler(ByVal sender As NamedBaseData)

    Public Shared Event AnyDescriptionChanged As AnyDescriptionChangedEventHandler

    ''' <summary>
    ''' Re-raises each instance's DescriptionChanged as the shared AnyDescriptionChanged, passing
    ''' the changed instance as sender.
    ''' </summary>
    Private Shared Sub OnDescriptionChanged(ByVal sender As NamedBaseData) Handles _BB3.DescriptionChanged, _BPG.DescriptionChanged, _BP3.DescriptionChanged, _EASY.DescriptionChanged
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub

    ''' <summary>
    ''' The long description key is Nothing for every component; the last argument is the signature
    ''' key, which for EASY differs in case from its name.
    ''' </summary>
    Private Shared WithEvents _BB3 As ControlComponentData _
        = New ControlComponentData("BB3", "BB3", Nothing, "BB3")
    Private Shared WithEvents _BPG As ControlComponentData _
        = New ControlComponentData("BPG", "BPG", Nothing, "BPG")
    Private Shared WithEvents _BP3 As ControlComponentData _
        = New ControlComponentData("BP3", "BP3", Nothing, "BP3")
    Private Shared WithEvents _EASY As ControlComponentData _
        = New ControlComponentData("EASY", "EASY", Nothing, "Easy")

    Public Shared ReadOnly Property BB3 As ControlComponentData
        Get
            Return _BB3
        End Get
    End Property

    Public Shared ReadOnly Property BPG As ControlComponentData
        Get
            Return _BPG
        End Get
    End Property

    Public Shared ReadOnly Property BP3 As ControlComponentData
        Get
            Return _BP3
        End Get
    End Property


    Public Shared ReadOnly Property EASY As ControlComponentData
        Get
            Return _EASY
        End Get
    End Property

    ''' <summary>
    ''' Builds a new array on each call in the order BB3, BPG, BP3, EASY, the same for every
    ''' combination of arguments.
    ''' </summary>
    Public Shared ReadOnly Property Values(system As SystemData, quantity As Double, labRmfExists As Boolean) As ControlComponentData()
        Get
            Return New ControlComponentData() {BB3, BPG, BP3, EASY}
        End Get
    End Property

    ''' <summary>
    ''' BB3 is the default for any system, matching the first entry of Values.
    ''' </summary>
    Public Shared ReadOnly Property DefaultValue(ByVal system As SystemData) As ControlComponentData
        Get
            Return BB3
        End Get
    End Property

    ''' <summary>
    ''' Private, so the four shared fields are the only instances.
    ''' </summary>
    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal signatureKey As String)
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
    End Sub

End Class
