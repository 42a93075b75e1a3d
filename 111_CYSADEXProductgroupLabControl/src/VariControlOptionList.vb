''' <summary>
''' Groups, under one label, the options that may follow one previous code at one level. Visible is
''' true only when the flag is set and at least one option exists.
''' </summary>
Friend Class VariControlOptionList
       Private _Label As String
       Private _Visible As Boolean
       Private _Options As List(Of VariControlOption)

       Public ReadOnly Property Label() As String
		Get
			Return _Label
		End Get
	End Property

	Public ReadOnly Property Visible() As Boolean
		Get
			Return _Visible AndAlso _Options.Count > 0
		End Get
	End Property

	Public ReadOnly Property Options() As List(Of VariControlOption)
		Get
			Return _Options
		End Get
	End Property

	Sub New(label As String, visible As Boolean)
		_Options = New List(Of VariControlOption)()
		_Label = label
		_Visible = visible
	End Sub
End Class
