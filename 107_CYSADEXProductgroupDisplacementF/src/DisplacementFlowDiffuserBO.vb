' Holds the inputs and results for one displacement flow diffuser position and recalculates them
' through a DisplacementFlowDiffuserCalculator. Assigning PositionData copies its stored values
' into private MinMaxValue fields and then runs Calculate. Calculate writes the results back into
' the same data object through SaveData2PositionData. Calculate first runs the strategy routine
' selected by Strategy, which derives volume flows, temperatures and power from the inputs that
' strategy treats as given. It then derives velocities, pressure drop, the non-comfort zone
' length, octave-band levels, LWA and NC. Listeners are notified through the GeometrieChanged,
' CalculationFailed and Recalculated events.
Imports System.Drawing
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data.InputAttributes
Imports CommonServiceLocator

Public Class DisplacementFlowDiffuserBO
#Region "Events"

	Public Event Recalculating()
	Public Event Recalculated()
	Public Event GeometrieChanged()
	Public Event CalculationFailed(Message As String)

#End Region 'Events

#Region "Fields"

	''' <summary>
	''' Performs every formula used here. It also carries state between calls: IndicatorPercent is
	''' read from it right after CalcIndicatorValues, so those two steps must stay in that order.
	''' </summary>
	Private Calculator As New DisplacementFlowDiffuserCalculator
	Private m_V0 As New MinMaxValue(0)
	Private m_V1 As New MinMaxValue(0)
	Private m_V2 As New MinMaxValue(0)
	Private m_l02 As New MinMaxValue(0)
	Private m_Weight As New MinMaxValue(0)
	Private m_VolumeFlow As New MinMaxValue(0)
	Private m_VolumeflowRoom As New MinMaxValue(0)
	Private m_SpecificPower As New MinMaxValue(0)

	Private m_tZL As New MinMaxValue(0)
	Private m_tAL As New MinMaxValue(0)
	Private m_tB As New MinMaxValue(0)
	Private m_tR As New MinMaxValue(0)
	Private m_tRtB As New MinMaxValue(0)

	''' <summary>
	''' Three slots, which Calculate fills as 0 = LWA, 1 = NC and 2 = dp. The elements stay Nothing
	''' until LoadDataFromPositionData assigns them, so the indexers and Calculate need PositionData
	''' to be set first.
	''' </summary>
	Private m_AcousticOutputData(2) As MinMaxValue
	Private m_DeltaT As New MinMaxValue(0)
	''' <summary>
	''' The constructor seeds the seven entries. Calculate replaces the whole array with one level
	''' per center frequency returned by LWLin.
	''' </summary>
	Private m_FrequencyLWValues(6) As Double

	Private m_RoomDataAvailable As Boolean = False
	Private m_RoomSide1 As New MinMaxValue(0)
	Private m_RoomSide2 As New MinMaxValue(0)
	Private m_RoomHeight As New MinMaxValue(0)

	''' <summary>
	''' Read through QuantityForCalculation, which overrides this stored count with 1 under the
	''' Product strategy.
	''' </summary>
	Private m_Quantity4Calculation As Integer = 1
	Private m_LWA As New MinMaxValue(26)
	Private m_dp As New MinMaxValue(10)
	Private m_NC As Integer = 0
	Private m_Geometrie As GeometrieCode = GeometrieCode.Undefined
	Private m_SideBySideCalculation As Boolean = False
	Private m_ProfileImage As Image = Nothing

	Private m_IndicatorPercent As List(Of Double)
	Private m_IndicatorValues As List(Of Integer)

	Private m_Quantity As Integer
	''' <summary>
	''' Calculate, ProfileImage, ResidentialHeight, Rho and the spigot distance properties all
	''' dereference this object, so it must be assigned before any of them is used.
	''' </summary>
	Private m_PositionData As DisplacementFlowDiffuserData
	Private m_SpecificVolumeFlow As Double
	Private m_Strategy As CalculationStrategy
	Private m_TemperatureProfile As TemperatureProfileData
	Private m_Power As MinMaxValue
#End Region 'Fields

#Region "Constructors"

	Public Sub New()
		TemporaryInitTemperatureFrequency()
	End Sub

#End Region 'Constructors

#Region "Properties"

	Public ReadOnly Property WidthDistSpigot As Double
		Get
			Return PositionData.WidthDistSpigot
		End Get
	End Property

	Public ReadOnly Property DepthDistSpigot As Double
		Get
			Return PositionData.DepthDistSpigot
		End Get
	End Property

	''' <summary>
	''' Recomputed on every read from the room volume flow and the three room dimensions; nothing is
	''' cached.
	''' </summary>
	Public ReadOnly Property AirChangeRate As Double
		Get
			Return Calculator.CalcAirChangeRate(m_VolumeflowRoom.Value, m_RoomSide1.Value, m_RoomSide2.Value, m_RoomHeight.Value)
		End Get
	End Property

	''' <summary>
	''' Recomputed on every read from the room volume flow and the two floor sides; room height
	''' plays no part.
	''' </summary>
	Public ReadOnly Property SpecificVolumeFlow As Double
		Get
			Return Calculator.CalcSpecificVolumeFlow(m_VolumeflowRoom.Value, m_RoomSide1.Value, m_RoomSide2.Value)
		End Get
	End Property

	Public Property AcousticOutputData As MinMaxValue()
		Get
			Return m_AcousticOutputData
		End Get
		Set(value As MinMaxValue())
			m_AcousticOutputData = value
		End Set
	End Property

	Public Property DeltaT As CYSADEX.Core.MinMaxValue
		Get
			Return m_DeltaT
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_DeltaT = value
		End Set
	End Property

	Public Property FrequencyLWValues As Double()
		Get
			Return m_FrequencyLWValues
		End Get
		Set(value As Double())
			m_FrequencyLWValues = value
		End Set
	End Property

	''' <summary>
	''' Assigning this raises GeometrieChanged, including when LoadDataFromPositionData copies the
	''' stored geometry.
	''' </summary>
	Public Property Geometrie As GeometrieCode
		Get
			Return m_Geometrie
		End Get
		Set(value As GeometrieCode)
			m_Geometrie = value
			RaiseEvent GeometrieChanged()
		End Set
	End Property

	''' <summary>
	''' Default indexer, so bo(i) returns AcousticOutputData(i).Value. After Calculate, index 0 is
	''' LWA, 1 is NC and 2 is dp.
	''' </summary>
	Default Public ReadOnly Property GetAcousticDataByIndex(ByVal Index As Integer) As Double
		Get
			Return AcousticOutputData(Index).Value
		End Get
	End Property

	Public ReadOnly Property GetAcousticDataValues As String()
		Get
			' A VB array bound is the upper index, so the array gets one string per slot. For
			' three slots it has three elements.
			Dim Result As String() = New String(AcousticOutputData.GetUpperBound(0)) {}
			For i As Integer = 0 To AcousticOutputData.GetUpperBound(0)
				Result(i) = AcousticOutputData(i).Value.ToString()
			Next
			Return Result
		End Get
	End Property

	Public Property IndicatorPercent As List(Of Double)
		Get
			Return m_IndicatorPercent
		End Get
		Set(value As List(Of Double))
			m_IndicatorPercent = value
		End Set
	End Property

	Public Property IndicatorValues As List(Of Integer)
		Get
			Return m_IndicatorValues
		End Get
		Set(value As List(Of Integer))
			m_IndicatorValues = value
		End Set
	End Property

	Public Property LWA As CYSADEX.Core.MinMaxValue
		Get
			Return m_LWA
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_LWA = value
		End Set
	End Property

	Public Property NC As Integer
		Get
			Return m_NC
		End Get
		Set(value As Integer)
			m_NC = value
		End Set
	End Property

	Public Property QuantityForCalculation As Integer
		Get
			' Under the Product strategy every calculation sees a quantity of 1. The setter still
			' stores the caller's value, and SaveData2PositionData writes that stored value back.
			If Me.Strategy = CalculationStrategy.Product Then
				Return 1
			End If
			Return m_Quantity4Calculation
		End Get
		Set(value As Integer)
			m_Quantity4Calculation = value
		End Set
	End Property

	Public Property Quantity As Integer
		Get
			Return m_Quantity
		End Get
		Set(value As Integer)
			m_Quantity = value
		End Set
	End Property

	Public Property PositionData As DisplacementFlowDiffuserData
		Get
			Return Me.m_PositionData
		End Get
		Set(ByVal value As DisplacementFlowDiffuserData)
			' The steps run in this order: store the object, copy its values into the fields, then
			' recalculate, which also saves the results back. After that, the distances read
			' through the read-only properties are copied into the order code.
			m_PositionData = value
			LoadDataFromPositionData()
			Calculate()
			'Bei übergabe bestimmte werte wieder überschreiben
			m_PositionData.DisplacementFlowDiffuserOrderCode.DepthDistSpigot = DepthDistSpigot
			m_PositionData.DisplacementFlowDiffuserOrderCode.WidthDistSpigot = WidthDistSpigot
		End Set
	End Property

	Public Property RoomDataAvailable As Boolean
		Get
			Return m_RoomDataAvailable
		End Get
		Set(value As Boolean)
			m_RoomDataAvailable = value
		End Set
	End Property

	Public Property RoomHeight As CYSADEX.Core.MinMaxValue
		Get
			Return m_RoomHeight
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_RoomHeight = value
		End Set
	End Property

	Public Property RoomSide1 As CYSADEX.Core.MinMaxValue
		Get
			Return m_RoomSide1
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_RoomSide1 = value
		End Set
	End Property

	Public Property RoomSide2 As CYSADEX.Core.MinMaxValue
		Get
			Return m_RoomSide2
		End Get
		Set(value As MinMaxValue)
			m_RoomSide2 = value
		End Set
	End Property

	Public WriteOnly Property SetAcousticDataByIndex(ByVal Index As Integer) As Double
		Set(ByVal value As Double)
			AcousticOutputData(Index).Value = value
		End Set
	End Property

	Public Property SideBySideCalculation As Boolean
		Get
			Return m_SideBySideCalculation
		End Get
		Set(value As Boolean)
			m_SideBySideCalculation = value
			' Unlike most setters here, this one triggers a full recalculation immediately.
			Calculate()
		End Set
	End Property

	Public ReadOnly Property SideBySideCalculationPossible As Boolean
		Get
			Dim Result As Boolean = False
			' The result is True only for Plain geometry. Any exception raised while reading
			' PositionData, for example when it is not set, yields False instead.
			Try
				Dim Width As Double = PositionData.DisplacementFlowDiffuserOrderCode.Width / 1000
				Result = (Geometrie = GeometrieCode.Plain)
			Catch ex As Exception
			End Try
			Return Result
		End Get
	End Property

	Public Property SpecificPower As CYSADEX.Core.MinMaxValue
		Get
			Return m_SpecificPower
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_SpecificPower = value
		End Set
	End Property

	Public Property Power As CYSADEX.Core.MinMaxValue
		Get
			Return m_Power
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_Power = value
		End Set
	End Property

	Public Property Strategy As CalculationStrategy
		Get
			Return m_Strategy
		End Get
		Set(ByVal value As CalculationStrategy)
			m_Strategy = value
		End Set
	End Property

	Public Property TemperatureProfile As TemperatureProfileData
		Get
			Return m_TemperatureProfile
		End Get
		Set(ByVal value As TemperatureProfileData)
			m_TemperatureProfile = value
		End Set
	End Property

	Public Property V0 As CYSADEX.Core.MinMaxValue
		Get
			Return m_V0
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_V0 = value
		End Set
	End Property

	Public Property V1 As CYSADEX.Core.MinMaxValue
		Get
			Return m_V1
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_V1 = value
		End Set
	End Property

	Public Property V2 As CYSADEX.Core.MinMaxValue
		Get
			Return m_V2
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_V2 = value
		End Set
	End Property

	Public Property Volumeflow As CYSADEX.Core.MinMaxValue
		Get
			Return m_VolumeFlow
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_VolumeFlow = value
		End Set
	End Property

	Public Property VolumeflowRoom As CYSADEX.Core.MinMaxValue
		Get
			Return m_VolumeflowRoom
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_VolumeflowRoom = value
		End Set
	End Property

	Public Property Weight As CYSADEX.Core.MinMaxValue
		Get
			Return m_Weight
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_Weight = value
		End Set
	End Property

	Public Property dp As CYSADEX.Core.MinMaxValue
		Get
			Return m_dp
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_dp = value
		End Set
	End Property

	Public Property l02 As CYSADEX.Core.MinMaxValue
		Get
			Return m_l02
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_l02 = value
		End Set
	End Property

	Public Property tAL As CYSADEX.Core.MinMaxValue
		Get
			Return m_tAL
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_tAL = value
		End Set
	End Property

	Public Property tB As CYSADEX.Core.MinMaxValue
		Get
			Return m_tB
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_tB = value
		End Set
	End Property

	Public Property tR As CYSADEX.Core.MinMaxValue
		Get
			Return m_tR
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_tR = value
		End Set
	End Property

	Public Property tRtB As CYSADEX.Core.MinMaxValue
		Get
			Return m_tRtB
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_tRtB = value
		End Set
	End Property

	Public Property tZL As CYSADEX.Core.MinMaxValue
		Get
			Return m_tZL
		End Get
		Set(value As CYSADEX.Core.MinMaxValue)
			m_tZL = value
		End Set
	End Property

	Public Property ProfileImage As Image
		Get
			Return Me.m_ProfileImage
		End Get
		Set(value As Image)
			Me.m_ProfileImage = value
			' Also writes the image onto PositionData, so the setter throws if PositionData has
			' not been assigned.
			Me.m_PositionData.ProfileImage = value
		End Set
	End Property

	''' <summary>
	''' Not stored in a field; ResidentialHeight and Rho read from and write to PositionData
	''' directly.
	''' </summary>
	Public Property ResidentialHeight As MinMaxValue
		Get
			Return PositionData.ResidentialHeight
		End Get
		Set(value As MinMaxValue)
			PositionData.ResidentialHeight = value
		End Set
	End Property

	Public Property Rho As Double
		Get
			Return PositionData.Rho
		End Get
		Set(value As Double)
			PositionData.Rho = value
		End Set
	End Property
#End Region 'Properties

#Region "Methods"

	Public Sub Calculate()
		' Passes Undefined as the changed input attribute; only the Strategy3 routine receives it.
		Calculate(InputAttributes.Undefined)
	End Sub

	Public Sub Calculate(Attribute As InputAttributes)
		Dim Output As List(Of Double)
		Dim DprRoom As Double
		Dim NozzlesPerSpigot As Double
		Dim Dpr1 As Double
		Dim DischargeCoefficient As Double
		Dim NozzleTyp As NozzleTypeCode

		Dim orderCode As DisplacementFlowDiffuserOrderCode = m_PositionData.DisplacementFlowDiffuserOrderCode
		Dim EffectiveOutletArea As Double
		Output = New List(Of Double)
		Dpr1 = 0.0
		DprRoom = 0.0
		NozzleTyp = NozzleTypeCode.X30

		' Order code dimensions are divided by 1000 before being passed to the calculator. Spigot
		' sizes below are divided the same way.
		EffectiveOutletArea = Calculator.CalcEffectiveOutletArea(orderCode.Height / 1000.0, orderCode.Width / 1000.0, orderCode.Depth / 1000.0, m_PositionData.InactiveFrameHeight,
					m_PositionData.InactiveFrameWidth, m_PositionData.Geometrie)

		' The strategy runs first because it sets the diffuser volume flow that every later step
		' uses. A Strategy value outside these four cases runs no routine and keeps the current
		' flows.
		Select Case Strategy
			Case CalculationStrategy.Product : CalculateProducts()
			Case CalculationStrategy.Strategy1 : CalculateStrategy1()
			Case CalculationStrategy.Strategy2 : CalculateStrategy2()
			Case CalculationStrategy.Strategy3 : CalculateStrategy3(Attribute)
		End Select
		' If the calculator throws here, the previous maximums are kept silently. The same holds
		' for every Try block below: a failure keeps the old value.
		Try
			m_VolumeFlow.MaxValue = Calculator.CalcVolumeFlowMaxDiffuser(orderCode.Serie, EffectiveOutletArea)
			m_VolumeflowRoom.MaxValue = Calculator.CalcVolumeFlowMaxRoom(orderCode.Serie, EffectiveOutletArea, QuantityForCalculation)

		Catch ex As Exception

		End Try

		Try
			'V0 besser 
			m_V0.Value = Calculator.CalcDischargeVelocity(m_VolumeFlow.Value, EffectiveOutletArea)
		Catch ex As Exception
		End Try

		Dim SpigotDataCircular As SpigotDataCircular
		Dim SpigotDataRectangular As SpigotDataRectangular

		'Nimmt unterscheidung zwischen tellerplattstutzen und Endanschluss
		Try
			'Art des düsenbodens ermitteln
			If m_PositionData.Geometrie = GeometrieCode.Circular Then
				' Circular geometry yields one effective width from the spigot diameter; other
				' geometries get the list returned by the calculator. Output(0) is the width used
				' to pick the nozzle type.
				SpigotDataCircular = CType(orderCode.Spigot, SpigotDataCircular)
				Output.Add(Calculator.CalcNozzleFrameEffectiveWidthForCircularGeometrie(SpigotDataCircular.SpigotDiameter / 1000.0,
				m_PositionData.InactiveNozzleFrameWidth))
			Else
				Output = Calculator.CalcNozzleFrameEffectiveWidth(orderCode.Width / 1000.0, orderCode.Depth / 1000.0, m_PositionData.InactiveNozzleFrameWidth, m_PositionData.DistanceNozzleFrame, m_PositionData.Geometrie)
			End If

			Dpr1 = Calculator.CalcNozzleFrameEffectiveHeight(orderCode.Height / 1000.0, m_PositionData.InactiveNozzleFrameHeight)
			NozzleTyp = Calculator.CalcNozzleType(orderCode.Height / 1000, Output(0), m_PositionData.BNozzle)


			' The coefficient is 0.025 when the nozzle type's numeric value is 0, otherwise 0.04.
			' If anything in this block throws, NozzleTyp stays X30 and V2 keeps its previous
			' value.
			DischargeCoefficient = If(NozzleTyp = 0, 0.025, 0.04)
			NozzlesPerSpigot = Calculator.CalcNozzleCount(NozzleTyp, Output, Dpr1, m_PositionData.BNozzle, m_PositionData.HNozzle, DischargeCoefficient, m_PositionData.Geometrie)
			m_V2.Value = Calculator.CalcNozzleVelocity(NozzleTyp, m_VolumeFlow.Value, NozzlesPerSpigot)

		Catch ex As Exception

		End Try
		Try
			' V1 depends on the spigot type. For type O it is twice V2, so V2 must already be
			' computed at this point. A spigot type that matches no case leaves V1 unchanged.
			Select Case orderCode.SpigotType
				Case SpigotTypeCode.E
					SpigotDataRectangular = CType(orderCode.Spigot, SpigotDataRectangular)
					m_V1.Value = Calculator.CalcSpigotVelocityRectangular(SpigotDataRectangular.SpigotDepth / 1000, SpigotDataRectangular.SpigotWidth / 1000, m_VolumeFlow.Value)

				Case SpigotTypeCode.RO, SpigotTypeCode.RU
					SpigotDataCircular = CType(orderCode.Spigot, SpigotDataCircular)
					If m_PositionData.Geometrie = GeometrieCode.Segmented Then
						' Segmented geometry also passes the diffuser width and depth. Other
						' geometries with round spigots use the plain circular formula.
						m_V1.Value = Calculator.CalcSpigotVelocitySegmented(SpigotDataCircular.SpigotDiameter / 1000, SpigotDataCircular.SpigotQuantity, m_VolumeFlow.Value,
						orderCode.Width / 1000.0, orderCode.Depth / 1000.0)
					Else
						m_V1.Value = Calculator.CalcSpigotVelocityCircular(SpigotDataCircular.SpigotDiameter / 1000, SpigotDataCircular.SpigotQuantity, m_VolumeFlow.Value)
					End If
				Case SpigotTypeCode.O
					m_V1.Value = 2 * m_V2.Value
			End Select
		Catch ex As Exception
		End Try
		' VB names are case-insensitive, so this resets the same Dpr1 variable declared above. For
		' the series "QL-WS-RO" it stays 0, dp is not recomputed, and the zero still feeds the
		' octave-band calculation.
		dpr1 = 0
		Select Case orderCode.Serie
			Case "QL-WS-RO"

			Case Else

				Try
					Calculator.CalcDischargeVelocityEffective(m_V0.Value, m_PositionData.PerfPlateCrossSec)
					'dp nach FR01 / FE01
					dpr1 = Calculator.CalcSpigotVelocityCorrected(orderCode.Width / 1000.0, orderCode.Spigot, m_V1.Value, m_V2.Value, m_PositionData.RootExponent)
					' The pressure drop combines the corrected spigot factor, the air density from
					' PositionData and the nozzle velocity V2.
					m_dp.Value = Calculator.CalcPressureDrop(dpr1, Rho, m_V2.Value)
				Catch ex As Exception

				End Try
		End Select
		Dim SideBySide As Boolean

		' A side-by-side request is honoured only when the geometry allows it, that is Plain.
		SideBySide = SideBySideCalculationPossible AndAlso SideBySideCalculation

		Try
			' DprRoom is the supply-to-room temperature difference. Together with V0 and the
			' quantity, it determines the l02 length.
			DprRoom = Calculator.CalcTemperatureDifferenceSupplyRoomAir(DeltaT.Value, ResidentialHeight.Value, m_RoomHeight.Value)
			m_l02.Value = Calculator.CalcNoneComfortZone(orderCode.Width / 1000.0, orderCode.Height / 1000.0, m_V0.Value, DprRoom, m_PositionData.Geometrie, QuantityForCalculation, SideBySide)
		Catch ex As Exception

		End Try

		' These assignments sit outside any Try, so a missing PositionData or room height throws
		' out of Calculate at this point.
		m_TemperatureProfile.RHTr = ResidentialHeight.Value
		m_TemperatureProfile.RHTal = m_RoomHeight.Value
		m_TemperatureProfile.Tzl = tZL.Value
		m_TemperatureProfile.Tb = tB.Value
		m_TemperatureProfile.Tr = tR.Value
		m_TemperatureProfile.Tal = tAL.Value

		'-- Calcualtion of LwA
		Dim Center As Integer() = Nothing
		Dim OctoveBandValues As List(Of Double) = Nothing
		'Middlefrequency values
		Center = New Integer() {63, 125, 250, 500, 1000, 2000, 4000, 8000}
		' One level is produced per center frequency, based on Dpr1 and V2. LWA is the A-weighted
		' total of these levels, and NC is taken from the same band values.
		OctoveBandValues = Calculator.LWLin(Center, dpr1, V2.Value)
		m_FrequencyLWValues = OctoveBandValues.ToArray
		m_LWA.Value = Calculator.dB_A(Center, OctoveBandValues)

		AcousticOutputData(0).Value = m_LWA.Value
		' Nothing, or a value of exactly 0, is stored as 0.0. NaN is not equal to 0, so a NaN dp
		' passes through unchanged.
		If IsNothing(dp) = False AndAlso dp.Value <> 0.0 Then
			AcousticOutputData(2).Value = dp.Value
		Else
			AcousticOutputData(2).Value = 0.0
		End If

		m_NC = Calculator.NC(Center, OctoveBandValues)
		AcousticOutputData(1).Value = m_NC

		' This must run before reading Calculator.IndicatorPercent, which the calculator fills
		' during this call. Under Product, entry 2 is then overwritten with 5.
		IndicatorValues = Calculator.CalcIndicatorValues(PositionData.OrderCode.Height, tZL.Value, tRtB.Value, V0.Value, LWA.Value)
		m_IndicatorPercent = Calculator.IndicatorPercent
		If Strategy = CalculationStrategy.Product Then
			m_IndicatorValues(2) = 5
		End If
		' Results are saved before Recalculated is raised, so handlers read an up-to-date
		' PositionData.
		SaveData2PositionData()

		RaiseEvent Recalculated()
	End Sub

	''' <summary>
	''' Product strategy: the diffuser is rated on its own. tAL comes from room and supply
	''' temperatures and the two heights, DeltaT comes from tZL and tAL, and the room flow is set
	''' equal to the diffuser flow. Always returns False, and Calculate ignores the result.
	''' </summary>
	Private Function CalculateProducts() As Boolean

		m_tAL.Value = Calculator.CalcTemperatureExhaustAir(m_tR.Value, m_tZL.Value, m_RoomHeight.Value, ResidentialHeight.Value)

		m_DeltaT.Value = Calculator.CalcTemperatureDifferenceSupplyExhaustAir(m_tZL.Value, m_tAL.Value)

		m_VolumeflowRoom.Value = m_VolumeFlow.Value

		m_Power.Value = Calculator.CalcPowerDiffuser(m_VolumeFlow.Value, DeltaT.Value, Rho)

		Return False

	End Function

	''' <summary>
	''' Strategy1: room volume flow and temperatures are the givens. tAL must be computed before
	''' DeltaT, and DeltaT before room power. The diffuser flow is the room flow shared out by
	''' QuantityForCalculation. Always returns False.
	''' </summary>
	Private Function CalculateStrategy1() As Boolean
		Dim PowerRoom As Double = 0.0

		m_tAL.Value = Calculator.CalcTemperatureExhaustAir(m_tR.Value, m_tZL.Value, m_RoomHeight.Value, ResidentialHeight.Value)

		m_DeltaT.Value = Calculator.CalcTemperatureDifferenceSupplyExhaustAir(m_tZL.Value, m_tAL.Value)

		PowerRoom = Calculator.CalcPowerRoom(m_VolumeflowRoom.Value, DeltaT.Value, Rho)
		m_SpecificPower.Value = Calculator.CalcSpecificPower(PowerRoom, m_RoomSide1.Value, m_RoomSide2.Value)

		m_VolumeFlow.Value = Calculator.CalcVolumeFlowDiffuser(m_VolumeflowRoom.Value, QuantityForCalculation)

		m_tB.Value = Calculator.CalcTemperatureFloor(m_tZL.Value, m_DeltaT.Value, m_VolumeflowRoom.Value, RoomSide1.Value, RoomSide2.Value)

		m_tRtB.Value = Calculator.CalcTemperatureDifferenceFloorRoom(m_tB.Value, m_tR.Value)
		Return False

	End Function

	''' <summary>
	''' Strategy2: room volume flow and tRtB are the givens. DeltaT is derived from them, and
	''' specific power is found by iteration. If the iteration fails, CalculationFailed is raised
	''' but the routine continues with whatever value the iteration left.
	''' </summary>
	Private Function CalculateStrategy2() As Boolean

		'-- Strategy 2
		Dim RoomsPower As Double = 0.0

		m_DeltaT.Value = Calculator.CalcTemperatureDifferenceSupplyExhaustAir(m_VolumeflowRoom.Value, ResidentialHeight.Value, m_RoomHeight.Value,
																			   m_RoomSide1.Value, m_RoomSide2.Value, m_tRtB.Value)

		m_VolumeFlow.Value = Calculator.CalcVolumeFlowDiffuser(m_VolumeflowRoom.Value, QuantityForCalculation)
		RoomsPower = Calculator.CalcPowerRoom(m_VolumeflowRoom.Value, DeltaT.Value, Rho)


		Dim SpecifcPowerIteration As Double = 0.0

		If Calculator.TryCalcSpecificPowerIteration(RoomsPower, m_VolumeflowRoom.Value, Rho, m_tZL.Value,
											m_RoomSide1.Value * m_RoomSide2.Value, m_RoomHeight.Value, ResidentialHeight.Value, m_tRtB.Value, SpecifcPowerIteration) = False Then
			RaiseEvent CalculationFailed(ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Please decrease the volume flow of the room."))
		End If
		m_SpecificPower.Value = SpecifcPowerIteration
		RoomsPower = Calculator.CalcPowerRoom(m_SpecificPower.Value, m_RoomSide1.Value, m_RoomSide2.Value, Rho)

		' The exhaust temperature is the supply temperature plus DeltaT. For example, tZL 20 and
		' DeltaT 6 give tAL 26.
		m_tAL.Value = m_DeltaT.Value + m_tZL.Value

		m_tR.Value = Calculator.CalcTemperatureRoom(m_tZL.Value, m_DeltaT.Value, ResidentialHeight.Value, m_RoomHeight.Value)

		m_tB.Value = Calculator.CalcTemperatureFloor(m_tZL.Value, m_DeltaT.Value, m_VolumeflowRoom.Value, RoomSide1.Value, RoomSide2.Value)

		Return False

	End Function

	''' <summary>
	''' Strategy3: specific power and tRtB are the givens. Room power follows from specific power
	''' and floor area, and the room volume flow is then found by iteration. The iterated flow
	''' drives every later step, even when the iteration failed and CalculationFailed was raised.
	''' </summary>
	Private Function CalculateStrategy3(Attribute As InputAttributes) As Boolean

		Dim RoomsPower As Double = 0.0
		RoomsPower = Calculator.CalcPowerRoom(m_SpecificPower.Value, m_RoomSide1.Value, m_RoomSide2.Value, Rho)
		Dim VolumeflowRoomIteration As Double = 0.0

		If Calculator.TryCalcVolumeFlowRoomIteration(RoomsPower, m_VolumeflowRoom.Value, Rho, m_tZL.Value, m_RoomSide1.Value * m_RoomSide2.Value,
													m_RoomHeight.Value, ResidentialHeight.Value, m_tRtB.Value, VolumeflowRoomIteration) = False Then
			RaiseEvent CalculationFailed(ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate("Please decrease the specific power."))
		End If
		m_VolumeflowRoom.Value = VolumeflowRoomIteration
		m_VolumeFlow.Value = Calculator.CalcVolumeFlowDiffuser(m_VolumeflowRoom.Value, QuantityForCalculation)

		m_DeltaT.Value = Calculator.CalcTemperatureDifferenceSupplyExhaustAir(m_VolumeflowRoom.Value, ResidentialHeight.Value, m_RoomHeight.Value,
																			   m_RoomSide1.Value, m_RoomSide2.Value, m_tRtB.Value)
		' Same derivation as in Strategy2: exhaust temperature equals supply temperature plus
		' DeltaT.
		m_tAL.Value = m_DeltaT.Value + m_tZL.Value


		m_tR.Value = Calculator.CalcTemperatureRoom(m_tZL.Value, m_DeltaT.Value, ResidentialHeight.Value, m_RoomHeight.Value)

		m_tB.Value = Calculator.CalcTemperatureFloor(m_tZL.Value, m_DeltaT.Value, m_VolumeflowRoom.Value, RoomSide1.Value, RoomSide2.Value)

		Return False

	End Function

	''' <summary>
	''' Copies the stored values into the fields before a calculation. m_SideBySideCalculation is
	''' assigned directly because its property setter would start a Calculate. Geometrie and
	''' ProfileImage go through their setters, which raises GeometrieChanged and writes the image
	''' back.
	''' </summary>
	Private Sub LoadDataFromPositionData()

		Dim LPositionData As DisplacementFlowDiffuserData = Me.PositionData

		Me.Volumeflow = LPositionData.Volumeflow
		Me.VolumeflowRoom = LPositionData.VolumeflowRoom
		Me.V0 = LPositionData.V0
		Me.V1 = LPositionData.V1
		Me.V2 = LPositionData.V2
		Me.l02 = LPositionData.l02
		Me.Weight = LPositionData.Weight

		Me.SpecificPower = LPositionData.SpecificPower
		Me.Power = LPositionData.Power

		Me.tAL = LPositionData.tAL
		Me.tZL = LPositionData.tZL
		Me.tB = LPositionData.tB
		Me.tR = LPositionData.tR
		Me.tRtB = LPositionData.tRtB
		Me.DeltaT = LPositionData.DeltaT

		Me.IndicatorValues = LPositionData.IndicatorValues

		Me.RoomDataAvailable = LPositionData.RoomDataAvailable
		Me.RoomSide1 = LPositionData.RoomSide1
		Me.RoomSide2 = LPositionData.RoomSide2
		Me.RoomHeight = LPositionData.RoomHeight
		Me.m_SideBySideCalculation = LPositionData.SideBySideCalculation
		Me.Quantity = LPositionData.Quantity
		Me.QuantityForCalculation = LPositionData.QuantityForCalculation
		Me.LWA = LPositionData.LWA
		Me.dp = LPositionData.Dp
		' This fills the three acoustic slots that Calculate later writes into. Slot 1 gets a new
		' MinMaxValue, while slots 0 and 2 take the stored LWA and Dp.
		Me.AcousticOutputData(0) = LPositionData.LWA
		Me.AcousticOutputData(1) = New MinMaxValue(23)
		Me.AcousticOutputData(2) = LPositionData.Dp

		Me.Geometrie = LPositionData.Geometrie
		Me.ProfileImage = LPositionData.ProfileImage
		Me.Strategy = LPositionData.Strategy
		Me.ResidentialHeight = LPositionData.ResidentialHeight

		LPositionData = Nothing

	End Sub

	''' <summary>
	''' Sets the Product outputs to NaN. The diffuser volume flow, tZL and tAL are left as inputs.
	''' </summary>
	Private Sub ResetForProducts()
		m_VolumeflowRoom.Value = Double.NaN
		m_V0.Value = Double.NaN
		m_V1.Value = Double.NaN
		m_V2.Value = Double.NaN
		m_DeltaT.Value = Double.NaN
		m_tB.Value = Double.NaN
		m_tR.Value = Double.NaN
		m_tRtB.Value = Double.NaN
		m_l02.Value = Double.NaN
		m_SpecificPower.Value = Double.NaN
		m_dp.Value = Double.NaN

	End Sub

	''' <summary>
	''' Chooses the reset routine that matches the current Strategy. Any other value clears nothing.
	''' </summary>
	Private Sub ResetForStrategy()
		Select Case Strategy
			Case CalculationStrategy.Product
				ResetForProducts()
			Case CalculationStrategy.Strategy1
				ResetForStrategy1()
			Case CalculationStrategy.Strategy2
				ResetForStrategy2()
			Case CalculationStrategy.Strategy3
				ResetForStrategy3()
		End Select
	End Sub

	''' <summary>
	''' Clears the Strategy1 outputs, including the diffuser flow, but keeps the room volume flow
	''' and tAL.
	''' </summary>
	Private Sub ResetForStrategy1()
		m_VolumeFlow.Value = Double.NaN
		m_V0.Value = Double.NaN
		m_V1.Value = Double.NaN
		m_V2.Value = Double.NaN
		m_DeltaT.Value = Double.NaN
		m_tB.Value = Double.NaN
		m_tR.Value = Double.NaN
		m_tRtB.Value = Double.NaN
		m_l02.Value = Double.NaN
		m_SpecificPower.Value = Double.NaN
		m_dp.Value = Double.NaN

	End Sub

	''' <summary>
	''' Clears the Strategy2 outputs but keeps the room volume flow and tRtB, which that strategy
	''' treats as inputs.
	''' </summary>
	Private Sub ResetForStrategy2()
		m_VolumeFlow.Value = Double.NaN
		m_V0.Value = Double.NaN
		m_V1.Value = Double.NaN
		m_V2.Value = Double.NaN
		m_tAL.Value = Double.NaN
		m_DeltaT.Value = Double.NaN
		m_tB.Value = Double.NaN
		m_tR.Value = Double.NaN
		m_l02.Value = Double.NaN
		m_SpecificPower.Value = Double.NaN
		m_dp.Value = Double.NaN

	End Sub

	''' <summary>
	''' Clears both volume flows and the other outputs but keeps specific power and tRtB, the
	''' Strategy3 inputs.
	''' </summary>
	Private Sub ResetForStrategy3()

		m_VolumeflowRoom.Value = Double.NaN
		m_VolumeFlow.Value = Double.NaN
		m_V0.Value = Double.NaN
		m_V1.Value = Double.NaN
		m_V2.Value = Double.NaN
		m_tAL.Value = Double.NaN
		m_DeltaT.Value = Double.NaN
		m_tB.Value = Double.NaN
		m_tR.Value = Double.NaN
		m_l02.Value = Double.NaN
		m_dp.Value = Double.NaN

	End Sub


	''' <summary>
	''' Writes every result back to PositionData. The quantity is taken from the raw field, so the
	''' Product override of 1 is never saved.
	''' </summary>
	Private Sub SaveData2PositionData()
		Dim tempHash As Dictionary(Of String, String) = Nothing

		Dim Frequencies As String() = New String() {"63", "125", "250", "500", "1K", "2K", "4K", "8K"}

		Dim LPositionData As DisplacementFlowDiffuserData = Me.PositionData

		LPositionData.Volumeflow = Volumeflow
		LPositionData.VolumeflowRoom = VolumeflowRoom
		LPositionData.V0 = V0
		LPositionData.V1 = V1
		LPositionData.V2 = V2
		LPositionData.l02 = l02
		LPositionData.Weight = Weight

		LPositionData.SpecificPower = SpecificPower
		LPositionData.Power = Power

		LPositionData.tAL = tAL
		LPositionData.tZL = tZL
		LPositionData.tB = tB
		LPositionData.tR = tR
		LPositionData.tRtB = tRtB
		LPositionData.DeltaT = DeltaT

		LPositionData.RoomSide1 = RoomSide1
		LPositionData.RoomSide2 = RoomSide2
		LPositionData.RoomHeight = RoomHeight
		LPositionData.SideBySideCalculation = Me.m_SideBySideCalculation

		LPositionData.Strategy = Strategy
		LPositionData.Quantity = Me.m_Quantity
		LPositionData.QuantityForCalculation = Me.m_Quantity4Calculation
		LPositionData.LWA = LWA
		LPositionData.Dp = dp
		LPositionData.NC = NC
		LPositionData.ProfileImage = ProfileImage

		'Frequenz
		tempHash = New Dictionary(Of String, String)
		' Pairs each of the eight labels with m_FrequencyLWValues at the same index, so the array
		' must hold at least eight values. Levels below 15 are stored as "<15"; all others are
		' stored with one decimal, so 35.46 becomes "35.5".
		For i As Integer = 0 To Frequencies.GetUpperBound(0)
			If m_FrequencyLWValues(i) < 15 Then
				tempHash.Add(Frequencies(i), "<15")
			Else
				tempHash.Add(Frequencies(i), m_FrequencyLWValues(i).ToString("#0.0"))
			End If

		Next
		LPositionData.OctaveBand = tempHash
		tempHash = Nothing

		LPositionData = Nothing

	End Sub

	''' <summary>
	''' Creates the temperature profile that Calculate writes into, and seeds the band levels used
	''' until the first calculation replaces them.
	''' </summary>
	Private Sub TemporaryInitTemperatureFrequency()
		m_TemperatureProfile = New TemperatureProfileData

		m_FrequencyLWValues(0) = 35.4
		m_FrequencyLWValues(1) = 35.6
		m_FrequencyLWValues(2) = 29.6
		m_FrequencyLWValues(3) = 20.9
		m_FrequencyLWValues(4) = 9.3
		m_FrequencyLWValues(5) = 5.5
		m_FrequencyLWValues(6) = 4.4

	End Sub

#End Region 'Methods
End Class
