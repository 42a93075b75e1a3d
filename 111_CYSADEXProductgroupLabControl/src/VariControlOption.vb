' Holds one decision-tree option: its key, its translated display and description texts, its code
' and the code it follows, whether a next level follows, and a Selection condition text. Key, Code
' and PreviousCode are trimmed so comparisons ignore surrounding spaces. Only Successor can change
' after construction. Options are equal when Key and PreviousCode both match. The hash uses Key
' alone, so equal options share a hash.
Imports CYSADEX.Core

Friend Class VariControlOption
       Private _Key As String
       Private _Display As String
       Private _Description As String
	Private _Code As String
	Private _PreviousCode As String
	Private _Successor As Boolean
	Private _Selection As String

	Public ReadOnly Property Key() As String
		Get
			Return _Key
		End Get
	End Property

	Public ReadOnly Property Display() As String
		Get
			Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(_Display)
		End Get
	End Property

	Public ReadOnly Property Description() As String
		Get
			Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate(_Description)
		End Get
	End Property

	Public ReadOnly Property Code() As String
		Get
			Return _Code
		End Get
	End Property

	Public ReadOnly Property PreviousCode() As String
		Get
			Return _PreviousCode
		End Get
	End Property

	Public Property Successor() As Boolean
		Get
			Return _Successor
		End Get
		Set(value As Boolean)
			_Successor = value
		End Set
	End Property

	Public ReadOnly Property Selection() As String
		Get
			Return _Selection
		End Get
	End Property

	Sub New(key As String, display As String, description As String, code As String, previousCode As String, successor As Boolean, selection As String)
		_Key = Trim(key)
		_Display = display
		_Description = description
		_Code = Trim(code)
		_PreviousCode = Trim(previousCode)
		_Successor = successor
		_Selection = selection
	End Sub

	Public Overrides Function Equals(obj As Object) As Boolean
		If obj Is Nothing Then
			Return False
		End If
		' Nothing and DBNull give False; any other non-option argument makes DirectCast throw.
		If IsDBNull(obj) Then
			Return False
		End If

		Return Key.Equals(DirectCast(obj, VariControlOption).Key) AndAlso PreviousCode.Equals(DirectCast(obj, VariControlOption).PreviousCode)
	End Function

	Public Overrides Function GetHashCode() As Integer
		Return Key.GetHashCode()
	End Function
End Class
