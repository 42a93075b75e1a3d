' Discriminator that names a part and one of its options by key; both keys start as Nothing and
' are XML attributes.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class DiscriminatorOption
        Inherits DiscriminatorBase


        <XmlAttribute>
        Public Property PartKey As String

        <XmlAttribute>
        Public Property OptionKey As String


        Sub New()
            MyBase.New()
            PartKey = Nothing
            OptionKey = Nothing
        End Sub

    End Class

End Namespace
