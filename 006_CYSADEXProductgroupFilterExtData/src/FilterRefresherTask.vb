''' <summary>
''' Refresher
''' </summary>
Public Class FilterRefresherTask
    Implements IFilterRefresherTask

    ''' <summary>
    ''' Refresher product data
    ''' </summary>
    ''' <param name="data">Product data</param>
    Public Overridable Sub RefreshData(ByVal data As FilterExtData) Implements IFilterRefresherTask.RefreshData
        'Dummy implementatio, do nothing
    End Sub

    ''' <summary>
    ''' Checks whether the serie can be dealt with
    ''' </summary>
    ''' <param name="serie">Serie</param>
    ''' <returns>True or False</returns>
    Public Overridable Function CanDealWith(ByVal serie As String) As Boolean Implements IFilterRefresherTask.CanDealWith
        ' The base task accepts no series, so it has to be overridden to handle one.
        Return False
    End Function

End Class
