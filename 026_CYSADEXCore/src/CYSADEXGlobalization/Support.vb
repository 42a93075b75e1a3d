Imports System.Runtime.Serialization

Namespace CYSADEXGlobalization

    ''' <remarks>This class is abstract because We should enforce all sub classes to make sure either parameterless constructor or constructor with CYSADEXCategory is called.</remarks>
    <Serializable()>
    <DataContract()>
    Public MustInherit Class Support

        ' *************************************************************
        '               Variables
        ' *************************************************************

        <DataMember()> Private _Category As CYSADEX.Core.CYSADEXGlobalization.CYSADEXCategory

        ' *************************************************************
        '               Constructors
        ' *************************************************************
        Protected Sub New()
            'I guess it don't work in value types (structures) -> parameterless constructor is required for structure
            'so I added here 
        End Sub

        ''' <summary>
        ''' This is the only place Category is set; the parameterless constructor leaves the enum
        ''' default.
        ''' </summary>
        Protected Sub New(ByVal category As CYSADEXCategory)
            Me._Category = category
        End Sub

        ' *************************************************************
        '               Properties
        ' *************************************************************
        Public ReadOnly Property Category() As CYSADEX.Core.CYSADEXGlobalization.CYSADEXCategory
            Get
                Return _Category
            End Get
        End Property

        ''' <summary>
        ''' Has no DataMember attribute, so under the data contract it is not serialized; subclasses
        ''' must keep what they need in their own members.
        ''' </summary>
        Public Property Presentation As String

    End Class
End Namespace
