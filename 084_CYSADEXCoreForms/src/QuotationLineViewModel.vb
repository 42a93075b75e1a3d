' Wraps a quotation line as a read-only grid row and supplies validation messages for individual
' cells to DevExpress error providers. Every property reads straight from the wrapped line, so
' later changes to that line appear when the grid refreshes. Messages are translated by the
' service passed in with the line. Disposing drops both references.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Services.Prices

Friend Class QuotationLineViewModel
	Implements DevExpress.XtraEditors.DXErrorProvider.IDXDataErrorInfo
	Implements IDisposable

	Private _data As QuotationLine
	Private _translationService As ITranslatingService

	Public ReadOnly Property PositionId As Guid
		Get
			Return _data.PositionId
		End Get
	End Property
	Public ReadOnly Property IsAlternativ As Boolean
		Get
			Return _data.IsAlternativ
		End Get
	End Property
	Public ReadOnly Property PositionTitle As String
		Get
			Return _data.PositionTitle
		End Get
	End Property
	Public ReadOnly Property OrdercodePresentation As String
		Get
			Return _data.OrdercodePresentation
		End Get
	End Property
	Public ReadOnly Property UnitPrice As Double
		Get
			Return _data.UnitPrice
		End Get
	End Property
	Public ReadOnly Property Quantity As Integer
		Get
			Return _data.Quantity
		End Get
	End Property
	Public ReadOnly Property PriceGroup As String
		Get
			Return _data.PriceGroup
		End Get
	End Property

	Public ReadOnly Property State As Boolean?
		Get
			Return _data.State
		End Get
	End Property


	''' <summary>
	''' Kept private so that a row can only be built with a line and a translation service.
	''' </summary>
	Private Sub New()

	End Sub

	Friend Sub New(data As QuotationLine, translationService As ITranslatingService)

		If data Is Nothing Then Throw New ArgumentNullException(NameOf(data))
		If translationService Is Nothing Then Throw New ArgumentNullException(NameOf(translationService))
		_data = data
		_translationService = translationService

	End Sub

	Public Overloads Sub GetError(info As DevExpress.XtraEditors.DXErrorProvider.ErrorInfo) Implements DevExpress.XtraEditors.DXErrorProvider.IDXDataErrorInfo.GetError
		' Hier muss nichts mehr gemacht werden.
	End Sub

	''' <summary>
	''' Only the position title and unit price get messages. Any other property name leaves info
	''' unchanged.
	''' </summary>
	Public Overloads Sub GetPropertyError(propertyName As String, info As DevExpress.XtraEditors.DXErrorProvider.ErrorInfo) Implements DevExpress.XtraEditors.DXErrorProvider.IDXDataErrorInfo.GetPropertyError
		Select Case propertyName
			Case NameOf(PositionTitle)
				' A title that differs from the unchanged title only in letter case counts as not
				' truncated. For example, "Pump A" against "PUMP A" gives no warning, but "Pump"
				' against "Pump A" gives a warning that names "Pump A".
				If _data.PositionTitle.Equals(_data.PositionTitleUnchanged, StringComparison.InvariantCultureIgnoreCase) Then Exit Select
				info.ErrorType = DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning
				info.ErrorText = _translationService.TranslateFormat("QUOTATION_VALIDATION_POSITIONNAME_TRUNCATED", False, _data.PositionTitleUnchanged)
			Case NameOf(UnitPrice)
				' A price of NaN or zero gets an Information message, which is milder than the
				' Warning given for a truncated title.
				If Not _data.UnitPrice.IsNaNOrZero Then Exit Select
				info.ErrorType = DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information
				info.ErrorText = _translationService.Translate("QUOTATION_VALIDATION_UNIPRICE_NANORZERO")
		End Select

	End Sub

#Region "IDisposable Support"
	Private disposedValue As Boolean ' To detect redundant calls

	' IDisposable
	Protected Overridable Sub Dispose(disposing As Boolean)
		' Clears both references. After this, every property getter would dereference Nothing, so
		' a row must not be read once it is disposed.
		If Not Me.disposedValue Then
			If disposing Then
				_data = Nothing
				_translationService = Nothing
			End If
		End If
		Me.disposedValue = True
	End Sub

#End Region

	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)
	End Sub

End Class
