Imports System.Runtime.Serialization

''' <summary>
''' Class for all advanced settings data
''' It's a version of BaseData where information about
''' description and version of signature key is given.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
<DataContract> _
Public Class ExtItemSelectionData
    Inherits NamedBaseData

#Region "Instances"

    ''' <summary>
    ''' Both instances are built when the type initializes. WithEvents lets OnDescriptionChanged
    ''' forward their DescriptionChanged events. Neither instance has a long description or a
    ''' signature key.
    ''' </summary>
    Private Shared WithEvents _TROXITEM As ExtItemSelectionData = New ExtItemSelectionData("ExtItemTypeFentario", "ExtItemTypeFentario", Nothing, Nothing)
    Private Shared WithEvents _THIRDPARTYITEM As ExtItemSelectionData = New ExtItemSelectionData("ExtItemTypeThirdParty", "ExtItemTypeThirdParty", Nothing, Nothing)

    Public Shared ReadOnly Property TROXITEM As ExtItemSelectionData
        Get
            Return _TROXITEM
        End Get
    End Property

    Public Shared ReadOnly Property THIRDPARTYITEM As ExtItemSelectionData
        Get
            Return _THIRDPARTYITEM
        End Get
    End Property

#End Region

#Region "Values"

    ''' <summary>
    ''' A new array on every call, so callers may change it freely. TROXITEM comes first,
    ''' matching DefaultValue.
    ''' </summary>
    Public Shared ReadOnly Property Values As ExtItemSelectionData()
        Get
            Return New ExtItemSelectionData() {TROXITEM, THIRDPARTYITEM}
        End Get
    End Property

    Public Shared ReadOnly Property DefaultValue As ExtItemSelectionData
        Get
            Return TROXITEM
        End Get
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' The 'normal' constructor
    ''' </summary>
    ''' <param name="name">The name of the instance (should be equal to the name of the property which is used
    ''' to create the instance</param>
    ''' <param name="descriptionKey">The key of the textItem which has to be translated and used as description</param>
    ''' <remarks></remarks>
    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal signatureKey As String)
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
    End Sub


#End Region

#Region "Shared Members"

    ''' <summary>
    ''' Class-level relay for all instances, so a listener subscribes once instead of once per
    ''' instance.
    ''' </summary>
    Public Shared Event AnyDescriptionChanged(ByVal sender As NamedBaseData)

#End Region

#Region "Private Shared Functions"
    ''' <summary>
    ''' Raises AnyDescriptionChanged-Event
    ''' </summary>
    ''' <param name="sender">Delegate description changed sender info</param>
    ''' <remarks></remarks> 
    Private Shared Sub OnDescriptionChanged(ByVal sender As NamedBaseData) Handles _TROXITEM.DescriptionChanged, _THIRDPARTYITEM.DescriptionChanged
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub


#End Region

End Class
