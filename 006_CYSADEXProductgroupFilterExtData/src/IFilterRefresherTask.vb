''' <summary>
''' Implementations report, for a series name, whether RefreshData applies to them.
''' </summary>
Public Interface IFilterRefresherTask
    Function CanDealWith(serie As String) As Boolean
    Sub RefreshData(filterData As FilterExtData)
End Interface
