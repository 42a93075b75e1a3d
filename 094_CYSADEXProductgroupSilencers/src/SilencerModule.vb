' Adapts the silencer product group to the CysadexModule contract by delegating to one of two
' implementations, a legacy clsSilencers or a clsGenericSilencers, chosen once in Initialize from
' the data object's PlugInName. Initialize must run before GetProductPage, OrderCodeControl or the
' ProductDataObject setter, because they forward to whichever implementation Initialize created;
' the two methods throw when neither exists. SilencerModuleProvider turns order codes or series
' into SilencersData objects and hands out modules through GetModulByData, which creates and
' initializes a new SilencerModule on each call.
Imports DevExpress.XtraTab
Imports CYSADEX.Business.Product
Imports CommonServiceLocator
Imports CYSADEX.Common
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.Positions
Imports CYSADEX.Core.GenericProduct.Common
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Data
Imports CYSADEX.Data.Product
Imports CYSADEX.Productgroup.GenericAdapter
Imports CYSADEX.Productgroup.Silencers.Data
Imports CYSADEX.Productgroup.Silencers.Lib
Imports CYSADEX.Productgroup.Services

Public Class SilencerModule
    Inherits CysadexModule

    ''' <summary>
    ''' Legacy implementation, created by InitializeLegacyProduct; Nothing when the generic path was
    ''' chosen.
    ''' </summary>
    Private _legacySilencerModule As clsSilencers
    ''' <summary>
    ''' Filled only by the ProductDataObject setter on the legacy path; Initialize leaves it empty,
    ''' so the getter returns Nothing until the setter has run.
    ''' </summary>
    Private _legacySilencersData As SilencersData

    ''' <summary>
    ''' Generic implementation and its data; like the legacy pair, the data field is filled only by
    ''' the setter.
    ''' </summary>
    Private _genericSilencerModule As clsGenericSilencers
    Private _genericSilencerData As IProductData

    ''' <summary>
    ''' Set by Initialize and read by every forwarding member; False by default, so before
    ''' Initialize the property routes to the legacy fields.
    ''' </summary>
    Private _isGeneric As Boolean

    Public Overrides Function CanShowSpecificationText() As Boolean
        Return True
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

    Public Overrides Function GetManfacturerInfoText(orderCode As Core.Model.Positions.ICode) As String
        Throw New NotImplementedException("GetManfacturerInfoText")
    End Function

    Public Overrides Function GetProductPage() As Windows.Forms.Control
        ' Initialize creates one of the two implementations, so both being Nothing means it has
        ' not run.
        If _legacySilencerModule Is Nothing AndAlso _genericSilencerModule Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If

        If _isGeneric Then
            ' Only the generic path broadcasts a SingleSelectionMessage(True) through the
            ' notification service before returning its page.
            ServiceLocator.Current.GetInstance(Of INotificationService).Publish(New SingleSelectionMessage(True))
            Return _genericSilencerModule.GetProductPage()
        Else
            Return _legacySilencerModule.GetProductPage()
        End If
    End Function

    Public Overrides Sub Initialize(orderCode As Core.Model.Positions.ICode)
        Throw New NotImplementedException("")
    End Sub

    Public Overrides Sub Initialize(dataObject As IProductData)
        ' String.Equals compares ordinally and case-sensitively, so only the exact text
        ' GENERIC_ADAPTER selects the generic implementation and every other plug-in name goes to
        ' the legacy one.
        _isGeneric = dataObject.PlugInName.Equals("GENERIC_ADAPTER")
        If _isGeneric Then
            InitializeGenericProduct(dataObject)
        Else
            InitializeLegacyProduct(dataObject)
        End If
    End Sub

    Private Sub InitializeLegacyProduct(dataObject As IProductData)
        ' The legacy implementation needs the IProductDataBase view of the data; other
        ' IProductData types are rejected before anything is created.
        Dim source = TryCast(dataObject, CYSADEX.Core.ProductData.IProductDataBase)

        If source Is Nothing Then
            Throw New ArgumentException("Wrong datatype for this operation.")
        End If

        _legacySilencerModule = New clsSilencers() With {.ProductDataObject = source}
        Dim itemService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim item = itemService.GetItemById(dataObject.Id)
        ' The sub-item flag is set only when the project service finds the id and reports it as a
        ' ProductSubItem; an unknown id leaves the default.
        If item IsNot Nothing AndAlso item.TypeCode = Core.Model.Projects.AbstractItem.ItemType.ProductSubItem Then _legacySilencerModule.IsProductSubItem = True
        ' Init runs before SetData so the implementation is set up before the data object's values
        ' are pushed into it.
        _legacySilencerModule.Init(Nothing)
        _legacySilencerModule.SetData()

        ' Cleared after loading so the object starts out unmodified, whatever Init and SetData
        ' changed on it.
        dataObject.IsDirty = False
    End Sub

    Private Sub InitializeGenericProduct(dataObject As IProductData)
        ' The generic implementation takes any IProductData, so no type check is made here.
        _genericSilencerModule = New clsGenericSilencers() With {.ProductDataObject = dataObject}
        Dim itemService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim item = itemService.GetItemById(dataObject.Id)
        If item IsNot Nothing AndAlso item.TypeCode = Core.Model.Projects.AbstractItem.ItemType.ProductSubItem Then _genericSilencerModule.IsProductSubItem = True
        _genericSilencerModule.Init(Nothing)
        _genericSilencerModule.SetData()

        dataObject.IsDirty = False
    End Sub

    Public Overrides Function OrderCodeControl() As Windows.Forms.Control
        If _legacySilencerModule Is Nothing AndAlso _genericSilencerModule Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If

        If _isGeneric Then
            Return _genericSilencerModule.OrderCodeControl()
        Else
            Return _legacySilencerModule.OrderCodeControl()
        End If
    End Function

    ''' <summary>
    ''' Writes replace the active implementation's data object and re-run Init and SetData, so an
    ''' implementation must already exist from Initialize.
    ''' </summary>
    Public Overrides Property ProductDataObject As IProductData
        Get
            If _isGeneric Then
                Return _genericSilencerData
            Else
                Return _legacySilencersData
            End If
        End Get
        Set(ByVal value As IProductData)
            If Not _isGeneric Then
                ' CType raises InvalidCastException when the legacy path is given anything other
                ' than SilencersData.
                _legacySilencersData = CType(value, SilencersData)
                _legacySilencerModule.ProductDataObject = CType(value, Core.ProductData.IProductDataBase)
                _legacySilencerModule.Init(Nothing)
                _legacySilencerModule.SetData()
            Else
                _genericSilencerData = value
                _genericSilencerModule.ProductDataObject = value
                _genericSilencerModule.Init(Nothing)
                _genericSilencerModule.SetData()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Überprüfen, ob fehlerhafte calls vorhanden sind. Bsp.: 4 anstatt 3 disposed calls
    ''' </summary>
    Private disposedValue As Boolean

    Protected Overloads Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    Public Overrides Sub Dispose()
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ' End Überprüfen, ob fehlerhafte calls vorhanden sind.

    Public Overrides Function HasAccessoryControl() As Boolean
        Return False
    End Function

    Public Overrides Function GetAccessoryControl() As Windows.Forms.Control
        Throw New NotImplementedException()
    End Function

    Public Overrides Function GetAccessoryTitle() As String
        Throw New NotImplementedException()
    End Function

End Class

''' <summary>
'''     Klasse zur Abdeckung der fachlichen Logik der Produktgruppe Schalldämpfer
''' </summary>
Public Class SilencerModuleProvider
    Inherits ModuleProvider

    Public Overrides Function GetDataBySerie(orderCode As Core.Model.Positions.ICode) As IProductData
        ' Only the unwrapped original order code is kept in the new SilencersData.
        Dim originalOrderCode As Tools.Interchange.OrderCode.IOrdercodeBase = orderCode.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)()
        Return New SilencersData() With {.OrderCode = originalOrderCode}
    End Function

    Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As Core.Model.Positions.ICode
        ' The default order-code string for the series comes from the legacy lookup and is wrapped
        ' so callers receive an ICode.
        Dim orderCodeAsString = (Tools.Zalnero.GetLegacy_DefaultOrdercode(serie)).DefaultOrdercode
        Return New OrderCodeWrapper(New SilencersOrderCode(orderCodeAsString))
    End Function

    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        ' Initialize picks legacy or generic from the data's plug-in name.
        Dim result As New SilencerModule()
        result.Initialize(data)
        Return result
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As Core.Model.Positions.ICode) As ICysadexModule
        Throw New NotImplementedException("GetModulByOrderCode")
    End Function

    ''' <summary>
    '''     Gibt ein Data-Objekt zurück zu einem gegebenen Bestellschlüssel
    ''' </summary>
    ''' <param name="orderCode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetDataByOrderCode(orderCode As Core.Model.Positions.ICode) As IProductData
        ' Unlike GetDataBySerie, this builds the data from the order code's string form instead of
        ' its original order-code object.
        Return New SilencersData(orderCode.OrderCodeAsString)
    End Function

    ''' <summary>
    '''     Gibt das Data-Object mit den Einstell Daten für die Produktgruppe zurück
    ''' </summary>
    ''' <returns>IPluginSettings</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetSettingData() As Core.Services.IPluginSettings
        Return Nothing
    End Function

    ''' <summary>
    '''     Gibt ein Handler auf das SettingUIControl für die Produktgruppe zurück
    ''' </summary>
    ''' <returns>Control</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetSettingUI() As Windows.Forms.Control
        Return Nothing
    End Function

End Class
