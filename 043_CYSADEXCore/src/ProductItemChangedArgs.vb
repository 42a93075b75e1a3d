' Event arguments holding one untyped item; only code in this assembly can construct them.
#Region " Enumerations "

#End Region

#Region " Types "

' == ProductItemChangedArgs ===============================================
Public Class ProductItemChangedArgs

    Inherits EventArgs

    Private ReadOnly _item As Object

    Friend Sub New(ByVal item As Object)
        _item = item
    End Sub

    Public ReadOnly Property Item As Object
        Get
            Return _item
        End Get
    End Property

End Class
#End Region
