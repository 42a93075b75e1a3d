' Grid control whose default view is the unfocusable grid view. It registers that view's info
' registrator along with the base views and creates the default view by that name.
Partial Public Class UnfocusableGridControl
    Inherits DevExpress.XtraGrid.GridControl

    Public Sub New()
    End Sub

    Protected Overrides Function CreateDefaultView() As DevExpress.XtraGrid.Views.Base.BaseView
        Return CreateView("UnfocusableGridView")
    End Function

    Protected Overrides Sub RegisterAvailableViewsCore(ByVal collection As DevExpress.XtraGrid.Registrator.InfoCollection)
        MyBase.RegisterAvailableViewsCore(collection)

        collection.Add(New UnfocusableGridViewInfoRegistrator())
    End Sub

End Class
