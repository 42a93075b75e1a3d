' Adapts NozzleTubeDiffuserModule to the CysadexModule contract. Each data initialization creates
' a fresh inner module, assigns the product data, and then calls Init and SetData in that order.
' The order code, product page and manufacturer text are forwarded to that inner module.
' Initializing from an order code first builds NozzleTubeDiffuserData from the code's string form
' and then uses the data path. Accessories are reported as absent.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.NozzleTube.Data
Imports System.Windows.Forms
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.Services

Public Class NozzleTubeModule
    Inherits CysadexModule

    Private _legacyNozzleTubeModule As NozzleTubeDiffuserModule
    Private _legacyNozzleTubeData As NozzleTubeDiffuserData

#Region "ICysadexModule"
    Public Overrides Property ProductDataObject() As IProductData
        Get
            Return _legacyNozzleTubeData
        End Get
        Set(value As IProductData)
            ' The setter builds a new inner module from the given product data.
            Initialize(value)
        End Set
    End Property

    ''' <summary>
    ''' Throws until one of the Initialize overloads has created the inner module.
    ''' </summary>
    Public Overrides Function OrderCodeControl() As Control
        If _legacyNozzleTubeModule Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If
        Return _legacyNozzleTubeModule.OrderCodeControl()
    End Function

    Public Overrides Function GetProductPage() As Control
        If _legacyNozzleTubeModule Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If
        Return _legacyNozzleTubeModule.GetProductPage()
    End Function

    Public Overrides Function GetManfacturerInfoText(ByVal orderCode As ICode) As String

        ' The text comes from the inner module's data object, not from the orderCode argument.
        Return _legacyNozzleTubeModule.ProductDataObject.GetProductSpecification("{0}", "")
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

    Public Overrides Function CanShowSpecificationText() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Disposes the inner module and drops the data reference. A later Initialize can build both
    ''' again.
    ''' </summary>
    Public Overrides Sub Dispose()
        CleanupLegacyModule()
        CleanupLegacyData()
    End Sub

#End Region

#Region "Initialize"

    Private Sub InitializeLegacyModule(orderCode As Tools.Interchange.OrderCode.IOrdercodeBase)
        _legacyNozzleTubeData = New NozzleTubeDiffuserData(orderCode.ToString())
        Initialize(_legacyNozzleTubeData)
    End Sub

    Public Overrides Sub Initialize(orderCode As ICode)
        Dim adapter = orderCode.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)()
        ' An existing inner module is disposed here before InitializeLegacyModule replaces it.
        If _legacyNozzleTubeModule IsNot Nothing Then
            CleanupLegacyModule()
        End If
        InitializeLegacyModule(adapter)
    End Sub


    Public Overrides Sub Initialize(ByVal dataObject As IProductData)
        Dim productData As CYSADEX.Core.ProductData.IProductDataBase
        productData = TryCast(dataObject, CYSADEX.Core.ProductData.IProductDataBase)
        ' Data that does not implement IProductDataBase is rejected before any state changes.
        If productData Is Nothing Then
            Throw New ArgumentException("Wrong datatype for this operation.")
        End If

        ' For any IProductDataBase other than NozzleTubeDiffuserData, this field becomes Nothing
        ' and the inner setter below throws. Only NozzleTubeDiffuserData completes initialization.
        _legacyNozzleTubeData = TryCast(dataObject, NozzleTubeDiffuserData)
        _legacyNozzleTubeModule = New NozzleTubeDiffuserModule()
        _legacyNozzleTubeModule.ProductDataObject = productData
        _legacyNozzleTubeModule.Init(Nothing)
        _legacyNozzleTubeModule.SetData()

    End Sub

    Private Sub CleanupLegacyModule()
        If _legacyNozzleTubeModule IsNot Nothing Then _legacyNozzleTubeModule.Dispose()
        _legacyNozzleTubeModule = Nothing
    End Sub

    Private Sub CleanupLegacyData()
        _legacyNozzleTubeData = Nothing
    End Sub

#End Region

#Region "Accessory"
    Public Overrides Function HasAccessoryControl() As Boolean
        Return False
    End Function

    Public Overrides Function GetAccessoryControl() As Control
        Throw New NotImplementedException()
    End Function

    Public Overrides Function GetAccessoryTitle() As String
        Throw New NotImplementedException()
    End Function
#End Region

End Class
