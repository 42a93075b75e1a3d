''' <summary>
''' Holds the two control types, input and output, as shared instances that AdditionalFunctionData
''' branches on. Values lists OUTPUT first, and DefaultValue returns OUTPUT.
''' </summary>
<Serializable()>
<System.Runtime.Serialization.DataContract()>
Public Class ControlTypeData
    Inherits NamedBaseData

    Public Delegate Sub AnyDescriptionChangedEventHandler(ByVal sender As NamedBaseData)

    Public Shared Event AnyDescriptionChanged As AnyDescriptionChangedEventHandler

    ''' <summary>
    ''' Forwards DescriptionChanged from both instances to the shared event, with the changed
    ''' instance as sender.
    ''' </summary>
    Private Shared Sub OnDescriptionChanged(ByVal sender As NamedBaseData) Handles _INPUT.DescriptionChanged, _OUTPUT.DescriptionChanged
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub

    ''' <summary>
    ''' Neither a long description key nor a signature key is set for these instances.
    ''' </summary>
    Private Shared WithEvents _INPUT As ControlTypeData = New ControlTypeData("ControlTypeInput", "ControlTypeInput", Nothing, Nothing)
    Private Shared WithEvents _OUTPUT As ControlTypeData = New ControlTypeData("ControlTypeOutput", "ControlTypeOutput", Nothing, Nothing)

    Public Shared ReadOnly Property INPUT() As ControlTypeData
        Get
            Return _INPUT
        End Get
    End Property

    Public Shared ReadOnly Property OUTPUT() As ControlTypeData
        Get
            Return _OUTPUT
        End Get
    End Property

    ''' <summary>
    ''' OUTPUT comes first, matching DefaultValue. A new array is built on each call, so changing a
    ''' returned array does not affect later results.
    ''' </summary>
    Public Shared ReadOnly Property Values() As ControlTypeData()
        Get
            Return New ControlTypeData() {OUTPUT, INPUT}
        End Get
    End Property

    Public Shared ReadOnly Property DefaultValue() As ControlTypeData
        Get
            Return OUTPUT
        End Get
    End Property

    ''' <summary>
    ''' Private, so INPUT and OUTPUT are the only instances and equality checks against them cover
    ''' every value.
    ''' </summary>
    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal signatureKey As String)
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
    End Sub

End Class
