' Stores a control's type, title and definition, and SetControlDefinition builds the definition by
' deserializing XML text into a ControlInfoDefinition.
Imports System.IO
Imports System.Xml.Serialization
Imports CYSADEX.Core.Model

Namespace UI
<Serializable(), Runtime.Serialization.DataContract()>
Public Class ControlInfo
    Implements IControlInfo

    Public Property ControlType As String Implements IControlInfo.ControlType
    Public Property Title As String Implements IControlInfo.Title
    Public Property Definition As ControlDefinition.ControlInfoDefinition Implements IControlInfo.Definition
    Public Sub SetControlDefinition(xmlDefinition As String) Implements IControlInfo.SetControlDefinition
        ' Null or whitespace input leaves Definition unchanged.
        If Not String.IsNullOrWhiteSpace(xmlDefinition) Then
            Dim reader As StringReader = Nothing
            Dim xmlSerializer As XmlSerializer = Nothing
            Try
                reader = New StringReader(xmlDefinition)
                xmlSerializer = New XmlSerializer(GetType(ControlDefinition.ControlInfoDefinition), String.Empty)
                ' Any deserialization error reaches the caller, and Definition then keeps its
                ' previous value.
                Definition = CType(xmlSerializer.Deserialize(reader), ControlDefinition.ControlInfoDefinition)
            Catch ex As Exception
                Throw ex
            Finally
                ' The reader is disposed even when parsing fails.
                reader.Dispose()
                reader = Nothing
                xmlSerializer = Nothing
            End Try
        End If
    End Sub
End Class
End Namespace
