' Class-level attribute with one public visibility flag, true unless set otherwise.
Imports SkiaSharp


<AttributeUsage(AttributeTargets.Class)>
Public Class PartsListRowAttribute
	Inherits Attribute
	Public IsVisible As Boolean
	Public Sub New()
		IsVisible = True
	End Sub
End Class
