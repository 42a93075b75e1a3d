' List of technical properties whose XML mapping covers only TechnicalPropertyXML items, each
' written as an unwrapped element.
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class TechnicalPropertySetList

        <XmlElement(GetType(TechnicalPropertyXML))>
        Public Property TechnicalProperties As List(Of DiscriminatorBase)

        Sub New()
            Me.TechnicalProperties = New List(Of DiscriminatorBase)
        End Sub
    End Class

End Namespace
