' Ordered discriminators for one axis, each serialized as an element named by its type; only part,
' option and integer-option kinds are mapped.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class DiscriminatorsList

        <XmlElement(GetType(DiscriminatorPart)),
                    XmlElement(GetType(DiscriminatorOption)),
                    XmlElement(GetType(DiscriminatorOptionInteger))>
        Public Property Discriminators As List(Of DiscriminatorBase)

        Public Sub New()
            Discriminators = New List(Of DiscriminatorBase)
        End Sub

    End Class

End Namespace
