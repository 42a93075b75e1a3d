' Wraps a clsDisplacementFlowDiffuserModule page built around one DisplacementFlowDiffuserData and
' forwards the host's page and order code requests to it. Both Initialize overloads and the
' ProductDataObject setter end in the data overload, which replaces the page. Page requests
' therefore need Initialize to have run first, since _legacyModule is Nothing until then.
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data
Imports CYSADEX.Productgroup.Services

''' <summary>
''' Exposes the displacement flow diffuser page (clsDisplacementFlowDiffuserModule) to the host
''' through the CysadexModule contract.
''' </summary>
Public Class DisplacementFlowDiffuserModule
    Inherits CysadexModule

    Private _legacyModule As clsDisplacementFlowDiffuserModule
    Private _legacyData As DisplacementFlowDiffuserData

    Public Overrides Property ProductDataObject As IProductData
        Get
            Return _legacyData
        End Get
        Set(value As IProductData)
            Initialize(value)
        End Set
    End Property

    Public Overrides Sub Initialize(orderCode As ICode)
        ' Builds the data from the string of the original order code.
        Initialize(New DisplacementFlowDiffuserData(orderCode.GetOriginalOrderCode(Of Tools.Interchange.OrderCode.IOrdercodeBase)().ToString()))
    End Sub

    ''' <summary>
    ''' The data is handed to the page before Init and SetData, which build the page from it.
    ''' </summary>
    Public Overrides Sub Initialize(dataObject As IProductData)
        Dim data = TryCast(dataObject, DisplacementFlowDiffuserData)
        ' The type check comes before the old page is disposed, so wrong data leaves the current
        ' page in use.
        If data Is Nothing Then Throw New ArgumentException("Wrong datatype for this operation.")
        If _legacyModule IsNot Nothing Then _legacyModule.Dispose()
        _legacyData = data
        _legacyModule = New clsDisplacementFlowDiffuserModule()
        _legacyModule.ProductDataObject = data
        _legacyModule.Init(Nothing)
        _legacyModule.SetData()
    End Sub

    Public Overrides Function OrderCodeControl() As Control
        Return _legacyModule.OrderCodeControl()
    End Function

    Public Overrides Function GetProductPage() As Control
        Return _legacyModule.GetProductPage()
    End Function

    Public Overrides Function GetManfacturerInfoText(orderCode As ICode) As String
        ' The order code argument is not used; the text comes from the data held since Initialize.
        Return _legacyData.GetProductSpecification("{0}", "")
    End Function

    Public Overrides Function CanShowVDIGraphic() As Boolean
        Return True
    End Function

    Public Overrides Function CanShowSpecificationText() As Boolean
        Return True
    End Function

    Public Overrides Sub Dispose()
        If _legacyModule IsNot Nothing Then _legacyModule.Dispose()
        ' Clearing both fields makes a second Dispose do nothing.
        _legacyModule = Nothing
        _legacyData = Nothing
    End Sub
End Class
