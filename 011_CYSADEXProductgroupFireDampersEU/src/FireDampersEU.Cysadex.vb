' Adapts a FireDampersEUModule to the CysadexModule contract. Initialize(dataObject) replaces any
' earlier inner module with a new one, gives it the accessory button and the product data, and
' runs its Init and then SetData. After that, the control and text accessors delegate to the inner
' module. Separately, ProductDataObject keeps a DampersEUData reference that Initialize(orderCode)
' writes the order code into. Dispose releases the inner module and the button and drops that
' reference.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports DevExpress.XtraEditors
Imports CYSADEX.Productgroup.Services
Imports CYSADEX.Productgroup.FireDampersEU.Data
Imports CYSADEX.Core.Extensions

''' <summary>
''' Exposes the inner FireDampersEUModule to the host through the CysadexModule contract.
''' </summary>
Public Class FireDampersEUCysadexModule
    Inherits CysadexModule

    Private _legacyModule As FireDampersEUModule
    Private _legacyData As DampersEUData

    Private WithEvents _accessoryButton As SimpleButton

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Disposes the current inner module, if there is one, and clears the field so a later
    ''' Initialize can build a fresh one.
    ''' </summary>
    Private Sub CleanupLegacyModule()
        If _legacyModule IsNot Nothing Then
            _legacyModule.Dispose()
            _legacyModule = Nothing
        End If
    End Sub

    Private Sub CleanupLegacyData()
        _legacyData = Nothing
    End Sub

    Public Overrides Sub Dispose()
        CleanupLegacyModule()
        CleanupLegacyData()
        If _accessoryButton IsNot Nothing Then
            _accessoryButton.Dispose()
        End If
        Me._accessoryButton = Nothing
    End Sub

    Public Overrides Property ProductDataObject() As IProductData
        Get
            Return _legacyData
        End Get
        Set(value As IProductData)
            ' CType throws InvalidCastException if the value is not a DampersEUData; Nothing
            ' passes through and clears the reference.
            _legacyData = CType(value, DampersEUData)
        End Set
    End Property

    Public Overrides Sub Initialize(ByVal orderCode As ICode)
        ' Requires ProductDataObject to be set first, since this writes into the held data object.
        _legacyData.NewOrdercode = orderCode.GetOriginalOrderCode(Of IOrderCode)()
    End Sub

    Public Overrides Sub Initialize(dataObject As IProductData)
        ' Only the IProductDataBase interface is required here. This is independent of the
        ' DampersEUData reference held by ProductDataObject.
        Dim legacyData = TryCast(dataObject, CYSADEX.Core.ProductData.IProductDataBase)
        If legacyData Is Nothing Then
            Throw New ArgumentException("Wrong datatype for this operation.")
        End If

        ' Re-initializing disposes the previous inner module rather than reusing it.
        CleanupLegacyModule()
        _legacyModule = New FireDampersEUModule()

        ' create toolbar button for accessory window
        If Me._accessoryButton Is Nothing Then
            Me._accessoryButton = New DevExpress.XtraEditors.SimpleButton()
        End If
        _legacyModule.AccessoryButton = Me._accessoryButton

        _legacyModule.ProductDataObject = legacyData
        _legacyModule.Init(Nothing)
        _legacyModule.SetData()
    End Sub

    Public Overrides Function OrderCodeControl() As System.Windows.Forms.Control
        ' Throws when Initialize(dataObject) has not yet run.
        If _legacyModule Is Nothing Then Throw New Exception("Module wurde nicht initialisiert.")
        Return _legacyModule.OrderCodeControl()
    End Function

    Public Overrides Function GetProductPage() As System.Windows.Forms.Control
        If _legacyModule Is Nothing Then Throw New Exception("Module wurde nicht initialisiert.")
        Return _legacyModule.GetProductPage()
    End Function

    Public Overrides Function GetManfacturerInfoText(orderCode As ICode) As String
        Return _legacyModule.ProductDataObject.GetProductSpecification("{0}", "")
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Dim allowedSeries = {"FK-EU", "FKS-EU", "FKRS-EU"}
        ' True only when the order code's series equals one of the three listed names.
        Return allowedSeries.Where(Function(serie) _legacyModule.ProductDataObject.OrderCode.Serie = serie).Count = 1
    End Function

    Public Overrides Function CanShowSpecificationText() As Boolean
        Return True
    End Function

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
