' As each EmptyProductData raises InitDone, this sets its print-object bridge: FreeProductData
' builds a FreeProductDetailReport, and plain EmptyProductData returns Nothing.
Imports CYSADEX.Core.ProductData.Services

Module ProductDataReportingInitializer

    Public Sub Subscribe()
        AddHandler EmptyProductData.InitDone, AddressOf SetPrintDelegate
    End Sub

    Private Sub SetPrintDelegate(sender As EmptyProductData)

        ' Exact type match, so subclasses are left untouched.
        If sender.GetType Is GetType(FreeProductData) Then
            sender.getPrintObjectBridge = Function(s) New FreeProductDetailReport(CType(sender, FreeProductData))
        ElseIf (sender.GetType Is GetType(EmptyProductData)) Then
            sender.getPrintObjectBridge = Function(s) Nothing
        End If
    End Sub

End Module
