' Serializable record of a standard-variant result: state, state message, variant text, order
' code, and parent series and order code. Values are set only through the constructor. Most
' properties are Private interface implementations, so they are reachable only through
' IStandardVariant. Both serialization callbacks are empty.
Imports CYSADEX.Core.Extensions

<Serializable>
<System.Runtime.Serialization.DataContract>
Public Class StandardVariant
	Implements IStandardVariant
	Implements System.Runtime.Serialization.IDeserializationCallback
	Implements ISerializationCallback

	<System.Runtime.Serialization.DataMember>
	Private _OrdercodeText As String = String.Empty
	<System.Runtime.Serialization.DataMember>
	Private _State As String = String.Empty
	<System.Runtime.Serialization.DataMember>
	Private _StateMessage As String = String.Empty
	<System.Runtime.Serialization.DataMember>
	Private _StandardVariant As String = String.Empty
	''' <summary>
	''' Lets stored data without the parent fields still load. DataContractSerializer does not run
	''' field initializers, so those fields then hold Nothing rather than String.Empty.
	''' </summary>
	<System.Runtime.Serialization.DataMember(IsRequired:=False)>
	Private _ParentSeries As String = String.Empty
	<System.Runtime.Serialization.DataMember(IsRequired:=False)>
	Private _ParentOrdercode As String = String.Empty

	''' <summary>
	''' Private implementation: readable only after casting to IStandardVariant.
	''' </summary>
	Private ReadOnly Property OrdercodeText As String Implements IStandardVariant.OrdercodeText
		Get
			Return _OrdercodeText
		End Get
	End Property

	Private ReadOnly Property StandardVariant As String Implements IStandardVariant.StandardVariant
		Get
			Return _StandardVariant
		End Get
	End Property

	Private ReadOnly Property State As String Implements IStandardVariant.State
		Get
			Return _State
		End Get
	End Property

	Private ReadOnly Property StateMessage As String Implements IStandardVariant.StateMessage
		Get
			Return _StateMessage
		End Get
	End Property

	''' <summary>
	''' Without an access modifier this property is Public, unlike the four Private ones above.
	''' </summary>
	ReadOnly Property ParentOrdercode As String Implements IStandardVariant.ParentOrdercode
		Get
			Return _ParentOrdercode
		End Get
	End Property

	ReadOnly Property ParentSeries As String Implements IStandardVariant.ParentSeries
		Get
			Return _ParentSeries
		End Get
	End Property

	''' <summary>
	''' Nothing is validated, and parentSeries comes before parentOrdercode in the argument order.
	''' </summary>
	Public Sub New(state As String, stateMessage As String, standardVariant As String, ordercode As String,
				   parentSeries As String, parentOrdercode As String)
		_State = state
		_StateMessage = stateMessage
		_StandardVariant = standardVariant
		_OrdercodeText = ordercode
		_ParentOrdercode = parentOrdercode
		_ParentSeries = parentSeries
	End Sub


	''' <summary>
	''' All fields keep their String.Empty initializers.
	''' </summary>
	Public Sub New()
		MyBase.New()
	End Sub

	''' <summary>
	''' Neither callback changes any state.
	''' </summary>
	Public Sub OnDeserialization(sender As Object) Implements System.Runtime.Serialization.IDeserializationCallback.OnDeserialization
	End Sub

	Public Sub OnSerialization() Implements ISerializationCallback.OnSerialization
	End Sub
End Class
