' Defines the delegate and event arguments that pass an untyped data object from a product-data
' change to handlers, which must cast it themselves.
#Region " Delegades "

Public Delegate Sub ProductDataChangedEventHandler(ByVal sender As Object, ByVal args As ProductDataChangedArgs)

#End Region

#Region " Classes "

' == ProductDataChangedArgs ===============================================
Public Class ProductDataChangedArgs

    Inherits EventArgs

    Private ReadOnly _dataObject As Object

    Public Sub New(ByVal dataObject As Object)
        _dataObject = dataObject
    End Sub

    Public ReadOnly Property DataObject As Object
        Get
            Return _dataObject
        End Get
    End Property

End Class
#End Region
