' Wraps an air diffuser product object and its AirDiffusersData, and passes its order code
' control, product page and accessory button through the CysadexModule overrides. Initialize by
' order code builds new data and hands it to Initialize by data object, which creates an
' AirDiffusers instance and calls Init and then SetData. Several overrides throw or return an
' empty result while no wrapped object exists, so one Initialize overload must run first. The
' provider class creates an initialized module per call, and builds data objects from an order
' code or from a series default.
Imports DevExpress.Utils.Extensions
Imports CYSADEX.Core.ProductData.OrderCodes.OrderCodeParts.Accessories
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports CYSADEX.Productgroup.Services
Imports CommonServiceLocator
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Extensions

Public Class AirDiffusersModule
    Inherits CysadexModule

    Private _legacyAirDiffusers As clsAirDiffusersBase
    Private _legacyAirDiffusersData As AirDiffusersData

    ''' <summary>
    ''' The getter returns the stored data, which is Nothing when Initialize received a data object
    ''' that is not an AirDiffusersData. The setter reuses the existing wrapped object, so
    ''' Initialize must have run before it is set; it then reruns Init and SetData on the new data.
    ''' </summary>
    Public Overrides Property ProductDataObject As IProductData
        Get
            Return _legacyAirDiffusersData
        End Get
        Set(value As IProductData)
            _legacyAirDiffusersData = CType(value, AirDiffusersData)
            _legacyAirDiffusers.ProductDataObject = _legacyAirDiffusersData
            _legacyAirDiffusers.Init(Nothing)
            _legacyAirDiffusers.SetData()
        End Set
    End Property

    Public Overrides Function OrderCodeControl() As Control

        If _legacyAirDiffusers Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If

        Return _legacyAirDiffusers.OrderCodeControl
    End Function

    Public Overrides Function GetProductPage() As Control

        If _legacyAirDiffusers Is Nothing Then
            Throw New Exception("Module wurde nicht initialisiert.")
        End If

        Return _legacyAirDiffusers.GetProductPage
    End Function

    ''' <summary>
    ''' The text comes from the wrapped object's current product data, not from the order code
    ''' passed in.
    ''' </summary>
    Public Overrides Function GetManfacturerInfoText(orderCode As ICode) As String
        Return _legacyAirDiffusers.ProductDataObject.GetProductSpecification("{0}", "")
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

    Public Overrides Function CanShowSpecificationText() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The wrapped object is disposed before the data reference is dropped.
    ''' </summary>
    Public Overrides Sub Dispose()
        CleanupLegacyModule()
        CleanupLegacyData()
    End Sub

    ''' <summary>
    ''' The data is stored here and then stored again by Initialize through TryCast, which yields
    ''' the same object.
    ''' </summary>
    Private Sub InitializeLegacyModule(orderCode As IOrdercodeBase)
        Dim data = New AirDiffusersData() With {.OrderCode = orderCode}
        _legacyAirDiffusersData = data
        Initialize(CType(data, IProductData))
    End Sub

    ''' <summary>
    ''' Unwraps the ICode to its underlying IOrdercodeBase. Any previous wrapped object is disposed
    ''' before the new one is built.
    ''' </summary>
    Public Overrides Sub Initialize(orderCode As ICode)
        Dim code As IOrdercodeBase = orderCode.GetOriginalOrderCode(Of IOrdercodeBase)()


        If _legacyAirDiffusers IsNot Nothing Then
            CleanupLegacyModule()
        End If

        InitializeLegacyModule(code)
    End Sub

    ''' <summary>
    ''' The data must implement IProductDataBase, because the order code and volume flow are read
    ''' from it.
    ''' </summary>
    Public Overrides Sub Initialize(dataObject As IProductData)

        Dim p = TryCast(dataObject, IProductDataBase)

        If p Is Nothing Then
            Throw New ArgumentException("Wrong datatype for this operation.")
        End If

        _legacyAirDiffusersData = TryCast(dataObject, AirDiffusersData)


        ' Every "FLEXTRO" in the code string becomes "X", so "AFLEXTROB" becomes "AXB". The
        ' rewritten code, with the current volume flow, replaces the order code on the caller's
        ' data object itself.
        If p.OrderCode.ToString().Contains("FLEXTRO") Then
            Dim OrderCode = p.OrderCode.ToString().Replace("FLEXTRO", "X")
            p.OrderCode = New AirDiffusersOrdercode(OrderCode, OrderCode, p.Volumeflow.Value, Nothing)
        End If

        _legacyAirDiffusers = New AirDiffusers() With {.ProductDataObject = p}
        _legacyAirDiffusers.Init(Nothing)
        _legacyAirDiffusers.SetData()

    End Sub

    Private Sub CleanupLegacyModule()
        If _legacyAirDiffusers IsNot Nothing Then _legacyAirDiffusers.Dispose()
        _legacyAirDiffusers = Nothing
    End Sub

    Private Sub CleanupLegacyData()
        _legacyAirDiffusersData = Nothing
    End Sub

    ''' <summary>
    ''' Only the DLQL, VSD35 and VSD50 series have an accessory control, matching the cases handled
    ''' in GetAccessoryTitle.
    ''' </summary>
    Public Overrides Function HasAccessoryControl() As Boolean
        If _legacyAirDiffusers Is Nothing Then
            Return False
        End If

        Select Case _legacyAirDiffusers.ProductDataObject.OrderCode.Serie
            Case "DLQL"
                Return True
            Case "VSD35", "VSD50"
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Overrides Function GetAccessoryControl() As Control

        If _legacyAirDiffusers Is Nothing Then
            Throw New InvalidOperationException("")
        End If

        ' GetAccessoryControl is called through the AirDiffusers type, so the wrapped object must
        ' be of that type.
        Dim module1 = TryCast(_legacyAirDiffusers, AirDiffusers)
        If module1 Is Nothing Then
            Throw New InvalidOperationException("The object '_legacyAirDiffusers' must be a 'AirDiffusers' type")
        End If

        Return module1.GetAccessoryControl()
    End Function

    Public Overrides Function GetAccessoryTitle() As String
        If _legacyAirDiffusers Is Nothing Then
            Return ""
        End If

        Dim title As String = String.Empty
        ' When the shortcut setting is on, " (&T)" is appended so the "&" marks T as the button's
        ' access key. Only the DLQL title gets this suffix.
        If ServiceLocator.Current.GetInstance(Of ISettingsService).GetSettings(Of SettingsShortCutsData)(Nothing).DisplayAccessoryButtonShortcuts.Value Then
            title = " (&T)"
        End If

        Dim orderCode As IOrdercodeBase = _legacyAirDiffusers.ProductDataObject.OrderCode

        Select Case orderCode.Serie

            Case "DLQL"
                ' For example, with 3 DLQL-AB accessories and a bladings part reading B, the title
                ' is "3 x DLQL-AB / B".
                Dim oc As String = orderCode.Part(eOrderCodePart.ID_Bladings).ToString()
                Dim countABClassic As Integer = orderCode.Accessories("DLQL-AB")

                ' A count of zero shows a selection prompt instead of the count.
                If countABClassic = 0 Then
                    Return "Select blanking plates" & title
                End If

                Return String.Format("{0} x {1} / {2}", countABClassic, "DLQL-AB", oc) & title
            Case "VSD35", "VSD50"
                ' The caption the button has on a new line: the active length of a shortened front, or "decrease".
                Return DirectCast(_legacyAirDiffusers, AirDiffusers).AccessoriesText()
        End Select

        Return ""
    End Function

    Public Overrides Function GetAccessoryCaption() As String

        If _legacyAirDiffusers Is Nothing Then
            Return ""
        End If

        Select Case _legacyAirDiffusers.ProductDataObject.OrderCode.Serie

            ' This caption applies only to the VSD series, whose title shows the active length.
            Case "VSD35", "VSD50"
                Return "Active Length"
        End Select

        Return ""
    End Function

End Class

Public Class AirDiffusersModuleProvider
    Inherits ModuleProvider


    ''' <summary>
    ''' Each call returns a new, already initialized module, so callers never receive a shared
    ''' instance.
    ''' </summary>
    Public Overrides Function GetModulByData(data As IProductData) As ICysadexModule
        Dim m As New AirDiffusersModule()
        m.Initialize(data)
        Return m
    End Function

    Public Overrides Function GetModulByOrderCode(orderCode As ICode) As ICysadexModule
        Dim m As New AirDiffusersModule()
        m.Initialize(orderCode)
        Return m
    End Function

    Public Overrides Function GetDataBySerie(orderCode As ICode) As IProductData

        ' The data is built from the unwrapped code's string, and then given the code object
        ' itself.
        Dim code As IOrdercodeBase = orderCode.GetOriginalOrderCode(Of IOrdercodeBase)()

        Dim d As New AirDiffusersData(code.ToString())

        d.OrderCode = code

        Return d

    End Function

    Public Overrides Function GetDefaultOrderCodeBySerie(serie As String) As ICode

        ' The series' default order code string is wrapped twice: first as an
        ' AirDiffusersOrdercode, then in an OrderCodeWrapper to satisfy ICode.
        Dim defOc = Zalnero.GetLegacy_DefaultOrdercode(serie).DefaultOrdercode
        Return New CYSADEX.Core.ProductData.OrderCodeWrapper(New AirDiffusersOrdercode(defOc))
    End Function

    Public Overrides Function GetDataByOrderCode(orderCode As ICode) As IProductData

        Dim code As IOrdercodeBase = orderCode.GetOriginalOrderCode(Of IOrdercodeBase)()

        Dim d As New AirDiffusersData(code.ToString())

        d.OrderCode = code

        Return d

    End Function

    ''' <summary>
    ''' This product group supplies no plugin settings, and GetSettingUI likewise supplies no
    ''' settings page.
    ''' </summary>
    Public Overrides Function GetSettingData() As IPluginSettings

        Return Nothing

    End Function

    Public Overrides Function GetSettingUI() As Control

        Return Nothing

    End Function


End Class
