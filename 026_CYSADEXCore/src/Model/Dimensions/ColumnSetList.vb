' A named set holding technical-property column sets; each constructor starts the list empty, and
' XmlSerializer writes its items as repeated elements with no wrapper element.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Model.Dimensions

    Public Class ColumnSetList
        Inherits DimensionSetBase

        Public Sub New()
            Me.TechnicalPropertyColumnSet = New List(Of TechnicalPropertyColumnSet)
        End Sub

        Public Sub New(name As String)
            MyBase.New(name)
            Me.TechnicalPropertyColumnSet = New List(Of TechnicalPropertyColumnSet)
        End Sub

        <XmlElement(IsNullable:=True)>
        <DefaultValue(CStr(Nothing))>
        Public Property TechnicalPropertyColumnSet As List(Of TechnicalPropertyColumnSet)

    End Class

End Namespace
