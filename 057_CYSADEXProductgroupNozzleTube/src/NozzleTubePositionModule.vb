' Wraps a nozzle tube diffuser position's data as a module, shows its order code as a read-only
' panel of buttons, and announces the data through a notification message. Initialize with the
' product data must run before OrderCodeControl, because building the buttons casts
' ProductDataObject and reads its code.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.OrderCodeBar
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Productgroup.NozzleTube.Data
Imports CYSADEX.Productgroup.Services
Imports CommonServiceLocator


Public Class NozzleTubePositionModule
	Inherits CysadexModule

	Private orderCodeButtons As ButtonDescriptions
	Private _nozzleTubeDiffuserPositionData As NozzleTubeDiffuserPositionData


	''' <summary>
	''' The setter discards its value, so the data can only be supplied through Initialize.
	''' </summary>
	Public Overrides Property ProductDataObject As Core.Model.Positions.IProductData
		Get
			Return _nozzleTubeDiffuserPositionData
		End Get
		Set(ByVal Value As Core.Model.Positions.IProductData)
		
		End Set
	End Property


	Public Overrides Function OrderCodeControl() As Control
		Return CreateOrderCodeControl()
	End Function

	Public Overrides Function GetProductPage() As Control
		Return Nothing	
	End Function

	Public Overrides Function GetManfacturerInfoText(ByVal orderCode As ICode) As String
		Return String.Empty
	End Function

	Public Overrides Function CanShowVDIGraphic() As Boolean
		Return False
	End Function

	Public Overrides Function CanShowSpecificationText() As Boolean
		Return True
	End Function

	Public Overrides Sub Initialize(orderCode As Core.Model.Positions.ICode)

	End Sub

	Public Overrides Sub Initialize(dataObject As Core.Model.Positions.IProductData)

		' TryCast yields Nothing for any other data type, so the exception below fires before a
		' message is published.
		_nozzleTubeDiffuserPositionData = TryCast(dataObject, NozzleTubeDiffuserPositionData)
		If (_nozzleTubeDiffuserPositionData Is Nothing) Then Throw New ArgumentException("Wrong datatype for this operation.")

		SendDataChangedMessage()

	End Sub

	Private Sub SendDataChangedMessage()
		' The notification service is resolved from the service locator on each call, and
		' subscribers receive the current data object.
		ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(Of DataChangedMessage)(New DataChangedMessage(_nozzleTubeDiffuserPositionData))
	End Sub


	Public Overrides Function HasAccessoryControl() As Boolean
		Return False
	End Function

	Public Overrides Function GetAccessoryControl() As Control
		Throw New NotImplementedException()
	End Function

	Public Overrides Function GetAccessoryTitle() As String
		Throw New NotImplementedException()
	End Function

	Private Function CreateOrderCodeControl() As Control
		Dim p As New XtraPanel
		p.Parent = Nothing
		p.Dock = DockStyle.Fill
		p.Padding = New Padding(3, 3, 3, 3)
		p.Name = "pnlOrdercode"

		DisplayOrderCodeButtons(p)
		' The panel is disabled, so its buttons only display the order code and cannot be clicked.
		p.Enabled = False
		Return p
	End Function

	Public Sub DisplayOrderCodeButtons(ByVal parentPanel As XtraPanel)
		Dim orderCode = DirectCast(Me.ProductDataObject, NozzleTubeDiffuserPositionData).Code.GetOriginalOrderCode(Of IOrderCode)()

		' The buttons are built once and then reused, so later calls only refresh their text and
		' ignore the panel passed in.
		If orderCodeButtons Is Nothing Then
			orderCodeButtons = New ButtonDescriptions(orderCode)
			orderCodeButtons.CreateControls(parentPanel)
		End If

		' The presentation string is split at each slash, so "A/B/C" gives three segments that are
		' passed to the buttons in order.
		Dim s = orderCode.CurrentPresentation.ToString.Split("/"c)
		orderCodeButtons.SetText(s)
	End Sub

End Class
