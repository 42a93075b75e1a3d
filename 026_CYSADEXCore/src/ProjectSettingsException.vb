''' <summary>
''' Carries the item title, the signature or option and a Reason. Message builds its text from these
''' fields, not from the base message.
''' </summary>
Public Class ProjectSettingsException
	Inherits Exception

	''' <summary>
	''' Gets or sets the title.
	''' </summary>
	''' <value>The title.</value>
	Public Property Title() As String
		Get
			Return _title
		End Get
		Set(ByVal value As String)
			_title = value
		End Set
	End Property
	Private _title As String
	Public Property NewValue() As String
		Get
			Return _NewValue
		End Get
		Set(ByVal value As String)
			_NewValue = value
		End Set
	End Property

	''' <summary>
	''' Holds the new value
	''' </summary>
	Private _NewValue As String
	''' <summary>
	''' Gets or sets the Signature.
	''' </summary>
	''' <value>The Signature.</value>
	Public Property Signature() As String
		Get
			Return _Signature
		End Get
		Set(ByVal value As String)
			_Signature = value
		End Set
	End Property
	Public Property OCOption() As String
		Get
			Return _Option
		End Get
		Set(ByVal value As String)
			_Option = value
		End Set
	End Property
	''' <summary>
	''' Holds the signature value
	''' </summary>
	Private _Signature As String
	''' <summary>
	''' Holds the option value
	''' </summary>
	Private _Option As String
	Public Property Reason() As ProjectSettingsExceptionReason
		Get
			Return _Reason
		End Get
		Set(ByVal value As ProjectSettingsExceptionReason)
			_Reason = value
		End Set
	End Property

	''' <summary>
	''' Holds the reason value
	''' </summary>
	Private _Reason As ProjectSettingsExceptionReason

	''' <summary>
	''' pOption goes into both Signature and OCOption, so the UnSelectable and OptionDoesNotExist
	''' messages show the same string. NewValue stays Nothing.
	''' </summary>
	Public Sub New(pReason As ProjectSettingsExceptionReason, ptitle As String, pOption As String)
		' The base text is left empty because Message builds the text from Reason.
		MyBase.New(String.Empty)
		Title = ptitle
		Signature = pOption
		OCOption = pOption
		Reason = pReason

	End Sub

	''' <summary>
	''' Initializes a new instance of the <see cref="ProjectSettingsException" /> class.
	''' </summary>
	''' <param name="ptitle">The title.</param>
	''' <param name="pSignature">The Signature.</param>
	''' <param name="pValue">The value.</param>
	''' <param name="exception">The exception.</param>
	Public Sub New(ptitle As String, pSignature As String, pValue As String, exception As Exception)
		' exception must not be Nothing, because the ErrorOccured message reads
		' InnerException.Message. OCOption stays Nothing.
		MyBase.New(String.Empty, exception)
		Title = ptitle
		Signature = pSignature
		NewValue = pValue
		Reason = ProjectSettingsExceptionReason.ErrorOccured

	End Sub
	''' <summary>
	''' Gets a message that describes the current exception.
	''' </summary>
	''' <returns>The error message that explains the reason for the exception, or an empty string("").</returns>
	Public Overrides ReadOnly Property Message() As String
		Get
			Select Case Reason
				Case ProjectSettingsExceptionReason.UnSelectable
					Return String.Format("Signature: '{0}' is not selectable on item '{1}'", Signature, Title)

				Case ProjectSettingsExceptionReason.OptionDoesNotExist
					' Uses OCOption, which only the three-argument constructor fills.
					Return String.Format("Option: '{0}' does not exit on item '{1}'", OCOption, Title)

				Case ProjectSettingsExceptionReason.ErrorOccured
					' Example: Signature "A", NewValue "B", Title "C" and inner message "x" give
					' "Signature: 'A' can not set to 'B' on item 'C'. Reason: 'x'".
					Return String.Format("Signature: '{0}' can not set to '{1}' on item '{2}'. Reason: '{3}'", Signature, NewValue, Title, InnerException.Message)

				Case Else
					' Falls back to the text given to the base constructor, which both
					' constructors leave empty.
					Return MyBase.Message
			End Select

		End Get
	End Property
	''' <summary>
	''' Creates and returns a string representation of the current exception.
	''' </summary>
	''' <returns>A string representation of the current exception.</returns>
	Public Overrides Function ToString() As String
		' Returns only Message, so ToString output carries no stack trace and no inner exception
		' details.
		Return Message
	End Function
End Class
