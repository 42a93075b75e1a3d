Imports CommonServiceLocator

''' <summary>
''' Filter refresher
''' </summary>
Public Class FilterRefresher

    ''' <summary>
    ''' Refresher product data
    ''' </summary>
    ''' <param name="filterData">Product data</param>
    Public Sub RefreshData(ByVal filterData As FilterExtData)
        ' Null data is ignored. OrderCode itself is not checked.
        If filterData Is Nothing Then Return
        Dim serie = filterData.OrderCode.Serie
        ' The task is resolved by using the serie as the registration key. CommonServiceLocator
        ' throws ActivationException when nothing is registered under that key.
        Dim refresher = ServiceLocator.Current.GetInstance(Of IFilterRefresherTask)(serie)
        refresher.RefreshData(filterData)
    End Sub
End Class
