' One column set of technical properties; its list maps only the key, key-format and input-filter
' kinds, each as an unwrapped element named by its type.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class TechnicalPropertyColumnSet

        <XmlElement(GetType(TechnicalPropertyKey)),
            XmlElement(GetType(TechnicalPropertyKeyFormat)),
            XmlElement(GetType(InputFilterPropertyKey))>
        Public Property TechnicalProperties As List(Of DiscriminatorBase)

        Sub New()
            Me.TechnicalProperties = New List(Of DiscriminatorBase)
        End Sub
    End Class

End Namespace
