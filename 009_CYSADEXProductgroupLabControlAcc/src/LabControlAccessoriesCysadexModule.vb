' Adapts the lab control accessory product to the host's module interface by wrapping a legacy
' LabControlAccessoriesModule that supplies the order code control, product page and manufacturer
' text. Initializing from product data disposes any previous legacy module and builds a new one;
' OrderCodeControl and GetProductPage throw until that has happened. The data object itself is
' kept separately in _data, which Initialize with an order code writes into.
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.IOC

Imports CYSADEX.Productgroup.LabControl.Accessories.Data

Public Class LabControlAccessoriesCysadexModule
	Inherits CYSADEX.Productgroup.Services.CysadexModule

	Private _legacyModule As LabControlAccessoriesModule
	Private _data As Data.LabControlAccessoriesData

	Public Overrides Property ProductDataObject As Core.Model.Positions.IProductData
		Get
			Return _data
		End Get
		Set(value As Core.Model.Positions.IProductData)
			_data = value
		End Set
	End Property

	Public Overrides Sub Initialize(orderCode As ICode)
		Dim oc As IOrderCode = orderCode.GetOriginalOrderCode(Of IOrderCode)()
		' Writes into the existing data object, so ProductDataObject must be set before this
		' overload is called.
		_data.NewOrdercode = oc
	End Sub

	Public Overrides Sub Initialize(dataObject As IProductData)
		Dim data As Core.ProductData.IProductDataBase = TryCast(dataObject, Core.ProductData.IProductDataBase)
		If data Is Nothing Then
			Throw New System.ArgumentException("Wrong datatype for this operation.")
		Else
			' Any earlier legacy module is disposed first, so only one is alive per module.
			CleanupLegacyModule()
			_legacyModule = New LabControlAccessoriesModule()
			_legacyModule.ProductDataObject = data
			' The legacy module is initialized and then filled from the data, in this order, after
			' the data object has been handed over.
			_legacyModule.Init(Nothing)
			_legacyModule.SetData()
		End If
	End Sub

	Public Overrides Function OrderCodeControl() As System.Windows.Forms.Control
		If _legacyModule Is Nothing Then
			Throw New Exception("Module wurde nicht initialisiert.")
		End If
		Return _legacyModule.OrderCodeControl()
	End Function

	Public Overrides Function GetProductPage() As System.Windows.Forms.Control
		If _legacyModule Is Nothing Then
			Throw New Exception("Module wurde nicht initialisiert.")
		End If

		Return _legacyModule.GetProductPage()
	End Function

	Public Overrides Function GetManfacturerInfoText(orderCode As ICode) As String
		' Reads from the legacy module without a check, so initialization with product data must
		' have run before this is called.
		Return _legacyModule.ProductDataObject.GetProductSpecification("{0}", "")
	End Function

	''' <summary>
	''' Gibt die Information aus, ob eine VDIGrafik vorhanden ist und angezeigt werden soll.
	''' </summary>
	Public Overrides Function CanShowVDIGraphic() As Boolean
		Return True
	End Function

	''' <summary>
	''' Show the Specificationtext
	''' </summary>
	Public Overrides Function CanShowSpecificationText() As Boolean
		Return True
	End Function

	Private Sub CleanupLegacyModule()
		If Me._legacyModule IsNot Nothing Then
			Me._legacyModule.Dispose()
			Me._legacyModule = Nothing
		End If
	End Sub

	Private Sub CleanupLegacyData()
		Me._data = Nothing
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

	Public Overrides Sub Dispose()
		' Disposes the legacy module and then drops the data reference.
		CleanupLegacyModule()
		CleanupLegacyData()
	End Sub
End Class
