' Contract for looking up modules, product data and default order codes, where every member takes
' a plug-in name to choose the source. The data getters are generic, so callers get back their
' concrete IProductData type without casting.
Imports CYSADEX.Core.Model.Positions

Public Interface IDataService

    Function GetModulByData(data As IProductData, plugInName As String) As ICysadexModule


    Function GetModulByOrderCode(orderCode As ICode, plugInName As String) As ICysadexModule


    Function GetDataBySerie(Of TData As IProductData)(orderCode As ICode, plugInName As String) As TData

    Function GetDataByOrderCode(Of TData As IProductData)(orderCode As ICode, plugInName As String) As TData

    Sub ResetData(orderCode As ICode, plugInName As String)


    Function GetDefaultOrderCodeBySerie(serie As String, plugInName As String) As ICode

End Interface
