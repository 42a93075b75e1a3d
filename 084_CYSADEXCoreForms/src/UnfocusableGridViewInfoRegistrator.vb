''' <summary>
''' Tells the DevExpress grid how to build the UnfocusableGridView view type, so a grid asking for
''' that view by name gets one.
''' </summary>
Public Class UnfocusableGridViewInfoRegistrator
    Inherits DevExpress.XtraGrid.Registrator.GridInfoRegistrator

    Public Sub New()
    End Sub

    Public Overrides ReadOnly Property ViewName() As String
        Get
            ' Must equal the name used in UnfocusableGridControl.CreateDefaultView and
            ' UnfocusableGridView.ViewName.
            Return "UnfocusableGridView"
        End Get
    End Property

    ''' <summary>
    ''' Each call returns a new view attached to the given grid control.
    ''' </summary>
    Public Overrides Function CreateView(ByVal grid As DevExpress.XtraGrid.GridControl) As DevExpress.XtraGrid.Views.Base.BaseView
        Return New UnfocusableGridView(grid)
    End Function


End Class
