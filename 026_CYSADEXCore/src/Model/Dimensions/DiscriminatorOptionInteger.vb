' Discriminator naming a part and option by key plus an integer range from MinValue to MaxValue.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class DiscriminatorOptionInteger
        Inherits DiscriminatorBase


        <XmlAttribute>
        Public Property PartKey As String

        <XmlAttribute>
        Public Property OptionKey As String

        <XmlAttribute>
        Public Property MinValue As Integer

        <XmlAttribute>
        Public Property MaxValue As Integer


        Sub New()
            MyBase.New()
            PartKey = Nothing
            OptionKey = Nothing
            ' Defaults span the whole Integer range; lacking DefaultValue attributes, both bounds
            ' are always written to XML.
            MinValue = Integer.MinValue
            MaxValue = Integer.MaxValue
        End Sub

    End Class

End Namespace
