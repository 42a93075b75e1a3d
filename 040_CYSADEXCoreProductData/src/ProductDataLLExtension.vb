''' <summary>
''' Extension methods that map product data to print or report objects. ProductData goes through its
''' GetLLPrintObject_inner result, and other types fall back to a property looked up by name or to
''' their own GetPrintObject.
''' </summary>
Public Module ProductDataLLExtension
    <Runtime.CompilerServices.Extension>
    Public Function GetLLPrintObject(data As IProductDataBase) As ProductDataDetailReportBase
        ' TryCast also accepts subclasses of ProductData, unlike the exact type matches below.
        Dim prdData As ProductData = TryCast(data, ProductData)
        If prdData IsNot Nothing Then
            Return TryCast(prdData.GetLLPrintObject_inner(), ProductDataDetailReportBase)
        End If
        'backwards compatibility
        Return TryCast(CallByName(data, "GetLLPrintObject", CallType.Get), ProductDataDetailReportBase)
        ' Not reached: the late-bound call above either returns or throws.
        Throw New NotImplementedException($"Data type {data.GetType().Name} is not supported")
    End Function

    <Runtime.CompilerServices.Extension>
    Public Function GetPrintObject(data As CYSADEX.Core.Model.Positions.IData) As Object
        ' The match is on the exact runtime type, so subclasses land in Case Else. Null data
        ' throws here.
        Select Case data.GetType()
            Case GetType(ProductData)
                Return TryCast(CType(data, ProductData).GetLLPrintObject_inner, ProductDataDetailReportBase)
            Case GetType(FreeProductData)
                Return New FreeProductDetailReport(CType(data, FreeProductData))
            Case Else
                Return data.GetPrintObject()
        End Select
    End Function

    <System.Runtime.CompilerServices.Extension()>
    Public Function GetReport(data As IProductDataBase) As CYSADEX.Core.IReport
        ' Only exact ProductData gets an EmptyReport. Every other type gets Nothing.
        Select Case data.GetType()
            Case GetType(ProductData)
                Return New CYSADEX.Core.EmptyReport()
            Case Else
                Return Nothing
        End Select
    End Function

End Module
