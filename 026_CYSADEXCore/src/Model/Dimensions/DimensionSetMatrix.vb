' Two-axis dimension set: the inherited Name plus separate vertical and horizontal discriminators
' lists, each written as its own nullable XML element.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Model.Dimensions
    Public Class DimensionSetMatrix
        Inherits DimensionSetBase

        ''' <summary>
        ''' Each axis gets its own instance, so adding to one never changes the other.
        ''' </summary>
        Public Sub New()
            Me.VerticalDimension = New DiscriminatorsList()
            Me.HorizontalDimension = New DiscriminatorsList()
        End Sub

        Public Sub New(name As String)
            MyBase.New(name)
            VerticalDimension = New DiscriminatorsList()
            HorizontalDimension = New DiscriminatorsList()
        End Sub

        <XmlElement(IsNullable:=True)>
        <DefaultValue(CStr(Nothing))>
        Public Property VerticalDimension As DiscriminatorsList

        <XmlElement(IsNullable:=True)>
        <DefaultValue(CStr(Nothing))>
        Public Property HorizontalDimension As DiscriminatorsList

    End Class

End Namespace
