' Adapts a legacy jet-nozzle object (a clsJetNozzles held as clsAirDiffusersBase) and its
' JetNozzlesData to the CysadexModule contract. Both Initialize overloads end in the data-object
' overload. That overload builds a fresh legacy object, hands it the product data, then calls
' Init(Nothing) and SetData in that order. The order-code path first disposes any existing legacy
' object and builds the data from the order code's text. The control getters throw until a legacy
' object exists, and Dispose releases it and drops the data.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Services

Public Class JetNozzlesModule
    Inherits CysadexModule

    Public Sub New()
    End Sub

    Private _legacyJetNozzles As clsAirDiffusersBase
    Private _legacyJetNozzlesData As AirDiffuser.Data.JetNozzlesData

    Public Overrides Property ProductDataObject As IProductData
        Get
            Return _legacyJetNozzlesData
        End Get
        Set(value As IProductData)
            ' This setter needs a prior Initialize, because it reconfigures the existing legacy
            ' object rather than creating a new one. DirectCast throws if the value does not
            ' implement IProductDataBase.
            _legacyJetNozzlesData = value
            _legacyJetNozzles.ProductDataObject = DirectCast(value, Core.ProductData.IProductDataBase)
            _legacyJetNozzles.Init(Nothing)
            _legacyJetNozzles.SetData()
        End Set
    End Property

    Public Overrides Function OrderCodeControl() As Control
        If _legacyJetNozzles Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If

        Return _legacyJetNozzles.OrderCodeControl
    End Function

    Public Overrides Function GetProductPage() As Control
        If _legacyJetNozzles Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If
        Return _legacyJetNozzles.GetProductPage
    End Function


    ''' <summary>
    ''' The orderCode argument is not read. The text comes from the current legacy object's product
    ''' data, so Initialize must have run first.
    ''' </summary>
    Public Overrides Function GetManfacturerInfoText(orderCode As ICode) As String
        Return _legacyJetNozzles.ProductDataObject.GetProductSpecification("{0}", "")
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

    Public Overrides Function CanShowSpecificationText() As Boolean
        Return True
    End Function

    Public Overrides Sub Dispose()
        CleanupLegacyModule()
        CleanupLegacyData()
    End Sub

    Private Sub InitializeLegacyModule(orderCode As Tools.Interchange.OrderCode.IOrdercodeBase)
        Dim jETNozzlesData = New AirDiffuser.Data.JetNozzlesData(orderCode.ToString())
        _legacyJetNozzlesData = jETNozzlesData
        Me.Initialize(jETNozzlesData)
    End Sub

    Public Overrides Sub Initialize(orderCode As ICode)
        ' The original order code is unwrapped before any cleanup, and its text later seeds the
        ' new JetNozzlesData.
        Dim iordercodeBase = orderCode.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)()
        If _legacyJetNozzles IsNot Nothing Then
            CleanupLegacyModule()
        End If
        InitializeLegacyModule(iordercodeBase)
    End Sub

    Public Overrides Sub Initialize(dataObject As IProductData)
        Dim productdata = TryCast(dataObject, Core.ProductData.IProductDataBase)
        If productdata Is Nothing Then
            Throw New ArgumentException("Wrong datatype for this operation.")
        End If
        ' If the data implements IProductDataBase but is not a JetNozzlesData, TryCast leaves the
        ' typed field Nothing, while the legacy object still receives the data.
        _legacyJetNozzlesData = TryCast(dataObject, AirDiffuser.Data.JetNozzlesData)
        _legacyJetNozzles = New clsJetNozzles()
        _legacyJetNozzles.ProductDataObject = productdata
        _legacyJetNozzles.Init(Nothing)
        _legacyJetNozzles.SetData()
    End Sub


    Private Sub CleanupLegacyModule()
        If _legacyJetNozzles IsNot Nothing Then _legacyJetNozzles.Dispose()
        _legacyJetNozzles = Nothing
    End Sub

    Private Sub CleanupLegacyData()
        _legacyJetNozzlesData = Nothing
    End Sub

    Public Overrides Function HasAccessoryControl() As Boolean
        Return False
    End Function
End Class
