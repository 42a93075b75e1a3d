' Immutable warning holding an id and a message, created only through Create, which returns it
' typed as the interface. The private parameterless constructor leaves both fields Nothing.
Imports System.Runtime.Serialization

<DataContract>
Public Class ProductDataWarning
	Implements IProductDataWarnings


	<DataMember>
	Private _Id As String
	<DataMember>
	Private _Message As String

	Private Sub New()
	End Sub

	Private Sub New(message As String, id As String)
		_Message = message
		_Id = id
	End Sub

	Public Shared Function Create(message As String, id As String) As IProductDataWarnings
		Return New ProductDataWarning(message, id)
	End Function

	Public ReadOnly Property Id As String _
	  Implements IProductDataWarnings.Id
		Get
			Return _Id
		End Get
	End Property

	Public ReadOnly Property Message As String _
	  Implements IProductDataWarnings.Message
		Get
			Return _Message
		End Get
	End Property

  ''' <summary>
  ''' Only the message is shown, so warnings with different ids format identically.
  ''' </summary>
  Public Overrides Function ToString() As String
    Return _Message
  End Function
End Class
