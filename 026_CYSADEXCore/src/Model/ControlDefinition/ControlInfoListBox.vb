' Holds the serialized settings of a list box control: the base control info plus one column-set
' list, which both constructors create empty so it is not Nothing after construction.
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports CYSADEX.Core.Model.Dimensions

Namespace Model.ControlDefinition
    <Serializable>
    Public Class ControlInfoListBox
        Inherits ControlInfoBase

        <XmlElement(IsNullable:=True)>
        <DefaultValue(CStr(Nothing))>
        Public Property ControlInfoColumnSetList As ControlInfoColumnSetList


        Public Sub New()
            MyBase.New()
            Me.ControlInfoColumnSetList = New ControlInfoColumnSetList()
        End Sub

        Public Sub New(name As String)
            MyBase.New(name)
            Me.ControlInfoColumnSetList = New ControlInfoColumnSetList()
        End Sub

    End Class
End Namespace
