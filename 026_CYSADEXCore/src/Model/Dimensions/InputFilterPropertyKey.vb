' Discriminator identified solely by a Guid string, written as an XML attribute and Nothing until
' set.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class InputFilterPropertyKey
        Inherits DiscriminatorBase

        <XmlAttribute>
        Public Property Guid As String

        Sub New()
            MyBase.New()
            Me.Guid = Nothing
        End Sub


    End Class

End Namespace
