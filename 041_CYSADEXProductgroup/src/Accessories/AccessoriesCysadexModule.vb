' Adapts the accessories module to the plug-in base module. Initialize wraps the order code in
' AccessoriesData, gives it to a new AccessoriesModule, and runs that module's Init and SetData.
' The pages and specification text are then delegated to that module, so each delegating call
' needs Initialize to have run first. Dispose releases the module and drops the data.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions

Namespace Accessories
    ''' <summary>
    ''' The plug-in module of accessories: hands its pages on from the accessories module.
    ''' </summary>
    Public Class AccessoriesCysadexModule
        Inherits CYSADEX.Productgroup.Services.CysadexModule

        Private _legacyModule As AccessoriesModule
        Private _data As Data.AccessoriesData

        Public Overrides Property ProductDataObject As IProductData
            Get
                Return _data
            End Get
            Set(value As IProductData)
                ' This throws InvalidCastException for any other product data type. Unlike
                ' Initialize, it does not rebuild the accessories module.
                _data = CType(value, Data.AccessoriesData)
            End Set
        End Property

        Public Overrides Sub Initialize(orderCode As ICode)
            Initialize(New Data.AccessoriesData(orderCode.GetOriginalOrderCode(Of IOrderCode)()))
        End Sub

        Public Overrides Sub Initialize(dataObject As IProductData)
            Dim data As Data.AccessoriesData = TryCast(dataObject, Data.AccessoriesData)
            ' A wrong type is rejected before any state changes, so the previous data and module
            ' stay in place.
            If data Is Nothing Then
                Throw New ArgumentException("Wrong datatype for this operation.")
            End If

            _data = data
            _legacyModule = New AccessoriesModule()
            ' Init receives Nothing. The data reaches the module through ProductDataObject, which
            ' is set just before Init and SetData run.
            _legacyModule.ProductDataObject = data
            _legacyModule.Init(Nothing)
            _legacyModule.SetData()
        End Sub

        Public Overrides Function OrderCodeControl() As Control
            Return _legacyModule.OrderCodeControl()
        End Function

        Public Overrides Function GetProductPage() As Control
            Return _legacyModule.GetProductPage()
        End Function

        Public Overrides Function GetManfacturerInfoText(orderCode As ICode) As String
            Return _legacyModule.ProductDataObject.GetProductSpecification("{0}", "")
        End Function

        Public Overrides Function CanShowVDIGraphic() As Boolean
            Return False
        End Function

        Public Overrides Function CanShowSpecificationText() As Boolean
            Return True
        End Function

        Public Overrides Function HasAccessoryControl() As Boolean
            Return False
        End Function

        Public Overrides Function GetAccessoryControl() As Control
            Return Nothing
        End Function

        Public Overrides Function GetAccessoryTitle() As String
            Return String.Empty
        End Function

        Public Overrides Sub Dispose()
            ' This check lets Dispose run before Initialize, or a second time, without error.
            If _legacyModule IsNot Nothing Then
                _legacyModule.Dispose()
                _legacyModule = Nothing
            End If
            _data = Nothing
        End Sub
    End Class
End Namespace
