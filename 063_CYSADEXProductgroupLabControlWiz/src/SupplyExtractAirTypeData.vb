'''<summary>
''' Holds the different supply / extract air type(s).
'''</summary>
<Serializable()>
<Runtime.Serialization.DataContract()>
Public Class SupplyExtractAirTypeData
    Inherits NamedBaseData

    ''' <summary>
    ''' These two shared instances are the only ones, because the constructor is private. Name
    ''' and description key are the same string, and there is no long description or signature
    ''' key, so SignatureKey falls back to the translated description.
    ''' </summary>
    Private Shared WithEvents _SUPPLY As SupplyExtractAirTypeData = New SupplyExtractAirTypeData("SupplyExtractAirTypeSupply", "SupplyExtractAirTypeSupply", Nothing, Nothing)
    Private Shared WithEvents _EXTRACT As SupplyExtractAirTypeData = New SupplyExtractAirTypeData("SupplyExtractAirTypeExtract", "SupplyExtractAirTypeExtract", Nothing, Nothing)

    Public Shared ReadOnly Property SUPPLY As SupplyExtractAirTypeData
        Get
            Return _SUPPLY
        End Get
    End Property

    Public Shared ReadOnly Property EXTRACT As SupplyExtractAirTypeData
        Get
            Return _EXTRACT
        End Get
    End Property

    ''' <summary>
    ''' Returns the same two entries whatever the system and context are. EXTRACT comes first,
    ''' matching DefaultValue.
    ''' </summary>
    Public Shared Shadows ReadOnly Property Values(system As SystemData, Optional context As NamedBaseData.Context = NamedBaseData.Context.Unknown) As SupplyExtractAirTypeData()
        Get
            Return New SupplyExtractAirTypeData() {EXTRACT, SUPPLY}
        End Get
    End Property

    Public Shared Shadows ReadOnly Property DefaultValue As SupplyExtractAirTypeData
        Get
            Return EXTRACT
        End Get
    End Property

    '''<summary>
    ''' Creates a new instance of this class.
    '''</summary>
    '''<param name="name">The name of this instance.</param>
    '''<param name="descriptionKey">The key of the short description of this instance.</param>
    '''<param name="longDescriptionKey">The key of the long description of this instance.</param>
    '''<param name="signatureKey">The key of the signature of this instance.</param>
    Private Sub New(name As String, descriptionKey As String, longDescriptionKey As String, signatureKey As String)
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
    End Sub

    Public Shared Event AnyDescriptionChanged(sender As NamedBaseData)

    ''' <summary>
    ''' Forwards changes from both shared instances, so listeners need one class-level handler
    ''' instead of one per value.
    ''' </summary>
    Private Shared Sub OnDescriptionChanged(sender As NamedBaseData) Handles _SUPPLY.DescriptionChanged, _EXTRACT.DescriptionChanged
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub

End Class
