' Adapts an XCubeAccessoriesModule to the CysadexModule contract by wrapping one instance and
' forwarding control and page requests to it. Initialize(IProductData) must run first: it builds
' the wrapped module from the data, then calls Init and SetData in that order. The
' XCubeAccessoryData held in _data is set through ProductDataObject, and Initialize(ICode) stores
' the order code on it. Dispose releases the wrapped module and drops the data reference.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Productgroup.XCube.Data.Accessories
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Productgroup.XCube.Accessories

Namespace Accessories

    Public Class XCubeAccessoriesCysadexModule
        Inherits CysadexModule

        Private _legacyModule As XCubeAccessoriesModule
        Private _data As XCubeAccessoryData

        Public Overrides Sub Dispose()
            CleanupLegacyModule()
            CleanupLegacyData()
        End Sub

        Public Overrides Property ProductDataObject As IProductData
            Get
                Return _data
            End Get
            Set(value As IProductData)
                ' DirectCast throws InvalidCastException for any other IProductData type, while
                ' Nothing passes through and clears _data.
                _data = DirectCast(value, XCubeAccessoryData)
            End Set
        End Property

        ''' <summary>
        ''' Initialize neuen Ordercode mit Data.Ordercode
        ''' </summary>
        Public Overrides Sub Initialize(orderCode As ICode)
            ' Needs ProductDataObject set beforehand, since _data is otherwise Nothing here.
            Dim accessoryCode As IOrderCode = orderCode.GetOriginalOrderCode(Of IOrderCode)()
            _data.NewOrdercode = accessoryCode
        End Sub

        Public Overrides Sub Initialize(dataObject As IProductData)
            ' TryCast gives Nothing for wrong types, so this check turns both wrong types and
            ' Nothing into an ArgumentException.
            Dim legacyData As IProductDataBase = TryCast(dataObject, IProductDataBase)

            If legacyData Is Nothing Then
                Throw New ArgumentException("Wrong datatype for this operation.")
            End If

            _legacyModule = New XCubeAccessoriesModule With {
                .ProductDataObject = legacyData
            }
            _legacyModule.Init(Nothing)
            _legacyModule.SetData()
        End Sub

        Public Overrides Function OrderCodeControl() As Windows.Forms.Control
            ' Guards against use before Initialize(IProductData) or after Dispose, both of which
            ' leave _legacyModule as Nothing.
            If _legacyModule Is Nothing Then
                Throw New Exception("Module wurde nicht initialisiert.")
            End If
            Return _legacyModule.OrderCodeControl()
        End Function

        Public Overrides Function GetProductPage() As Windows.Forms.Control
            If _legacyModule Is Nothing Then
                Throw New Exception("Module wurde nicht initialisiert.")
            End If
            Return _legacyModule.GetProductPage()
        End Function

        Public Overrides Function GetManfacturerInfoText(orderCode As ICode) As String
            ' The orderCode argument is not used; the text comes from the wrapped module's product
            ' data.
            Return _legacyModule.ProductDataObject.GetProductSpecification("{0}", "")
        End Function

        Public Overrides Function CanShowVDIGraphic() As Boolean
            Return False
        End Function

        Public Overrides Function CanShowSpecificationText() As Boolean
            Return True
        End Function

        Private Sub CleanupLegacyModule()
            If _legacyModule IsNot Nothing Then
                _legacyModule.Dispose()
                ' Resetting to Nothing makes a second Dispose call do nothing.
                _legacyModule = Nothing
            End If
        End Sub

        Private Sub CleanupLegacyData()
            _data = Nothing
        End Sub

    End Class

End Namespace
