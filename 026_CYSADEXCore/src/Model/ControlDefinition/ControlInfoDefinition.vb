' XML-serializable classes that describe control layout. There is a base class carrying a Name
' attribute, and a column definition with title, width and an optional value index. A wrapper
' holds a list of column definitions, and a definition holds a single ControlInfoListBox element.
Imports System.Collections.Generic
Imports System.Xml.Serialization
Imports System.ComponentModel
Namespace Model.ControlDefinition

<Serializable()>
Public Class ControlInfoBase

    Public Sub New()

    End Sub

    Public Sub New(name As String)
        Me.New()
        Me.Name = name
    End Sub

    <XmlAttribute> _
    Public Property Name() As String
End Class


<Serializable()>
Public Class ControlInfoColumnDefinition

    Public Sub New()
        Title = Nothing
    End Sub

    <XmlAttribute()> _
    Public Property Title() As String
    <XmlAttribute()> _
    Public Property Width() As Integer

    ''' <summary>
    ''' The nullable backing lets an unset index be told apart from 0, although the getter still
    ''' reports 0 when unset.
    ''' </summary>
    Dim _valueIndex As Integer?
    ''' <summary>
    ''' ValueIndex is optional.
    ''' </summary>
    <XmlAttribute()> _
    Public Property ValueIndex() As Integer
        Get
            If _valueIndex.HasValue Then
                Return _valueIndex.Value
            Else
                Return 0
            End If
        End Get
        Set(value As Integer)
            _valueIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the XmlSerializer ShouldSerialize convention: ValueIndex is written only after it
    ''' has been set, by code or by reading the attribute.
    ''' </summary>
    Function ShouldSerializeValueIndex() As Boolean
        Return _valueIndex.HasValue
    End Function

End Class

<Serializable()>
Public Class ControlInfoColumnSetList

    Public Sub New()
        ' Starts with an empty list so items can be added without a null check.
        ControlInfoColumnDefinition = New List(Of ControlInfoColumnDefinition)
    End Sub

    <XmlElement(IsNullable:=True), DefaultValue(CStr(Nothing))> _
    Public Property ControlInfoColumnDefinition() As List(Of ControlInfoColumnDefinition)
End Class

<Serializable()>
Public Class ControlInfoDefinition

    Public Sub New()
        ControlInfoListBox = Nothing
    End Sub

    <XmlElement> _
    Public Property ControlInfoListBox() As ControlInfoListBox
End Class

End Namespace
