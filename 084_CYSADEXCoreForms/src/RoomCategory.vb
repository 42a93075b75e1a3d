''' <summary>
''' Category record linked to a parent through ParentKey, carrying an optional range; ToString shows
''' Name for display.
''' </summary>
Public Class RoomCategory
#Region "Properties"
	Public Property Key As String

	Public Property ParentKey As String

	Public Property Name As String

	Public Property Value As MinMaxValue
#End Region
#Region "Methods"
	Public Overrides Function ToString() As String
		Return Me.Name
	End Function
#End Region
End Class
