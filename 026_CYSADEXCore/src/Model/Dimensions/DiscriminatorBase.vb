Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Model.Dimensions
    ''' <summary>
    ''' Represents a discriminator to categorize persisted rows/columns.
    ''' </summary>
    Public MustInherit Class DiscriminatorBase

        ''' <summary>
        ''' Only subclasses construct this. Both flags start False, which matches DefaultValue, so
        ''' XML leaves them out.
        ''' </summary>
        Protected Sub New()
            Ignored = False
            [Optional] = False
        End Sub

        ''' <summary>
        ''' Excludes filtering option. In case of a technical property column set, the values will be added
        ''' to distinct all possible combinations (Cartesian Product).
        ''' </summary>
        ''' <value>true to indicate that all discrimination options must generate distinct values contribution 
        ''' when processing the Cartesian Product.</value>
        ''' <remarks>
        ''' Only valid in case of Discrimator defined through an option of a part.
        ''' </remarks>
        <XmlAttribute>
        <DefaultValue(False)>
        Public Property Ignored As Boolean

        ''' <summary>
        ''' Brackets are needed because Optional is a VB keyword. The XML attribute name is still
        ''' "Optional".
        ''' </summary>
        <XmlAttribute>
        <DefaultValue(False)>
        Public Property [Optional] As Boolean

    End Class

End Namespace
