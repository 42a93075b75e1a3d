' Defines a closed set of system choices as shared instances; so far the only one is EASYLAB,
' which is also DefaultValue. Values returns a new array on each call. The shared
' AnyDescriptionChanged event forwards the DescriptionChanged event of that instance.
Imports System.Runtime.Serialization

<Serializable, DataContract()> _
Public Class SystemData
    Inherits NamedBaseData

    ''' <summary>
    ''' WithEvents on this shared field lets OnDescriptionChanged subscribe to its
    ''' DescriptionChanged event through Handles.
    ''' </summary>
    Private Shared WithEvents _EASYLAB As SystemData = New SystemData("SystemEasyLab", "SystemEasyLab", Nothing, "Elab")

    Public Shared ReadOnly Property EASYLAB As SystemData
        Get
            Return _EASYLAB
        End Get
    End Property

    ''' <summary>
    ''' Callers can change the returned array without affecting other callers.
    ''' </summary>
    Public Shared ReadOnly Property Values As SystemData()
        Get
            Return New SystemData() {EASYLAB}
        End Get
    End Property

    Public Shared ReadOnly Property DefaultValue As SystemData
        Get
            Return EASYLAB
        End Get
    End Property

    ''' <summary>
    ''' Private constructors mean that only this class can create instances.
    ''' </summary>
    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal signatureKey As String)
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
    End Sub
    ''' <summary>
    ''' Same as the constructor above, but takes several signature keys in an array.
    ''' </summary>
    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal signatureKeys As String())
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKeys)
    End Sub

    ''' <summary>
    ''' Lets callers listen on the class instead of on each instance.
    ''' </summary>
    Public Shared Event AnyDescriptionChanged(sender As NamedBaseData)

    Private Shared Sub OnDescriptionChanged(sender As NamedBaseData) Handles _EASYLAB.DescriptionChanged
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub

End Class
