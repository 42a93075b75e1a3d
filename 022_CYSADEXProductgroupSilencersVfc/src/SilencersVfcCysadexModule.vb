' Adapts SilencersVfcModule to the CysadexModule interface used by the host. Initialize with a
' product data object creates a new module, hands it the data, and runs Init and then SetData. The
' control accessors throw until this has happened. Dispose releases the module, the accessory
' button and the stored data reference.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Productgroup.SilencersVfc.Data

Public Class SilencersVfcCysadexModule
    Inherits CysadexModule
    Private _legacyModule As SilencersVfcModule
    Private _legacyData As SilencersVfcData
    Private WithEvents _accessoryButton As SimpleButton

    Public Overrides Sub Dispose()
        CleanupLegacyModule()
        CleanupLegacyData()
        If _accessoryButton IsNot Nothing Then _accessoryButton.Dispose()
        _accessoryButton = Nothing
    End Sub

    Public Overrides Property ProductDataObject As IProductData
        Get
            Return _legacyData
        End Get
        Set(value As IProductData)
            ' DirectCast throws InvalidCastException for any object that is not a
            ' SilencersVfcData.
            _legacyData = DirectCast(value, SilencersVfcData)
        End Set
    End Property

    ''' <summary>
    ''' Only stores the original order code on the data object, so _legacyData must already be set
    ''' through ProductDataObject.
    ''' </summary>
    Public Overrides Sub Initialize(orderCode As ICode)
        Dim originalOrderCode = orderCode.GetOriginalOrderCode(Of IOrderCode)()
        _legacyData.NewOrdercode = originalOrderCode
    End Sub

    Public Overrides Sub Initialize(dataObject As IProductData)
        ' Only IProductDataBase objects are accepted; anything else throws ArgumentException.
        Dim legacyData = TryCast(dataObject, IProductDataBase)
        If legacyData Is Nothing Then
            Throw New ArgumentException("Wrong datatype for this operation.")
        End If
        ' Any earlier module is disposed before the new one is created, so repeated Initialize
        ' calls do not leave several modules alive.
        CleanupLegacyModule()
        _legacyModule = New SilencersVfcModule()
        ' The accessory button is created, and handed to a module, only when no button exists yet.
        If _accessoryButton Is Nothing Then
            _accessoryButton = New SimpleButton()
            _legacyModule.AccessoryButton = _accessoryButton
        End If
        _legacyModule.ProductDataObject = legacyData
        ' Init must run before SetData so that the module is set up before it loads the data.
        _legacyModule.Init(Nothing)
        _legacyModule.SetData()
    End Sub

    Public Overrides Function OrderCodeControl() As System.Windows.Forms.Control
        If _legacyModule Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If
        Return _legacyModule.OrderCodeControl
    End Function

    Public Overrides Function GetProductPage() As System.Windows.Forms.Control
        If _legacyModule Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If
        Return _legacyModule.GetProductPage
    End Function

    Public Overrides Function GetManfacturerInfoText(orderCode As ICode) As String
        ' Ignores the orderCode argument and returns the specification of the data held by the
        ' module, with "{0}" as column format and no leading space.
        Return _legacyModule.ProductDataObject.GetProductSpecification("{0}", "")
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return False
    End Function

    Public Overrides Function CanShowSpecificationText() As Boolean
        Return True
    End Function

    Private Sub CleanupLegacyModule()
        If _legacyModule IsNot Nothing Then _legacyModule.Dispose()
        _legacyModule = Nothing
    End Sub

    Private Sub CleanupLegacyData()
        _legacyData = Nothing
    End Sub

    Public Overrides Function HasAccessoryControl() As Boolean
        Return False
    End Function

    Public Overrides Function GetAccessoryControl() As System.Windows.Forms.Control
        Return Nothing
    End Function

    Public Overrides Function GetAccessoryTitle() As String
        Return String.Empty
    End Function
End Class
