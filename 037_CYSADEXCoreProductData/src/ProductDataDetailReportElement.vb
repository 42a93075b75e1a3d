' Abstract base for report elements, holding a name, a visibility flag and an SKRect position as
' data-contract fields and exposing them through read-only interface properties. Derived classes
' change visibility through ShowInternal. They extend cleanup by overriding Dispose(Boolean) and
' reading disposedValue before calling the base.
Imports SkiaSharp

<Serializable>
<Runtime.Serialization.DataContract>
Public MustInherit Class ProductDataDetailReportElement
	Implements IDisposable
	Implements IProductDataDetailReportElement

	<Runtime.Serialization.DataMember>
	Private _Name As String
	<Runtime.Serialization.DataMember>
	Private _Show As Boolean
	<Runtime.Serialization.DataMember>
	Private _Position As SKRect

	Protected Sub New(ByVal name As String)
	End Sub

	Protected Sub New(ByVal name As String, ByVal show As Boolean, ByVal position As SKRect)
		' Null, empty and whitespace-only names are rejected before any field is assigned.
		If String.IsNullOrWhiteSpace(name) Then
			Throw New ArgumentException("ProductDataDetailReportElement needs a name.")
		End If

		_Name = name
		_Show = show
		_Position = position
	End Sub

	Public ReadOnly Property Name As String Implements IProductDataDetailReportElement.Name
		Get
			Return _Name
		End Get
	End Property

	Public ReadOnly Property Show As Boolean Implements IProductDataDetailReportElement.Show
		Get
			Return _Show
		End Get
	End Property

	''' <summary>
	''' SKRect stores Single values, and the implicit conversion to Integer rounds half to even, so
	''' a Left of 10.5 reads as 10 and 11.5 reads as 12. Width and Height round the same way.
	''' </summary>
	Public ReadOnly Property Left As Integer Implements IProductDataDetailReportElement.Left
		Get
			Return _Position.Left
		End Get
	End Property

	Public ReadOnly Property Top As Integer Implements IProductDataDetailReportElement.Top
		Get
			Return _Position.Top
		End Get
	End Property

	Public ReadOnly Property Width As Integer Implements IProductDataDetailReportElement.Width
		Get
			Return _Position.Width
		End Get
	End Property

	Public ReadOnly Property Height As Integer Implements IProductDataDetailReportElement.Height
		Get
			Return _Position.Height
		End Get
	End Property

	''' <summary>
	''' Lets derived classes change the flag that the public Show property exposes only for reading.
	''' </summary>
	Protected Property ShowInternal As Boolean
		Get
			Return _Show
		End Get
		Set(value As Boolean)
			_Show = value
		End Set
	End Property

#Region "IDisposable Support"
	''' <summary>
	''' Shared with derived overrides, which read it to tell a first Dispose call from a repeated
	''' one.
	''' </summary>
	Protected disposedValue As Boolean ' To detect redundant calls

	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
		End If
		Me.disposedValue = True
	End Sub
	' This code added by Visual Basic to correctly implement the disposable pattern.
	Public Sub Dispose() Implements IDisposable.Dispose
		' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
#End Region
End Class
