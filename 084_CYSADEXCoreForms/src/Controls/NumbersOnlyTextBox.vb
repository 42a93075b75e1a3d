' Numeric text editor that keeps a value with its minimum, maximum and default, and shows them
' scaled by a factor and offset taken from the unit tables. Each stored field holds the scaled
' form (public value × Factor + Offset). That scaled form is what the text shows and what range
' checks compare against. Public properties convert back by subtracting Offset and dividing by
' Factor. Key handlers limit what can be typed, and the Validating handler checks the text against
' the rounded range and drives the DevExpress error provider. Validated then writes the parsed
' text back into the stored value, while UpdateLabelRange keeps an optional label in step with the
' range.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Forms
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Mask
Imports NLog

Namespace Controls
	<System.ComponentModel.ToolboxItem(False)> Friend Class NumbersOnlyTextBox
		Inherits DevExpress.XtraEditors.TextEdit

		Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(NumbersOnlyTextBox).FullName)
		Private Shared ReadOnly LogType As String = "NumbersOnlyTextBox"

		''' <summary>
		''' Show Error Provider on out of range value
		''' </summary>
		''' <remarks></remarks>
		Public ErrorValidator As CustomErrorValidator = Nothing

		Private Const bDebugMessage As Boolean = False
		Private _showErrorProviderOnOutOfRange As Boolean
		''' <summary>
		''' Like _MinValue, _MaxValue and _Value, this holds the scaled form (public value × _Factor
		''' + _Offset); NaN means no value.
		''' </summary>
		Private _DefaultValue As Double
		Private _Factor As Double
		Private _Offset As Double
		Private _Format As String
		Private _Guid As System.Guid
		Private _Info As String
		Private _IntegerOnly As Boolean = False
		Private _MaxValue As Double
		Private _MinValue As Double
		Private _wasModified As Boolean

		Private _PositiveOnly As Boolean = False
		Private _Precision As Integer
		Private _Value As Double ' in Internal UNITS
		''' <summary>
		''' Only the constructor sets this; while it is False the Value setter blanks the text
		''' instead of showing the number.
		''' </summary>
		Private _Visible As Boolean
		Private _lblInputRange As InputFieldLabel
		Private _errorProvider As DXErrorProvider
		''' <summary>
		''' When not blank, this replaces the built-in out-of-range and invalid-input messages.
		''' </summary>
		Private _errorProviderText As String = String.Empty
		Private _IsOptional As Boolean = False

		Public Delegate Sub ValidatingDelegate(Sender As Object, e As CancelEventArgs)

		''' <summary>
		''' SetNewUnits runs while _Factor and _Offset are still zero, so the getters it reads
		''' compute 0 / 0 and return NaN. The lines after it therefore reset the range to unbounded
		''' and the default to NaN, while the value stays NaN.
		''' </summary>
		Public Sub New(Units As Tools.Interchange.clsUnits, Application As Tools.Interchange.clsUnits.eUnit, Info As String)
			MyBase.New()

			_Guid = System.Guid.NewGuid()
			_Info = Info
			_Visible = True
			SetNewUnits(Units, Application)
			Me.Properties.ValidateOnEnterKey = True

			_showErrorProviderOnOutOfRange = True
			_wasModified = False
			_MinValue = Double.MinValue
			_MaxValue = Double.MaxValue
			_DefaultValue = Double.NaN
			Me.TabStop = True
			AddHandler Me.KeyDown, AddressOf HandleKeyDown 'overrides. Do not remove line.
			AddHandler Me.KeyPress, AddressOf HandleKeyPress 'overrides. Do not remove line.
			AddHandler MyBase.Enter, AddressOf _NumbersOnlyTextBox_Enter
			AddHandler MyBase.Leave, AddressOf _NumbersOnlyTextBox_Leave
			AddHandler MyBase.Validating, AddressOf _NumbersOnlyTextBox_Validating
			AddHandler MyBase.Validated, AddressOf _NumbersOnlyTextBox_Validated

			Me.ErrorProvider = New DXErrorProvider()
			Me.Properties.NullValuePrompt = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("notAvailableShort")
		End Sub

		Public Event NumbersOnlyTextBox_Validating As ValidatingDelegate

		Public Event NumbersOnlyTextBox_Validated As EventHandler

		''' <summary>
		''' Reading this has side effects: it sets a warning on the error provider when the text
		''' cannot be parsed, or is outside the rounded range while out-of-range reporting is on,
		''' and it clears all errors otherwise. Writing only switches that out-of-range reporting on
		''' or off.
		''' </summary>
		Public Property Cancel() As Boolean
			Get
				Dim d As Double = Double.NaN
				Dim isCancel As Boolean
				If Text = "" Then
					isCancel = False
				ElseIf IsOptional AndAlso (Text = ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(NoValueProvidedText)) OrElse
					Not IsOptional AndAlso (Text = Double.NaN.ToString()) Then
					isCancel = False
				ElseIf Double.TryParse(Text, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands, NumberFormatInfo.CurrentInfo, d) Then
					' Example: with precision 2 and a stored maximum of 1.231, the rounded bound
					' is 1.24, so 1.235 passes and 1.25 is flagged.
					isCancel = _showErrorProviderOnOutOfRange And (d > GetRoundedMaxValue() Or d < GetRoundedMinValue())
				Else
					isCancel = True
				End If

				If isCancel Then
					Dim errorText As String = _errorProviderText.Trim
					If _errorProviderText.Trim = String.Empty Then
						errorText = "Attention: The value {0} is out of range."
					End If
					' The message is translated first and then has the current text put into its
					' {0}.
					ErrorProvider.SetError(Me, String.Format(ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(errorText), Me.Text), ErrorType.Warning)
				Else
					ErrorProvider.ClearErrors()
				End If
				Return isCancel
			End Get
			Set
				_showErrorProviderOnOutOfRange = Value
			End Set
		End Property

		''' <summary>
		''' Setting the default also overwrites the stored value, but it leaves the text unchanged.
		''' </summary>
		Public Property DefaultValue As Double
			Get
				Return (_DefaultValue - _Offset) / _Factor
			End Get

			Set
				_DefaultValue = (Value * _Factor) + _Offset
				_Value = _DefaultValue
			End Set
		End Property

		Public Shadows Property Enabled As Boolean
			Get
				Return MyBase.Enabled
			End Get
			Set
				MyBase.Enabled = Value
			End Set
		End Property

		Public Property ErrorProvider() As DXErrorProvider
			Get
				Return _errorProvider
			End Get
			Set
				_errorProvider = Value
			End Set
		End Property

		Public Property ErrorProviderText As String
			Get
				Return _errorProviderText
			End Get
			Set
				_errorProviderText = Value
			End Set
		End Property

		''' <summary>
		''' Changing Factor or Offset does not rescale the stored fields, so values already stored
		''' are reinterpreted. SetNewUnits is the path that keeps public values intact across a unit
		''' change.
		''' </summary>
		Public Property Factor As Double
			Get
				Return _Factor
			End Get
			Set(ByVal value As Double)
				_Factor = value
			End Set
		End Property

		Public ReadOnly Property Guid As String
			Get
				Return _Guid.ToString()
			End Get
		End Property

		Public Property Info As String
			Get
				Return _Info
			End Get
			Set(ByVal value As String)
				_Info = value
			End Set
		End Property

		Public Property IntegerOnly As Boolean
			Get
				Return _IntegerOnly
			End Get
			Set
				_IntegerOnly = value
				SetFormatings()
			End Set
		End Property

		''' <summary>
		''' Example: with Factor 1000 and Offset 0, MaxValue = 3 stores 3000, and typed text is
		''' checked against that figure.
		''' </summary>
		Public Property MaxValue() As Double
			Get
				Return (_MaxValue - _Offset) / _Factor
			End Get
			Set
				_MaxValue = (Value * _Factor) + _Offset
				UpdateLabelRange()
			End Set
		End Property

		Public Property MinMaxValue() As MinMaxValue
			Get
				Dim d As Double = _Value

				Return New MinMaxValue((d - _Offset) / _Factor, (_MinValue - _Offset) / _Factor,
									   (_MaxValue - _Offset) / _Factor,
									   (_DefaultValue - _Offset) / _Factor)

			End Get
			Set
				' Factor and Offset must already be set, because all four values are scaled here.
				_MinValue = (Value.MinValue * _Factor) + _Offset
				_MaxValue = (Value.MaxValue * _Factor) + _Offset
				_Value = (Value.Value * _Factor) + _Offset
				_DefaultValue = (Value.DefaultValue * _Factor) + _Offset

				If (Double.IsNaN(_Value)) And IsOptional Then
					Me.EditValue = Nothing
				Else
					Text = _Value.ToString(_Format)
				End If

				UpdateLabelRange()

				' NaN compares false, so a missing value falls through to the next check. Setting
				' Cancel to True turns out-of-range reporting back on before OnValidating runs the
				' same checks as leaving the field.
				Select Case (_Value < _MinValue Or _Value > _MaxValue)
					Case True
						Cancel = True
						Me.OnValidating(New CancelEventArgs)
						Return
					Case False

				End Select
				Select Case (Double.IsNaN(_Value))
					Case True
						ErrorProvider.ClearErrors()
						Return
					Case False

				End Select
				ErrorProvider.ClearErrors()
				' An in-range value still goes through validation, so Validating subscribers and
				' the custom validator see it.
				OnValidating(New CancelEventArgs)
			End Set
		End Property

		Public Property MinValue() As Double
			Get
				Return (_MinValue - _Offset) / _Factor
			End Get
			Set
				_MinValue = (Value * _Factor) + _Offset
				UpdateLabelRange()
			End Set
		End Property

		Public Property WasModified() As Boolean
			Get
				Return _wasModified
			End Get
			Set
				_wasModified = Value
			End Set
		End Property

		Public Property Offset As Double
			Get
				Return _Offset
			End Get
			Set(ByVal value As Double)
				_Offset = value
			End Set
		End Property

		Public Property PositivOnly() As Boolean
			Get
				Return _PositiveOnly
			End Get
			Set(ByVal value As Boolean)
				_PositiveOnly = value
				SetFormatings()
			End Set
		End Property

		''' <summary>
		''' Parses the current text rather than the stored value and converts it to public units.
		''' The result is NaN for an empty optional field or a null edit value.
		''' </summary>
		Public ReadOnly Property EditValueAsInternalUnit() As Double
			Get
				Dim d As Double = Double.NaN
				Try
					If (Text.Trim() = String.Empty Or Text = NoValueProvidedText) And IsOptional Then
						d = Double.NaN
					ElseIf Me.EditValue Is Nothing Then
						d = Double.NaN
					ElseIf Double.TryParse(Text, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands, NumberFormatInfo.CurrentInfo, d) Then
						d = (d - _Offset) / _Factor
					End If
				Catch ex As Exception
					d = Double.NaN
				End Try
				Return d
			End Get
		End Property

		''' <summary>
		''' Example: with Factor 1000 and Offset 0, setting Value = 2.5 stores 2500 and shows it
		''' with _Format, and reading it gives 2.5 again.
		''' </summary>
		Public Property Value() As Double
			Get
				Return (_Value - _Offset) / _Factor
			End Get
			Set(ByVal value As Double)
				_Value = (value * _Factor) + _Offset
				If _Visible Then
					' An optional field with no value is left null, so the null prompt shows
					' instead of a NaN text.
					If (Double.IsNaN(_Value)) And IsOptional Then
						Me.EditValue = Nothing
					Else
						Me.Text = _Value.ToString(_Format)
					End If
				Else
					Me.Text = ""
				End If
			End Set
		End Property

		Public Shadows Property backColor As Color
			Get
				Return MyBase.BackColor
			End Get
			Set(ByVal value As Color)
				MyBase.BackColor = value
			End Set
		End Property

		Public Property lblInputRange As InputFieldLabel
			Get
				Return _lblInputRange
			End Get
			Set
				_lblInputRange = Value
				UpdateLabelRange()
			End Set
		End Property

		Public Property IsOptional As Boolean
			Get
				Return _IsOptional
			End Get
			Set
				_IsOptional = Value
				SetFormatings()
			End Set
		End Property

		''' <summary>
		''' An empty string becomes a single space. The same text is used as both prompt and null
		''' text, and the validation handlers compare Text against it.
		''' </summary>
		Public Property NoValueProvidedText As String
			Get
				Return MyBase.Properties.NullValuePrompt
			End Get
			Set(value As String)
				If (value = String.Empty) Then
					value = " "
				End If
				MyBase.Properties.NullValuePrompt = value
				MyBase.Properties.NullText = value
				UpdateLabelRange()
			End Set
		End Property

		''' <summary>
		''' Handlers are removed in every case, but the error provider is disposed only when
		''' disposing is True.
		''' </summary>
		Protected Overrides Sub Dispose(disposing As Boolean)
			RemoveHandler Me.KeyDown, AddressOf HandleKeyDown
			RemoveHandler Me.KeyPress, AddressOf HandleKeyPress
			RemoveHandler MyBase.Enter, AddressOf _NumbersOnlyTextBox_Enter
			RemoveHandler MyBase.Leave, AddressOf _NumbersOnlyTextBox_Leave
			RemoveHandler MyBase.Validating, AddressOf _NumbersOnlyTextBox_Validating
			RemoveHandler MyBase.Validated, AddressOf _NumbersOnlyTextBox_Validated
			If disposing AndAlso _errorProvider IsNot Nothing Then
				_errorProvider.Dispose()
			End If
			MyBase.Dispose(disposing)
		End Sub

		''' <summary>
		''' Reads the four values in public units under the old factor and offset, then installs the
		''' new format, precision, factor and offset. It writes the values back through their
		''' setters, which rescales the stored forms and refreshes the text and label. Value is
		''' written last so its text uses the new format.
		''' </summary>
		Public Sub SetNewUnits(ByVal Units As Tools.Interchange.clsUnits, ByVal Application As Tools.Interchange.clsUnits.eUnit)
			Dim isMinValue As Double = MinValue
			Dim isMaxValue As Double = MaxValue
			Dim isValue As Double = Value
			Dim isDefaultValue As Double = DefaultValue

			'Set the Textbox's formatting
			_Format = Units.Format(Application)
			_Precision = Units.Precision(Application)
			SetFormatings()

			_Factor = Units.Factor(Application)

			_Offset = Units.Offset(Application)

			MinValue = isMinValue : MaxValue = isMaxValue : DefaultValue = isDefaultValue : Value = isValue
		End Sub

		'Sets MaskType, Display Formating and Edit_masks
		Private Sub SetFormatings()
			' Example: precision 2 without IntegerOnly gives the mask ###,###,##0.00, while
			' precision 0 or IntegerOnly gives ###,###,##0.
			Dim bTemp As String = ""
			If (_Precision > 0 And Not _IntegerOnly) Then
				bTemp = "." + New String("0"c, _Precision)
			End If

			Me.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric

			If _IsOptional Then
				' An empty optional field gets no mask so the null prompt can show; HandleKeyDown
				' turns the numeric mask back on when the first digit is typed.
				If Me.EditValue Is Nothing OrElse Double.IsNaN(Value) Then
					Me.Properties.Mask.MaskType = MaskType.None
				Else
					Me.Properties.Mask.MaskType = MaskType.Numeric
				End If
			Else
				Me.Properties.Mask.MaskType = MaskType.Numeric
			End If

			Dim cTemp As String = "###,###,##0" + bTemp
			Me.Properties.Mask.EditMask = cTemp
			Me.Properties.Mask.UseMaskAsDisplayFormat = True
			Me.Properties.Mask.ShowPlaceHolders = False
		End Sub

		''' <summary>
		''' The label's Tag must hold a composite format with {0} for the minimum and {1} for the
		''' maximum. A bound counts as absent when it is NaN, infinite or the Double extreme. With
		''' neither bound present, or no Tag, the label is blanked.
		''' </summary>
		Public Sub UpdateLabelRange()

			If _lblInputRange Is Nothing Then Exit Sub

			Dim format As String = CStr(Me.lblInputRange.Tag)

			' And binds tighter than Or, so each pair of bound tests is grouped before the
			' alternatives are joined.
			Select Case (lblInputRange.Tag Is Nothing Or Double.IsNaN(_MinValue) And Double.IsNaN(_MaxValue) Or Double.MinValue = _MinValue And Double.MaxValue = _MaxValue)
				Case True
					_lblInputRange.Text = ""
					Exit Sub
				Case False

			End Select
			Select Case (Double.IsNaN(_MinValue) And Not Double.IsNaN(_MaxValue) OrElse Double.IsNegativeInfinity(_MinValue) And Not Double.IsNaN(_MaxValue) OrElse Double.MinValue = _MinValue And Not Double.IsNaN(_MaxValue))
				Case True ' just Upper is given
					' Keeps only the last {...} placeholder of the Tag; for example, a Tag of
					' [{0:0.0}..{1:0.0}] becomes (≤{1:0.0}).
					format = "(≤%1)".Replace("%1", format.Substring(format.LastIndexOf("{"c), (format.LastIndexOf("}"c) - format.LastIndexOf("{"c)) + 1))
					_lblInputRange.Text = String.Format(format, GetRoundedMinValue(), GetRoundedMaxValue())
					Exit Sub
				Case False

			End Select
			Select Case (Not Double.IsNaN(_MinValue) And Double.IsNaN(_MaxValue) OrElse Not Double.IsNaN(_MinValue) And Double.IsPositiveInfinity(_MaxValue) OrElse Not Double.IsNaN(_MinValue) And Double.MaxValue = _MaxValue)
				Case True ' just lower is given
					' Keeps only the first placeholder, so the same example Tag becomes
					' (≥{0:0.0}).
					format = "(≥%1)".Replace("%1", format.Substring(format.IndexOf("{"c), (format.IndexOf("}"c) - format.IndexOf("{"c)) + 1))
					_lblInputRange.Text = String.Format(format, GetRoundedMinValue())

					Exit Sub
				Case False

			End Select


			_lblInputRange.Text = String.Format(format, GetRoundedMinValue(), GetRoundedMaxValue())

		End Sub

		''' <summary>
		''' Round minimum value down to precision
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Private Function GetRoundedMinValue() As Double
			' Example: with precision 2 and a stored minimum of 1.237, Floor(123.7) / 100 gives
			' 1.23. Rounding therefore widens the range rather than narrowing it.
			Dim maxmultiplier As Integer = CInt(10 ^ _Precision)
			Return Math.Floor(_MinValue * maxmultiplier) / maxmultiplier
		End Function

		''' <summary>
		''' Round Max value up to precision
		''' </summary>
		''' <returns></returns>
		''' <remarks></remarks>
		Private Function GetRoundedMaxValue() As Double
			' Example: with precision 2 and a stored maximum of 1.231, Ceiling(123.1) / 100 gives
			' 1.24.
			Dim maxmultiplier As Integer = CInt(10 ^ _Precision)
			Return Math.Ceiling(_MaxValue * maxmultiplier) / maxmultiplier

		End Function

		Private Sub HandleKeyDown(ByVal sender As Object, e As KeyEventArgs)
			' Only optional fields can be emptied this way. The edit value becomes null, the
			' stored value becomes NaN, the mask is dropped, and the key is swallowed.
			If _IsOptional AndAlso KeyComandExecutionWillClearInputField(e) Then
				Me.EditValue = Nothing
				Me.Properties.Mask.MaskType = MaskType.None
				Value = Double.NaN
				e.Handled = True

			ElseIf _IsOptional AndAlso Me.Properties.Mask.MaskType = MaskType.None Then
				' in UserOptForm, when there is an optional field, the usage of the Mask need to be extended.
				' Without this extends, while the mask is inactive, you can input anything.
				' With this extends, you can input only numerics over the numerical path of the keyboard.
				If IsValidNumericChar(e) Then
					Me.Properties.Mask.MaskType = MaskType.Numeric
				Else
					e.SuppressKeyPress = True
				End If
			End If
		End Sub

		''' <summary>
		''' True when Delete is pressed on a fully selected text starting at 0, when Delete is
		''' pressed before the only character, or when Backspace is pressed after it.
		''' </summary>
		Private Function KeyComandExecutionWillClearInputField(e As KeyEventArgs) As Boolean
			Dim ResultValue As Boolean = False

			If e.KeyCode = Keys.Delete AndAlso Me.SelectionStart = 0 AndAlso Me.SelectionLength = Me.Text.Length Then
				ResultValue = True

			ElseIf e.KeyCode = Keys.Delete AndAlso Me.SelectionStart = 0 AndAlso Me.Text.Length = 1 Then
				ResultValue = True

			ElseIf e.KeyCode = Keys.Back AndAlso Me.SelectionStart = 1 AndAlso Me.Text.Length = 1 Then
				ResultValue = True
			End If

			Return ResultValue
		End Function

		Private Function IsValidNumericChar(e As KeyEventArgs) As Boolean
			Dim ResultValue As Boolean = False

			' KeyData includes modifiers, so Shift with a digit matches no case and counts as
			' invalid.
			Select Case e.KeyData
				Case Keys.D0, Keys.NumPad0, Keys.D1, Keys.NumPad1, Keys.D2, Keys.NumPad2, Keys.D3, Keys.NumPad3, Keys.D4, Keys.NumPad4,
					 Keys.NumPad5, Keys.NumPad6, Keys.D7, Keys.NumPad7, Keys.D9, Keys.NumPad9, Keys.D8, Keys.NumPad8, Keys.D6, Keys.D5
					'the keys D1, D2 etc. are NOT the norm numpad keys. Obviously the keys D1, D2... are also numeric char.
					ResultValue = True
				' Only the numeric keypad decimal key is accepted here, and only when decimals are
				' allowed.
				Case Keys.Decimal
					If Not _IntegerOnly AndAlso _Precision > 0 Then
						ResultValue = True
					Else
						ResultValue = False
					End If
				Case Else
					ResultValue = False
			End Select

			Return ResultValue
		End Function

		Private Sub HandleKeyPress(sender As Object, e As KeyPressEventArgs)
			' Blocks '-' and other dash punctuation when only positive values are allowed; all
			' other characters are left to the mask.
			If _PositiveOnly AndAlso Char.GetUnicodeCategory(e.KeyChar) = UnicodeCategory.DashPunctuation Then
				e.Handled = True
			End If
		End Sub

		Private Sub _NumbersOnlyTextBox_Enter(Sender As Object, e As EventArgs)
			Dim aNumbersOnlyTextBox As NumbersOnlyTextBox = DirectCast(Sender, NumbersOnlyTextBox)
			' The whole text is selected on entry only when the fore colour is the default window
			' text colour.
			If (aNumbersOnlyTextBox.ForeColor.Equals(System.Drawing.Color.FromKnownColor(KnownColor.WindowText))) Then
				aNumbersOnlyTextBox.SelectAll()
			End If
		End Sub

		Private Sub _NumbersOnlyTextBox_Leave(Sender As Object, e As EventArgs)
		End Sub

		''' <summary>
		''' Stores the parsed text back into _Value in scaled form, or NaN for an empty optional
		''' field, and then raises the public Validated event.
		''' </summary>
		Private Sub _NumbersOnlyTextBox_Validated(sender As Object, e As System.EventArgs)
			Dim d As Double
			If (Text.Trim() = String.Empty Or Text = NoValueProvidedText) And IsOptional Then
				Me.EditValue = Nothing
				d = Double.NaN
			Else
				Double.TryParse(Text, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands, NumberFormatInfo.CurrentInfo, d)
			End If
			_Value = d

			RaiseEvent NumbersOnlyTextBox_Validated(Me, e)
		End Sub

		Private Sub _NumbersOnlyTextBox_Validating(ByVal Sender As Object, e As CancelEventArgs)
			_wasModified = MyBase.IsModified
			Dim b As Double
			Try
				If (Text.Trim() = String.Empty Or Text = NoValueProvidedText) And IsOptional Then
					b = Double.NaN
				ElseIf Me.EditValue Is Nothing Then
					b = Double.NaN
				Else
					Double.TryParse(Text, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands, NumberFormatInfo.CurrentInfo, b)
				End If

				' Select Case True: the first case that evaluates to True decides e.Cancel.
				Dim ignored As Boolean = True
				Select Case ignored
					Case IsOptional AndAlso Double.IsNaN(b)
						e.Cancel = False
					Case (Double.MinValue = _MinValue And Double.MaxValue = _MaxValue)
						e.Cancel = False
					' The one-sided cases round only the bound that is set, so the unbounded
					' Double extreme is never multiplied and rounded.
					Case (Double.MinValue = _MinValue) 'no lower limit
						e.Cancel = (b > GetRoundedMaxValue())
					Case (Double.MaxValue = _MaxValue) 'no upper limit
						e.Cancel = (b < GetRoundedMinValue())
					Case Else
						e.Cancel = Not CYSADEX.Core.MinMaxValue.between(New MinMaxValue(0.0, GetRoundedMinValue(), GetRoundedMaxValue()), b)
				End Select


			Catch ex As Exception
				' Any exception during parsing or checking keeps focus in the field.
				e.Cancel = True
			End Try

			' The range result is saved before subscribers can change e.Cancel. This lets the code
			' below tell a subscriber's veto apart from a range failure.
			Dim isCancel As Boolean = e.Cancel
			RaiseEvent NumbersOnlyTextBox_Validating(Me, e)

			Dim ignored1 As Boolean = True
			' Outcomes: an invisible field is cleared and allowed; a range failure the subscriber
			' keeps gets a critical error; a range failure the subscriber overrides gets a warning
			' naming the value; a pass is cleared; a subscriber veto on its own gets a critical
			' error.
			Select Case ignored1
				Case Not Me.Visible 'invisible fields do not produce error messages.
					ErrorProvider.ClearErrors()
					e.Cancel = False
				Case isCancel And e.Cancel 'input value is out of range and its validator prevents focus to leave the box.
					Dim errorText As String = _errorProviderText.Trim
					If _errorProviderText.Trim = String.Empty Then
						errorText = "Invalid value input"
					End If
					ErrorProvider.SetError(Me, ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(errorText), ErrorType.Critical)
				Case isCancel And Not e.Cancel 'input is compliant to validator
					Dim errorText As String = _errorProviderText.Trim
					If _errorProviderText.Trim = String.Empty Then

						errorText = "Attention: The value {0} is out of range."
						errorText = String.Format(ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(errorText), Me.Text)
					Else
						errorText = _errorProviderText
					End If
					ErrorProvider.SetError(Me, errorText, ErrorType.Warning)

				Case Not isCancel And Not e.Cancel
					ErrorProvider.ClearErrors()
				Case Not isCancel And e.Cancel
					Dim errorText As String = _errorProviderText.Trim
					If _errorProviderText.Trim = String.Empty Then
						errorText = "Invalid value input"
					End If
					ErrorProvider.SetError(Me, ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(errorText), ErrorType.Critical)
			End Select

			Try
				' Apply the custom validation
				Dim errorForCustomValidation As String = String.Empty
				Dim errorTypeForCustomValidation As ErrorType = ErrorType.None

				' The custom validator runs only when no error was set above. When it returns
				' True, the message and error type it supplies are shown.
				If Not ErrorProvider.HasErrors AndAlso ErrorValidator IsNot Nothing Then
					If ErrorValidator(errorForCustomValidation, errorTypeForCustomValidation) Then
						ErrorProvider.SetError(Me, errorForCustomValidation, errorTypeForCustomValidation)
					End If
				End If
			Catch ex As Exception
				' Don't throw any exception because the custom validation is not so important at this point.
				Log.Error(ex)
			End Try
		End Sub


	End Class
End Namespace
