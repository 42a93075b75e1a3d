' Discriminator pairing a Guid with a Value as XML attributes; both stay Nothing, and are then
' omitted, until set.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class TechnicalPropertyKey
        Inherits DiscriminatorBase

        <XmlAttribute>
        Public Property Guid As String

        <XmlAttribute>
        Public Property Value As String


        Sub New()
            MyBase.New()
            Me.Guid = Nothing
            Me.Value = Nothing
        End Sub


    End Class

End Namespace
