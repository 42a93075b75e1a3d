' Same Guid and Value attributes as the plain key kind; lists tell the two apart only by the
' element name XmlSerializer uses.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class TechnicalPropertyKeyFormat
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
