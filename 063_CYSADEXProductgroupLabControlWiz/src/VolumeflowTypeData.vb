''' <summary>
''' Holds the constant and variable volume-flow types as shared instances with a single shared
''' change event. Values offers CONSTANT first while DefaultValue returns VARIABLE, so the default
''' is not the first listed entry.
''' </summary>
<Serializable()>
<System.Runtime.Serialization.DataContract()>
Public Class VolumeflowTypeData
    Inherits NamedBaseData

    Public Delegate Sub AnyDescriptionChangedEventHandler(ByVal sender As NamedBaseData)

    Public Shared Event AnyDescriptionChanged As AnyDescriptionChangedEventHandler

    ''' <summary>
    ''' Forwards each instance's DescriptionChanged to the class-level event, with the changed
    ''' instance as sender.
    ''' </summary>
    Private Shared Sub OnDescriptionChanged(ByVal sender As NamedBaseData) Handles _VARIABLE.DescriptionChanged, _CONSTANT.DescriptionChanged
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub

    ''' <summary>
    ''' Only name and description key are set; the long description and signature keys are Nothing.
    ''' </summary>
    Private Shared WithEvents _VARIABLE As VolumeflowTypeData _
        = New VolumeflowTypeData("VolumeflowTypeVariable", "VolumeflowTypeVariable", Nothing, Nothing)
    Private Shared WithEvents _CONSTANT As VolumeflowTypeData _
        = New VolumeflowTypeData("VolumeflowTypeConstant", "VolumeflowTypeConstant", Nothing, Nothing)

    Public Shared ReadOnly Property VARIABLE As VolumeflowTypeData
        Get
            Return _VARIABLE
        End Get
    End Property

    Public Shared ReadOnly Property CONSTANT As VolumeflowTypeData
        Get
            Return _CONSTANT
        End Get
    End Property

    ''' <summary>
    ''' A fresh array on each call, ordered CONSTANT then VARIABLE.
    ''' </summary>
    Public Shared ReadOnly Property Values() As VolumeflowTypeData()
        Get
            Return New VolumeflowTypeData() {CONSTANT, VARIABLE}
        End Get
    End Property

    Public Shared ReadOnly Property DefaultValue() As VolumeflowTypeData
        Get
            Return VARIABLE
        End Get
    End Property

    ''' <summary>
    ''' The private constructor keeps the two shared fields as the only instances.
    ''' </summary>
    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal signatureKey As String)
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
    End Sub

End Class
