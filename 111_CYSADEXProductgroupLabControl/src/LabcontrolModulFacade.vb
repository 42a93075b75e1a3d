Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.Services

''' <summary>
''' The module the product panel shows for a lab-control position: it wraps a LabControlModule,
''' whose order-code bar and product page it hands out.
''' </summary>
Public Class LabcontrolModulFacade
    Inherits CysadexModule

    Private _LabControlModule As LabControlModule
    Private _data As LabControlData
    Private _accessoryButton As SimpleButton

    ''' <summary>
    ''' The wrapped module; its binding data holds the selection the layout shows.
    ''' </summary>
    Public ReadOnly Property LabControlModule As LabControlModule
        Get
            Return _LabControlModule
        End Get
    End Property

    Public Overrides Property ProductDataObject As IProductData
        Get
            Return _data
        End Get
        Set(value As IProductData)
            _data = DirectCast(value, LabControlData)
        End Set
    End Property

    Public Overrides Sub Initialize(orderCode As ICode)
        _data.NewOrdercode = orderCode.GetOriginalOrderCode(Of IOrderCode)()
    End Sub

    ''' <summary>
    ''' The data object is handed to a new module before Init and SetData build its layout.
    ''' </summary>
    Public Overrides Sub Initialize(dataObject As IProductData)
        Dim legacyData = TryCast(dataObject, LabControlData)
        If legacyData Is Nothing Then
            Throw New ArgumentException("Wrong datatype for this operation.")
        End If
        _data = legacyData
        _accessoryButton = New SimpleButton()
        _LabControlModule = New LabControlModule() With {.AccessoryButton = _accessoryButton}
        _LabControlModule.ProductDataObject = legacyData
        _LabControlModule.Init(Nothing)
        _LabControlModule.SetData()
        dataObject.IsDirty = False
    End Sub

    Public Overrides Function OrderCodeControl() As System.Windows.Forms.Control
        If _LabControlModule Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If
        Return _LabControlModule.OrderCodeControl
    End Function

    Public Overrides Function GetProductPage() As System.Windows.Forms.Control
        If _LabControlModule Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If
        Return _LabControlModule.GetProductPage
    End Function

    Public Overrides Function GetManfacturerInfoText(orderCode As ICode) As String
        Return _data.GetProductSpecification("{0}", "")
    End Function

    Public Overrides Function GetFacadeOrderCode() As IOrderCode
        Return _data?.NewOrdercode
    End Function

    Public Overrides Function CanShowAccessories() As Boolean
        Return _data.CanShowAccessories
    End Function

    Public Overrides Function GetAccessoryData() As CYSADEX.Core.UI.IAccessoryData
        Return _data.GetAccessoryData()
    End Function

    ''' <summary>
    ''' The accessory button the module labels with the chosen silencer, shown while the
    ''' controller can take one.
    ''' </summary>
    Public Overrides Function HasAccessoryControl() As Boolean
        Return _data.CanHaveSilencer
    End Function

    Public Overrides Function GetAccessoryControl() As System.Windows.Forms.Control
        Return _accessoryButton
    End Function

    Public Overrides Function GetAccessoryTitle() As String
        Return _LabControlModule.GetAccessoriesButtonsText()
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

    Public Overrides Function CanShowSpecificationText() As Boolean
        Return True
    End Function

    Public Overrides Sub Dispose()
        If _LabControlModule IsNot Nothing Then _LabControlModule.Dispose()
        _LabControlModule = Nothing
        If _accessoryButton IsNot Nothing Then _accessoryButton.Dispose()
        _accessoryButton = Nothing
        _data = Nothing
    End Sub
End Class
