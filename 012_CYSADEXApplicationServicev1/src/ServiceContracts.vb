Imports System.Runtime.Serialization
Imports CYSADEX.Application.Service.v1.DataContracts

''' <summary>
''' The cysadex Application service contract.
''' </summary>
<System.ServiceModel.ServiceContract(SessionMode:=System.ServiceModel.SessionMode.Required)>
Public Interface ICysadexService

#Region "Properties set by CYSADEX (our client) are available via the service"

	''' <summary>
	''' Returns all countries for which prices are available.
	''' </summary>
	<System.ServiceModel.OperationContract>
	Function GetSupportedCountries() As List(Of String)

	''' <summary>
	''' Returns the current country for the online check.
	''' </summary>
	<System.ServiceModel.OperationContract>
	Function GetCountry() As String

	''' <summary>
	''' Sets the current country for the online check.
	''' </summary>
	''' <param name="country">
	''' The country as string
	''' </param>
	<System.ServiceModel.OperationContract>
	Function SetCountry(country As String) As Boolean

	''' <summary>
	''' Returns all languages supported to get texts for the products from PIM  and price information from ERP.
	''' </summary>
	<System.ServiceModel.OperationContract>
	Function GetSupportedLanguages() As List(Of String)

	''' <summary>
	''' Returns the currently selected language for the online check.
	''' </summary>
	<System.ServiceModel.OperationContract>
	Function GetLanguage() As String

	''' <summary>
	''' Sets the current language for the online check.
	''' </summary>
	''' <param name="language">
	''' The language as string
	''' </param>
	<System.ServiceModel.OperationContract>
	Function SetLanguage(language As String) As Boolean

#End Region

	''' <summary>
	''' Returns the supported products with their supported series.
	''' </summary>
	''' <returns>A <see cref="ServiceProductList" /> object.</returns>
	<System.ServiceModel.OperationContract>
	Function GetSupportedProducts() As ServiceProductList

	''' <summary>
	''' Selects a product and retrieves only the product decision, the position has to be set
	''' afterwards using SetPosition()
	''' </summary>
	''' <param name="parentHandle">The parent window to display the CYSADEX UI elements via this window.</param>
	''' <param name="series">The series ID of the desired product series.</param>
	''' <returns>A <see cref="ServiceResult" /> object.</returns>
	<System.ServiceModel.OperationContract>
	Function SelectProduct(parentHandle As IntPtr, series As String) _
		As ServiceResult

	''' <summary>
	''' Selects a product and retrieves the report, the specification text and the position status
	''' </summary>
	''' <param name="parentHandle">The parent window to display the CYSADEX UI elements via this window.</param>
	''' <param name="series">The series ID of the desired product series.</param>
	''' <returns>A <see cref="ServiceResultWithReport" /> object.</returns>
	''' <remarks>The caller is responsible for object disposal.</remarks>
	<System.ServiceModel.OperationContract>
	Function SelectProductWithReport(parentHandle As IntPtr, series As String) _
		As ServiceResultWithReport

	''' <summary>
	''' Causes CYSADEX to shutdown.
	''' </summary>
	<System.ServiceModel.OperationContract(IsOneWay:=True, IsTerminating:=True)>
	Sub Shutdown()

	''' <summary>
	''' Selects a product and retrieves the report, the specification text and the position status.
	'''
	''' Specially built for Python. Python has no proper XML deserialization use the XML serialized
	''' result of SelectProductWithReport instead!
	''' </summary>
	''' <param name="parentHandle">The parent window to display the CYSADEX UI elements via this window.</param>
	''' <param name="series">The series ID of the desired product series.</param>
	''' <returns>XML serialized object of <see cref="ServiceResult" /> or <see cref="ServiceResultWithReport" /></returns>
	<System.ServiceModel.OperationContract>
	Function SelectProductXml(parentHandle As IntPtr, series As String) _
		As String

End Interface

#Region "Enumerations"

''' <summary>
''' Enumerates positions of <see cref="IServiceResult.TechnicalProperties" />, see TechnicalProperty.xlsx for details
''' </summary>
<Serializable>
<DataContract>
Public Enum TechnicalPropertyType
	''' <summary>
	''' Values are implicit and consecutive from 0: Volumeflow=1, SoundPowerLevel=4, Weight=39,
	''' StaticDifferentialPressureMin=43. Inserting or reordering members shifts every later number
	''' that clients exchange, so new members go at the end.
	''' </summary>
	Undefined = 0
	Volumeflow
	UpstreamVelocity
	PressureDrop
	SoundPowerLevel
	''' <summary>
	''' Each sound block is an overall level followed by eight octave bands from 63 Hz to 8000 Hz.
	''' Octave0063..Octave8000 are 5..12, the Generated block is 13..21 and the Radiated block is
	''' 22..30.
	''' </summary>
	Octave0063
	Octave0125
	Octave0250
	Octave0500
	Octave1000
	Octave2000
	Octave4000
	Octave8000
	GeneratedSoundPowerLevel
	GeneratedOctave0063
	GeneratedOctave0125
	GeneratedOctave0250
	GeneratedOctave0500
	GeneratedOctave1000
	GeneratedOctave2000
	GeneratedOctave4000
	GeneratedOctave8000
	RadiatedSoundPowerLevel
	RadiatedOctave0063
	RadiatedOctave0125
	RadiatedOctave0250
	RadiatedOctave0500
	RadiatedOctave1000
	RadiatedOctave2000
	RadiatedOctave4000
	RadiatedOctave8000
	''' <summary>
	''' This block has no overall-level member, only the eight bands 31..38. Any offset arithmetic
	''' used for the blocks above is one short here.
	''' </summary>
	InsulationLossOctave0063
	InsulationLossOctave0125
	InsulationLossOctave0250
	InsulationLossOctave0500
	InsulationLossOctave1000
	InsulationLossOctave2000
	InsulationLossOctave4000
	InsulationLossOctave8000
	''' <summary>
	''' Weight=39, Zeta=40, VolumeflowMin=41, VolumeflowMax=42.
	''' </summary>
	Weight
	Zeta
	VolumeflowMin
	VolumeflowMax
	StaticDifferentialPressureMin
	'names the service helpers use: pressures, the equivalent length
	Pressure = PressureDrop
	PressureMinimum = StaticDifferentialPressureMin
	PressureMaximum
	LenghtFEquivalent
	'the core's types of generic products: temperatures, velocities, sound pressure
	Temperature
	FrontFaceVelocity
	CoreVelocity
	EffectiveCrossSection
	PressureDropDifferenceHeatRecovery
	PowerConsumption
	SoundPressureAFilter
	SoundPressureOctave63Hz
	SoundPressureOctave125Hz
	SoundPressureOctave250Hz
	SoundPressureOctave500Hz
	SoundPressureOctave1kHz
	SoundPressureOctave2kHz
	SoundPressureOctave4kHz
	SoundPressureOctave8kHz
	AttenuationOctave
	'the other names of the core's types, as a type is converted by the name it writes
	LpA = SoundPressureAFilter
	LpAOctave1 = SoundPressureOctave63Hz
	LpAOctave2 = SoundPressureOctave125Hz
	LpAOctave3 = SoundPressureOctave250Hz
	LpAOctave4 = SoundPressureOctave500Hz
	LpAOctave5 = SoundPressureOctave1kHz
	LpAOctave6 = SoundPressureOctave2kHz
	LpAOctave7 = SoundPressureOctave4kHz
	LpAOctave8 = SoundPressureOctave8kHz
	SoundPower = SoundPowerLevel
	Upstream = UpstreamVelocity
	Flow = Volumeflow
	MaximumVolumeFlow = VolumeflowMax
	PressureLoss = PressureDrop
	Real = Volumeflow
	DifferentialPressure = PressureDrop
	DeltaP = PressureDrop
	GeneratedLw = GeneratedSoundPowerLevel
	RadiatedLw = RadiatedSoundPowerLevel
	GeneratedLwOctave1 = Octave0063
	GeneratedLwOctave2 = Octave0125
	GeneratedLwOctave3 = Octave0250
	GeneratedLwOctave4 = Octave0500
	GeneratedLwOctave5 = Octave1000
	GeneratedLwOctave6 = Octave2000
	GeneratedLwOctave7 = Octave4000
	GeneratedLwOctave8 = Octave8000
	InsertionLoss_Octave63Hz = InsulationLossOctave0063
	InsertionLoss_Octave125Hz = InsulationLossOctave0125
	InsertionLoss_Octave250Hz = InsulationLossOctave0250
	InsertionLoss_Octave500Hz = InsulationLossOctave0500
	InsertionLoss_Octave1000Hz = InsulationLossOctave1000
	InsertionLoss_Octave2000Hz = InsulationLossOctave2000
	InsertionLoss_Octave4000Hz = InsulationLossOctave4000
	InsertionLoss_Octave8000Hz = InsulationLossOctave8000
	AirPressureDrop = PressureDrop
	SoundPowerLevelLWA = SoundPowerLevel
	Value = Volumeflow
	SystemPressuredrop = PressureDrop
	SOUND = SoundPowerLevel
End Enum

''' <summary>
''' Contains additional information to distinguish <c>Technical Properties</c>. To enumerate their relevance to
''' product position
''' selection.
''' </summary>
Public Enum TechnicalPropertyTypeDiscriminator
	''' <summary>
	''' Values are implicit from 0: angles 1..3, blade positions 0%..100% are 4..8, Cooling=9,
	''' Heating=10, Generated=11, Radiated=12, InsulationLoss=13, AxialCooling..BranchHeating
	''' 14..17. Default=0 is what an unset field holds.
	''' </summary>
	[Default] = 0
	'discriminator for measurement point "Winkel": 0°
	Open_0_degree
	'discriminator for measurement point "Winkel": 45°
	HalfOpen_45_degree
	'discriminator for measurement point "Winkel": 90°
	Closed_90_degree
	'discriminator for measurement point "Klappenblattstellung": 0%
	DamperBladePosition_0_percent
	'discriminator for measurement point "Klappenblattstellung": 25%
	DamperBladePosition_25_percent
	'discriminator for measurement point "Klappenblattstellung": 50%
	DamperBladePosition_50_percent
	'discriminator for measurement point "Klappenblattstellung": 75%
	DamperBladePosition_75_percent
	'discriminator for measurement point "Klappenblattstellung": 100%
	DamperBladePosition_100_percent
	'discriminator for order type "Kühlbetrieb"
	Cooling
	'discriminator for order type "Heizbetrieb"
	Heating
	'discriminator for sound power level category "generated"
	Generated
	'discriminator for sound power level category "radiated"
	Radiated
	'discriminator for sound power level category "insulationLoss"
	InsulationLoss
	'discriminator for trajectory type "Axial"
	AxialCooling
	'discriminator for trajectory type "Axial"
	AxialHeating
	'discriminator for trajectory type "Zweig"
	BranchCooling
	'discriminator for trajectory type "Zweig"
	BranchHeating
	'discriminators of a setting's value: a temperature difference, an angle, a number, a share
	AirtemperatureDifference
	Angle
	[Decimal]
	[Integer]
	Quarter
	Half
	Percentage
	'discriminators the service helpers give a value's display and its pressure measurement points
	DisplayAngle
	DisplayDegree
	DisplayNegResistance
	DisplayPercent
	DisplayPosResistance
	DisplayPositiv
	DisplayRoundDiameter
	DisplaySizeBeamFixation
	DisplaySizeType
	DisplayVolumeflow
	GapNoInternet
	NO_PROPERTY_SET
	ZetaValue
	DifferentialPressure
	PressureL1
	PressureL2
	PressureL3
	PressureL4
	PressureL5
	PressureL6
	PressureL7
	PressureL8
	PressureL9
	PressureL10
	PressureG1
	PressureG2
	PressureG3
	'the core's discriminators of generic products' acoustic sets
	PacketRobur
	Robur
	Robur2
	FanOutlet
	FanSuction
	FanMantle
	Duct1
	Duct2
	Component
	ElementChange1
	ElementChange2
	'the other names of the core's discriminators
	General = [Default]
	Volumeflow = [Default]
	AirSide = [Default]
	None = [Default]
	all = [Default]
	InsertionLoss = InsulationLoss
	Auto = [Default]
	Normal = [Default]
End Enum

''' <summary>
''' An unset field holds undefined (0). supplyAir=1, extractAir=2.
''' </summary>
Public Enum AirType
	undefined = 0
	supplyAir
	extractAir
	NO_TYPE = undefined
	supply = supplyAir
	extract = extractAir
	ExhaustAir = extractAir
End Enum

''' <summary>
''' There is no undefined member: LWA is 0, so an unset field reads as LWA. F0063Hz..F8000Hz are
''' 1..8; adding 4 gives Octave0063..Octave8000 (5..12) in TechnicalPropertyType.
''' </summary>
Public Enum AcousticType
	LWA
	F0063Hz
	F0125Hz
	F0250Hz
	F0500Hz
	F1000Hz
	F2000Hz
	F4000Hz
	F8000Hz
	OctavFilteredSoundPressure63 = F0063Hz
	OctavFilteredSoundPressure125 = F0125Hz
	OctavFilteredSoundPressure250 = F0250Hz
	OctavFilteredSoundPressure500 = F0500Hz
	OctavFilteredSoundPressure1000 = F1000Hz
	OctavFilteredSoundPressure2000 = F2000Hz
	OctavFilteredSoundPressure4000 = F4000Hz
	OctavFilteredSoundPressure8000 = F8000Hz
	_63Hz = F0063Hz
	_125Hz = F0125Hz
	_250Hz = F0250Hz
	_500Hz = F0500Hz
	_1000Hz = F1000Hz
	_2000Hz = F2000Hz
	_4000Hz = F4000Hz
	_8000Hz = F8000Hz
	L63 = F0063Hz
	L125 = F0125Hz
	L250 = F0250Hz
	L500 = F0500Hz
	L1000 = F1000Hz
	L2000 = F2000Hz
	L4000 = F4000Hz
	L8000 = F8000Hz
	'a level with no octave spectrum
	NONE
	WithoutSpectrum = NONE
End Enum

#End Region
