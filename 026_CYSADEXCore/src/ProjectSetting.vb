''' <summary>
''' A data class which holds setup informations of a project
''' </summary>
<Serializable()> <System.Runtime.Serialization.DataContract()> Public Class ProjectSetting
	Inherits IProjectSetting
	Private _Material As MaterialOptions
	''' <summary>
	''' Null here means "leave the order code untouched": ApplySettings skips nullable settings that
	''' have no value.
	''' </summary>
	Private _Cladding As CladdingOptions?
	Private _Flange As FlangeOptions?
	Private _Accessoires As AccessoiresOptions
	Private _PowerSupply As PowerSupplyOptions
	Private _CommunicationInterface As CommunicationInterfaceOptions
	Private _AutoZero As AutoZeroOptions?
	Private _LightSwitch As LightSwitchOptions?

	''' <summary>
	''' Ranks 1 to 9 on these properties give each setting's position within the order code.
	''' </summary>
	<System.Runtime.Serialization.DataMember()> <ProjectSettings(OrderCodeRank:=1)> Public Property Material() As MaterialOptions
		Get
			Return _Material
		End Get
		Set(ByVal value As MaterialOptions)
			_Material = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Cladding
	''' </summary>
	''' <value>The cladding</value>
	<System.Runtime.Serialization.DataMember()> <ProjectSettings(OrderCodeRank:=2)> Public Property Cladding() As CladdingOptions?
		Get
			Return _Cladding
		End Get
		Set(ByVal value As CladdingOptions?)
			_Cladding = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Cladding value
	''' </summary>
	''' <value>The Cladding value</value>
	''' <returns>The Cladding value State</returns>
	Public Property CladdingValue() As Boolean?
		Get
			' Never returns Nothing. Null, NotSet and FalseValue all read as False.
			Return Cladding.HasValue AndAlso Cladding.Value = CladdingOptions.TrueValue
		End Get
		Set(ByVal value As Boolean?)
			' A Nothing value makes both comparisons Nothing, which If treats as false, so Nothing
			' ends in the Else branch.
			If value = True Then
				Cladding = CladdingOptions.TrueValue
			ElseIf value = False Then
				Cladding = CladdingOptions.FalseValue
			Else
				' NotSet is a real value, so Cladding.HasValue becomes True and ApplySettings will
				' pass NotSet on.
				Cladding = CladdingOptions.NotSet
			End If
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Cladding value integer (used for enum flags)
	''' </summary>
	''' <value>The Cladding value integer.</value>
	''' <returns>The Cladding value State</returns>
	Public Property CladdingValueInteger() As Integer
		Get
			' Reads 2 when Cladding is null. Writing that 2 back stores the enum value 2, not
			' null.
			Return If(Cladding.HasValue, CType(Cladding.Value, Integer), 2)
		End Get
		Set(ByVal value As Integer)
			' CType does not check that value is a defined CladdingOptions member.
			Cladding = CType(value, CladdingOptions)
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Flange
	''' </summary>
	''' <value>The Flange</value>
	<System.Runtime.Serialization.DataMember()> <ProjectSettings(OrderCodeRank:=3)> Public Property Flange() As FlangeOptions?
		Get
			Return _Flange
		End Get
		Set(ByVal value As FlangeOptions?)
			_Flange = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Flange value
	''' </summary>
	''' <value>The Flange value</value>
	''' <returns>The Flange value State</returns>
	Public Property FlangeValue() As Boolean?
		Get
			Return Flange.HasValue AndAlso Flange.Value = FlangeOptions.TrueValue
		End Get
		Set(ByVal value As Boolean?)
			If value = True Then
				Flange = FlangeOptions.TrueValue
			ElseIf value = False Then
				Flange = FlangeOptions.FalseValue
			Else
				Flange = FlangeOptions.NotSet
			End If
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Flange value integer (used for enum flags)
	''' </summary>
	''' <value>The Flange value integer.</value>
	''' <returns>The Flange value State</returns>
	Public Property FlangeValueInteger() As Integer
		Get
			Return If(Flange.HasValue, CType(Flange.Value, Integer), 2)
		End Get
		Set(ByVal value As Integer)
			Flange = CType(value, FlangeOptions)
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Accessoires
	''' </summary>
	''' <value>The Accessoires.</value>
	<System.Runtime.Serialization.DataMember()> <ProjectSettings(OrderCodeRank:=4)> Public Property Accessoires() As AccessoiresOptions
		Get
			Return _Accessoires
		End Get
		Set(ByVal value As AccessoiresOptions)
			_Accessoires = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Power Supplies
	''' </summary>
	''' <value>The Power Supply.</value>
	<System.Runtime.Serialization.DataMember()> <ProjectSettings(OrderCodeRank:=5)> Public Property PowerSupply() As PowerSupplyOptions
		Get
			Return _PowerSupply
		End Get
		Set(ByVal value As PowerSupplyOptions)
			_PowerSupply = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the Communication interface
	''' </summary>
	''' <value>The Communication interface.</value>
	<System.Runtime.Serialization.DataMember()> <ProjectSettings(OrderCodeRank:=6)> Public Property CommunicationInterface() As CommunicationInterfaceOptions
		Get
			Return _CommunicationInterface
		End Get
		Set(value As CommunicationInterfaceOptions)
			' EMLON is stored as None, so the getter never returns EMLON.
			If value = CommunicationInterfaceOptions.EMLON Then

				_CommunicationInterface = CommunicationInterfaceOptions.None
			Else
				_CommunicationInterface = value
			End If
		End Set
	End Property

	''' <summary>
	''' Gets or sets the Auto zero
	''' </summary>
	''' <value>The Autozero.</value>
	<System.Runtime.Serialization.DataMember()> <ProjectSettings(OrderCodeRank:=7)> Public Property AutoZero() As AutoZeroOptions?
		Get
			Return _AutoZero
		End Get
		Set(ByVal value As AutoZeroOptions?)
			_AutoZero = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the AutoZero value
	''' </summary>
	''' <value>The AutoZero value</value>
	''' <returns>The AutoZero value State</returns>
	Public Property AutoZeroValue() As Boolean?
		Get
			Return AutoZero.HasValue AndAlso AutoZero.Value = AutoZeroOptions.TrueValue
		End Get
		Set(ByVal value As Boolean?)
			If value = True Then
				AutoZero = AutoZeroOptions.TrueValue
			ElseIf value = False Then
				AutoZero = AutoZeroOptions.FalseValue
			Else
				AutoZero = AutoZeroOptions.NotSet
			End If
		End Set
	End Property
	''' <summary>
	''' Gets or sets the AutoZero value integer (used for enum flags)
	''' </summary>
	''' <value>The AutoZero value integer.</value>
	''' <returns>The AutoZero value State</returns>
	Public Property AutoZeroValueInteger() As Integer
		Get
			Return If(AutoZero.HasValue, CType(AutoZero.Value, Integer), 2)
		End Get
		Set(ByVal value As Integer)
			AutoZero = CType(value, AutoZeroOptions)
		End Set
	End Property

	''' <summary>
	''' Gets or sets the Light Switch
	''' </summary>
	''' <value>The Light Switch.</value>
	<System.Runtime.Serialization.DataMember()> <ProjectSettings(OrderCodeRank:=8)> Public Property LightSwitch() As LightSwitchOptions?
		Get
			Return _LightSwitch
		End Get
		Set(ByVal value As LightSwitchOptions?)
			_LightSwitch = value
		End Set
	End Property
	''' <summary>
	''' Gets or sets the LightSwitch value
	''' </summary>
	''' <value>The LightSwitch value</value>
	''' <returns>The LightSwitch value State</returns>
	Public Property LightSwitchValue() As Boolean?
		Get
			Return LightSwitch.HasValue AndAlso LightSwitch.Value = LightSwitchOptions.TrueValue
		End Get
		Set(ByVal value As Boolean?)
			If value = True Then
				LightSwitch = LightSwitchOptions.TrueValue
			ElseIf value = False Then
				LightSwitch = LightSwitchOptions.FalseValue
			Else
				LightSwitch = LightSwitchOptions.NotSet
			End If
		End Set
	End Property
	''' <summary>
	''' Gets or sets the LightSwitch value integer (used for enum flags)
	''' </summary>
	''' <value>The LightSwitch value integer.</value>
	''' <returns>The LightSwitch value State</returns>
	Public Property LightSwitchValueInteger() As Integer
		Get
			Return If(LightSwitch.HasValue, CType(LightSwitch.Value, Integer), 2)
		End Get
		Set(ByVal value As Integer)
			LightSwitch = CType(value, LightSwitchOptions)
		End Set
	End Property

	''' <summary>
	''' Holds the sensors actuator setting
	''' </summary>
	Private _Actuator As Actuator

	''' <summary>
	''' Gets or sets the Actuator
	''' </summary>
	<System.Runtime.Serialization.DataMember()> <ProjectSettings(OrderCodeRank:=9)> Public Property Actuator() As Actuator
		Get
			Return _Actuator
		End Get
		Set(ByVal value As Actuator)
			_Actuator = Value
		End Set
	End Property

	''' <summary>
	''' Applies the project settings from the project setting to the order code.
	''' </summary>
	''' <param name="orderCode">The order code.</param>
	Public Sub ApplySettings(ByRef orderCode As Model.IOC.IOrderCode)
		' Each setter runs in its own Try. A ProjectSettingsException in one step is collected and
		' the remaining steps still run. Any other exception type leaves the method and skips the
		' steps after it.
		Dim lExceptions = New List(Of Exception)()
		Try
			' Cladding is applied before Material. Keep this order when adding steps.
			If Cladding.HasValue Then ProjectSettingsHelper.SetCladding(orderCode, Cladding.Value)
		Catch ex As ProjectSettingsException
			lExceptions.Add(ex)
		End Try

		Try
			' Material, Accessoires, PowerSupply, CommunicationInterface and Actuator are always
			' applied. The nullable settings are applied only when they have a value.
			ProjectSettingsHelper.SetMaterial(orderCode, Material)
		Catch ex As ProjectSettingsException
			lExceptions.Add(ex)
		End Try

		Try
			If Flange.HasValue Then ProjectSettingsHelper.SetFlange(orderCode, Flange.Value)
		Catch ex As ProjectSettingsException
			lExceptions.Add(ex)
		End Try

		Try
			ProjectSettingsHelper.SetAccessoires(orderCode, Accessoires)
		Catch ex As ProjectSettingsException
			lExceptions.Add(ex)
		End Try

		Try
			ProjectSettingsHelper.SetPowerSupply(orderCode, PowerSupply)
		Catch ex As ProjectSettingsException
			lExceptions.Add(ex)
		End Try

		Try
			ProjectSettingsHelper.SetCommunicationinterface(orderCode, CommunicationInterface)
		Catch ex As ProjectSettingsException
			lExceptions.Add(ex)
		End Try

		Try
			If AutoZero.HasValue Then ProjectSettingsHelper.SetAutozero(orderCode, AutoZero.Value)
		Catch ex As ProjectSettingsException
			lExceptions.Add(ex)
		End Try

		Try
			If LightSwitch.HasValue Then ProjectSettingsHelper.SetLightSwitch(orderCode, LightSwitch.Value)
		Catch ex As ProjectSettingsException
			lExceptions.Add(ex)
		End Try

		Try
			ProjectSettingsHelper.SetActuator(orderCode, Actuator)
		Catch ex As ProjectSettingsException
			lExceptions.Add(ex)
		End Try

	End Sub

	Public Enum LabControlParts
		FumeCupboard
		VariableSupply
		ConstantSupply
		AdditionalSupply
		RoomControlOutput
		RoomControlInput
		AnalogMeasuring
		Communication
		Hardware
		UserInterface
		Modules
		Other
		DeviceDB
	End Enum

End Class
