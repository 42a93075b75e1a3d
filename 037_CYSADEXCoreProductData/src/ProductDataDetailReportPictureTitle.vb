' Report element that adds a text caption to the base name, visibility and position. The text is
' stored unvalidated and may be Nothing.
Imports System.Runtime.Serialization

<Serializable>
<DataContract>
Public Class ProductDataDetailReportPictureTitle
	Inherits ProductDataDetailReportElement
	Implements IProductDataDetailReportPictureTitle

	<DataMember>
	Private _Text As String

	Public Sub New(ByVal name As String,
				   ByVal show As Boolean,
				   ByVal position As SkiaSharp.SKRect,
				   ByVal text As String)
		MyBase.New(name, show, position)

		_Text = text
	End Sub

	Public ReadOnly Property Text As String Implements IProductDataDetailReportPictureTitle.Text
		Get
			Return _Text
		End Get
	End Property

	''' <summary>
	''' Adds no cleanup of its own; the base call has already marked the object disposed.
	''' </summary>
	Protected Overrides Sub Dispose(disposing As Boolean)
		MyBase.Dispose(disposing)

		If Not Me.disposedValue Then
		End If

		Me.disposedValue = True
	End Sub

End Class
