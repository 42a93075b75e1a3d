' Adapts AirDiffuserExtModule to the CysadexModule contract that the provider hands out.
' Initialize with an order code only prepares or updates the data object. Initialize with a data
' object also creates the inner module, gives it the data, builds its GUI and fills it; only after
' that do OrderCodeControl and GetProductPage work. Dispose releases the inner module and drops
' the data reference.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports CYSADEX.Productgroup.Services

''' <summary>
''' Wraps an AirDiffuserExtModule behind the CysadexModule interface and forwards its controls.
''' </summary>
Public Class AirDiffuserModule
    Inherits CysadexModule

    Private _legacyAirDiffuserModule As AirDiffuserExtModule
    Private _legacyAirDiffuserData As AirDiffuserExtData


    Public Overrides Sub Dispose()
        CleanupLegacyModule()
        CleanupLegacyData()
    End Sub

    Public Overrides Property ProductDataObject As CYSADEX.Core.Model.Positions.IProductData
        Get
            Return _legacyAirDiffuserData
        End Get
        Set(value As CYSADEX.Core.Model.Positions.IProductData)
            ' DirectCast throws if the value is a different type; Nothing is stored as Nothing.
            _legacyAirDiffuserData = DirectCast(value, AirDiffuserExtData)
        End Set
    End Property

    Public Overrides Sub Initialize(orderCode As CYSADEX.Core.Model.Positions.ICode)
        Dim ordercodeValue = orderCode.GetOriginalOrderCode(Of CYSADEX.Core.Model.IOC.IOrderCode)()
        ' An existing data object is kept and only receives the new order code; otherwise a new
        ' one is created from the code's series.
        If _legacyAirDiffuserData Is Nothing Then _legacyAirDiffuserData = New AirDiffuserExtData(ordercodeValue.Serie)
        _legacyAirDiffuserData.NewOrdercode = ordercodeValue
    End Sub

    Public Overrides Sub Initialize(dataObject As CYSADEX.Core.Model.Positions.IProductData)
        ' Any IProductDataBase passes this check, but the inner module's ProductDataObject setter
        ' still rejects anything that is not AirDiffuserExtData.
        Dim data = TryCast(dataObject, CYSADEX.Core.ProductData.IProductDataBase)
        If data Is Nothing Then
            Throw New ArgumentException("Wrong datatype for this operation.")
        End If

        _legacyAirDiffuserModule = New AirDiffuserExtModule()
        ' The data must be set before Init because building the layout reads its series; SetData
        ' then fills the buttons, layout and photo.
        _legacyAirDiffuserModule.ProductDataObject = data
        _legacyAirDiffuserData = TryCast(dataObject, AirDiffuserExtData)
        _legacyAirDiffuserModule.Init(Nothing)
        _legacyAirDiffuserModule.SetData()
    End Sub

    Public Overrides Function OrderCodeControl() As System.Windows.Forms.Control
        ' Thrown when no Initialize has run, or only the order-code overload has run.
        If _legacyAirDiffuserModule Is Nothing Then Throw New Exception("Module wurde nicht initialisiert.")
        Return _legacyAirDiffuserModule.OrderCodeControl()
    End Function

    Public Overrides Function GetProductPage() As System.Windows.Forms.Control
        If _legacyAirDiffuserModule Is Nothing Then Throw New Exception("Module wurde nicht initialisiert.")
        Return _legacyAirDiffuserModule.GetProductPage()
    End Function

    Public Overrides Function GetManfacturerInfoText(orderCode As CYSADEX.Core.Model.Positions.ICode) As String
        Return "TODO: Hier Hersteller-Info für AirDiffuserExt zurückgeben."
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

    Public Overrides Function CanShowSpecificationText() As Boolean
        Return True
    End Function

    Private Sub CleanupLegacyModule()
        ' On a second Dispose the field is already Nothing, so the inner Dispose is skipped.
        If _legacyAirDiffuserModule IsNot Nothing Then
            _legacyAirDiffuserModule.Dispose()
        End If
        _legacyAirDiffuserModule = Nothing
    End Sub

    Private Sub CleanupLegacyData()
        _legacyAirDiffuserData = Nothing
    End Sub

    Public Overrides Function HasAccessoryControl() As Boolean
        Return False
    End Function
End Class
