''' <summary>
''' Grid view meant to be shown inside a grid without taking keyboard focus when tabbed into.
''' </summary>
Public Class UnfocusableGridView
    Inherits DevExpress.XtraGrid.Views.Grid.GridView

    Public Sub New()
        MyBase.New(Nothing)
    End Sub

    Public Sub New(grid As DevExpress.XtraGrid.GridControl)
        MyBase.New(grid)
    End Sub

    Protected Overrides ReadOnly Property ViewName() As String
        Get
            Return "UnfocusableGridView"
        End Get
    End Property

    ' Enables cell navigation in views on mouse click, but doesn`t focus the view.
    Protected Overrides Function CheckRowHandle(ByVal currentRowHandle As Integer, ByVal newRowHandle As Integer) As Integer
        ' The invalid handle is returned as is, so the base check never turns "no row" into a
        ' focused row.
        If newRowHandle = DevExpress.XtraGrid.GridControl.InvalidRowHandle Then
            Return newRowHandle
        End If

        Return MyBase.CheckRowHandle(currentRowHandle, newRowHandle)
    End Function

    ' Prevents focusing the view by TAB key.
    Protected Overrides Sub OnEnter()
        ' With no focused row the base enter logic is skipped, so the view does not take a row on
        ' entry.
        If Me.FocusedRowHandle <> DevExpress.XtraGrid.GridControl.InvalidRowHandle Then
            MyBase.OnEnter()
        End If
    End Sub
End Class
