Imports System.Runtime.Serialization

''' <summary>
''' Represents a collection of main components
''' </summary>
''' <remarks></remarks>
<Serializable>
<DataContract>
Public Class MainComponentsDataCollection
    Inherits AbstractFentarioNetDataCollection(Of IFentarioNetData)

#Region "Constructor"

    ''' <summary>
    ''' Fixes the element type to IFentarioNetData, so control boxes, control panels and loose
    ''' components can share one list.
    ''' </summary>
    Public Sub New()
    End Sub

#End Region

End Class
