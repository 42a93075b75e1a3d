' Wraps a legacy clsAirWaterSystems component and its AirWaterSystemsData behind the CysadexModule
' contract, forwarding controls, specification text and series checks to it. Both Initialize
' overloads end in Initialize(IProductData), which builds the legacy module and runs Init then
' SetData. The order-code path first creates fresh data and afterwards calls UpdateData. Most
' members read the legacy module field, so an Initialize call must come first.
Imports System.Windows.Forms
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Productgroup.Compatibility
Imports CYSADEX.Productgroup.Services
Imports Tools.Interchange.OrderCode

Public Class AirWaterSystemsModule
    Inherits CysadexModule

    Private _legacyAirWaterSystemsModule As clsAirWaterSystems
    Private _legacyAirWaterSystemsData As CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsData
    ''' <summary>
    ''' Swapping data reuses the existing legacy module, so Initialize must already have run. CType
    ''' throws if the value is not AirWaterSystemsData, and Init and SetData are rerun to load the
    ''' new data.
    ''' </summary>
    Public Overrides Property ProductDataObject As IProductData
        Get
            Return _legacyAirWaterSystemsData
        End Get
        Set(value As IProductData)
            _legacyAirWaterSystemsData = CType(value, CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsData)
            _legacyAirWaterSystemsModule.ProductDataObject = _legacyAirWaterSystemsData
            _legacyAirWaterSystemsModule.Init(Nothing)
            _legacyAirWaterSystemsModule.SetData()
        End Set
    End Property

    Public Overrides Function OrderCodeControl() As Control
        If _legacyAirWaterSystemsModule Is Nothing Then Throw New Exception("Module wurde nicht initialisiert.")
        Return _legacyAirWaterSystemsModule.OrderCodeControl
    End Function

    Public Overrides Function GetProductPage() As Control
        If _legacyAirWaterSystemsModule Is Nothing Then Throw New Exception("Module wurde nicht initialisiert.")
        Return _legacyAirWaterSystemsModule.GetProductPage
    End Function

    ''' <summary>
    ''' The orderCode argument is unused; the text comes from the legacy module's current product
    ''' data.
    ''' </summary>
    Public Overrides Function GetManfacturerInfoText(orderCode As ICode) As String
        Return _legacyAirWaterSystemsModule.ProductDataObject.GetProductSpecification("{0}", "")
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Dim listedSeries = New String() {"TDE", "DID612", "DID300B", "DID600B-L"}
        Dim currentSeries As String = _legacyAirWaterSystemsModule.ProductDataObject.OrderCode.Serie
        ' IndexOf returns -1 for a series not in the list. For example, Serie "DID612" gives index
        ' 1 and so False, while any unlisted series gives True; matching is case-sensitive.
        Return Array.IndexOf(listedSeries, currentSeries) <= -1
    End Function

    Public Overrides Function CanShowSpecificationText() As Boolean
        Return True
    End Function

    Public Overrides Sub Dispose()
        CleanupLegacyModule()
        CleanupLegacyData()
    End Sub

    ''' <summary>
    ''' Creates data for the order code and stores it before Initialize builds the module around it,
    ''' so UpdateData runs only after the module's Init and SetData.
    ''' </summary>
    Private Sub InitializeLegacyModule(ByVal orderCode As IOrdercodeBase)
        Dim newProductData = New CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsData() With {.OrderCode = orderCode}
        _legacyAirWaterSystemsData = newProductData
        Initialize(newProductData)
        _legacyAirWaterSystemsData.UpdateData()
    End Sub

    Public Overrides Sub Initialize(orderCode As ICode)
        Dim vbOrdercode = orderCode.GetOriginalOrderCode(Of IOrdercodeBase)()
        ' Disposes the previous legacy module before building a new one. On the first call the
        ' field is Nothing and cleanup is skipped.
        If _legacyAirWaterSystemsModule IsNot Nothing Then CleanupLegacyModule()
        InitializeLegacyModule(vbOrdercode)
    End Sub

    Public Overrides Sub Initialize(dataObject As IProductData)
        Dim productData = TryCast(dataObject, IProductDataBase)

        If productData Is Nothing Then Throw New ArgumentException("Wrong datatype for this operation.")

        ' If dataObject is an IProductDataBase of another type, this field becomes Nothing while
        ' the legacy module still receives the object.
        _legacyAirWaterSystemsData = TryCast(dataObject, CYSADEX.Productgroup.AirWaterSystems.Data.AirWaterSystemsData)
        _legacyAirWaterSystemsModule = New clsAirWaterSystems With {
            .ProductDataObject = productData
    }
        _legacyAirWaterSystemsModule.Init(Nothing)
        _legacyAirWaterSystemsModule.SetData()
    End Sub

    Private Sub CleanupLegacyModule()
        If _legacyAirWaterSystemsModule IsNot Nothing Then _legacyAirWaterSystemsModule.Dispose()
        _legacyAirWaterSystemsModule = Nothing
    End Sub

    Private Sub CleanupLegacyData()
        _legacyAirWaterSystemsData = Nothing
    End Sub

    ''' <summary>
    ''' Reports no accessory control; the two accessory members below throw NotImplementedException.
    ''' </summary>
    Public Overrides Function HasAccessoryControl() As Boolean
        Return False
    End Function

    Public Overrides Function GetAccessoryControl() As Control
        Throw New NotImplementedException()
    End Function

    Public Overrides Function GetAccessoryTitle() As String
        Throw New NotImplementedException()
    End Function
End Class
