' A one-axis dimension set: besides the inherited Name it holds only a vertical discriminators
' list, which each constructor creates empty so discriminators can be added straight away.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class DimensionSetList
        Inherits DimensionSetBase

        Public Sub New()
            VerticalDimension = New DiscriminatorsList()
        End Sub

        Public Sub New(name As String)
            MyBase.New(name)
            VerticalDimension = New DiscriminatorsList()
        End Sub

        <XmlElement(IsNullable:=True)>
        <DefaultValue(CStr(Nothing))>
        Public Property VerticalDimension As DiscriminatorsList

    End Class
End Namespace
