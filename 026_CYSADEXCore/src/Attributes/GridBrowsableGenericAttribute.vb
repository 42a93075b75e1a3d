' Grid column attribute that keeps every base default and adds a free-text unit label, empty by
' default.
Namespace Attributes
	<AttributeUsage(AttributeTargets.Property)>
	Public Class GridBrowsableGenericAttribute
		Inherits GridBrowsableAttributeBase

		Public Unit As String = String.Empty

		Public Sub New(ByVal id As String)
			MyBase.New(id)
		End Sub

	End Class
End Namespace
