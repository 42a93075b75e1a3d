' Discriminator holding only a Guid string, serialized as an XML attribute and Nothing until
' assigned.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class TechnicalPropertyXML
        Inherits DiscriminatorBase

        <XmlAttribute>
        Public Property Guid As String


        Sub New()
            MyBase.New()
            Me.Guid = Nothing
        End Sub


    End Class

End Namespace
