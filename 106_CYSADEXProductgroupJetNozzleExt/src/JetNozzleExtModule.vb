Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.JetNozzleExt.Data
Imports CYSADEX.Productgroup.Services

''' <summary>
''' Module of the extended jet nozzles: builds the JetNozzleExtPage and hears the order-code
''' changes the page sends on its own channel.
''' </summary>
Public Class JetNozzleExtModule
    Inherits AbstractModule

    ''' <summary>
    ''' The page sends its order-code changes on this key and the module listens on it.
    ''' </summary>
    Friend Shared ReadOnly JetNozzleExtMessageChannelKey As New Guid("5B7F3C0E-21A4-4C1D-9E21-7A0C21B2E6D1")

    Protected Overrides Function GetMessageChannelKey() As IComparable
        Return JetNozzleExtMessageChannelKey
    End Function

    Protected Overrides Function CreateProductPage(productData As IProductData) As ProductPage
        Dim data = TryCast(productData, JetNozzleExtData)
        If data Is Nothing Then Throw New InvalidCastException()
        Return New JetNozzleExtPage With {.ProductData = data}
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

End Class

''' <summary>
''' Creates the extended jet nozzle modules and their product data.
''' </summary>
Public Class JetNozzleExtProvider
    Inherits AbstractModuleProvider

    Public Sub New()
        Me.PlugInName = "JetNozzleExt"
    End Sub

    Public Overrides Function GetModulByData(data As IProductData) As Core.Services.UI.ICysadexModule
        Dim result As New JetNozzleExtModule()
        result.Initialize(data)
        Return result
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As Core.Services.UI.ICysadexModule
        Dim result As New JetNozzleExtModule()
        result.Initialize(orderCode)
        Return result
    End Function

    ''' <summary>
    ''' The data takes the volume flow limits of its nozzle size from the refresher.
    ''' </summary>
    Protected Overrides Function CreateProductData(orderCode As ICode) As IProductData
        Dim data As New JetNozzleExtData(orderCode, PlugInName)
        Dim refresher As New JetNozzleExtDataRefresher()
        refresher.RefreshData(data)
        Return data
    End Function

End Class
