''' <summary>
''' Holds three Double values, Dp, LWA and NC, as plain read-write properties over private fields;
''' because it is a Structure, each assignment copies all three.
''' </summary>
Public Structure AcousticPropertySet
	Private _Dp As Double
	Public Property Dp As Double
		Get
			Return _Dp
		End Get
		Set(ByVal value As Double)
			_Dp = value
		End Set
	End Property

	Private _LWA As Double
	Public Property LWA As Double
		Get
			Return _LWA
		End Get
		Set(ByVal value As Double)
			_LWA = value
		End Set
	End Property

	Private _NC As Double
	Public Property NC As Double
		Get
			Return _NC
		End Get
		Set(ByVal value As Double)
			_NC = value
		End Set
	End Property
End Structure
