' Contract that turns an IData subject and its Type into an untyped print object.
Imports CYSADEX.Core.Model.Positions

Public Interface IProductDetailReportingService
    Function GetPrintObject(ByVal SubjectType As Type, ByVal Subject As IData) As Object

End Interface
