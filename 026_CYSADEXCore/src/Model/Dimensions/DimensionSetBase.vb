' Base for named dimension sets; Name is serialized as an XML attribute, not a child element.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class DimensionSetBase
        Public Sub New()

        End Sub

        Public Sub New(name As String)
            Me.New()
            Me.Name = name
        End Sub

        <XmlAttribute>
        Public Property Name As String
    End Class

End Namespace
