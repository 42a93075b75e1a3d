' Wraps the data repositories behind module-level lookup functions and defines the enumerations
' that describe air outlet products. Each lookup gets its repository from ServiceLocator.Current
' on every call, builds an IWhereCondition tree and returns what the repository's Where or GetAll
' yields. Most lookups AND the caller's filter with a market-area clause that accepts either the
' current market area from GetMarketArea or the shared value "INT". Series keys ending in "-S-",
' "-E-" or "-B-" are classified by GetAirDirectionFromLtKey, and several lookups strip that suffix
' before querying. Three SIL lookups keep their results in module-level dictionaries keyed by the
' condition's query text.
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CommonServiceLocator
Imports System.Reflection

''' <summary>
''' Being a Module, every member is shared and reachable without qualification, so the three SIL
''' caches below are process-wide state common to all callers.
''' </summary>
Public Module Zalnero

#Region "Enumerations"

	''' <summary>
	''' Identifies if the supply air and/or 
	''' the extract air ltkey extension should be shown
	''' </summary>
	Public Enum eAirDirection
		''' <summary>
		''' Declared without explicit values, so NoAir = 0, SupplyAir = 1, ExtractAir = 2 and Both =
		''' 3; the lookups below rely on this order when they test "&gt; NoAir" to mean "a direction
		''' suffix was found".
		''' </summary>
		NoAir
		SupplyAir
		ExtractAir
		Both
		''' <summary>
		''' Alias members share the value of the member they name, so comparisons treat them as
		''' identical; converting such a value back to text with ToString may give any one of the
		''' names sharing it.
		''' </summary>
		Supply = SupplyAir
		Extract = ExtractAir
		ExhaustAir = ExtractAir
		eAirDummy = NoAir
		eAirSupply = SupplyAir
		FreeAir = SupplyAir
		eAirExtract = ExtractAir
		eAirBoth = Both
		''' <summary>
		''' Horizontal, Vertical and Selectable continue the numbering at 4 to 6 and are greater
		''' than NoAir as well, but GetAirDirectionFromLtKey never returns them.
		''' </summary>
		Horizontal = 4
		Vertical = 5
		Selectable = 6
	End Enum

	''' <summary> Identifies the face design (e.g. 500x1000-we-90rf has face design "circular" because of "90rf")  </summary>
	Public Enum eFrontFaceDesign
		''' <summary>
		''' Numbering starts at 1, so an uninitialized variable of this type holds 0, which matches
		''' no named member.
		''' </summary>
		circular = 1
		square = 2
		Inperf = square
	End Enum

	''' <summary> Identifies the orientation of the quadro nozzles.
	''' Widthwise means nozzle is along the width
	''' Lengthwise means nozzle is along the length
	''' Undefined: underlying correspondant field has value "<>0 1 2" or contains multiple values
	''' </summary>
	Public Enum eOrientation
		''' <summary>
		''' Undefined is 0, so a newly declared variable of this type starts as Undefined and,
		''' through the aliases, as None, Default, ZeroPosition and x too.
		''' </summary>
		Undefined = 0
		Widthwise = 1
		Lengthwise = 2
		AlongRoomSide = Lengthwise
		Crosswise = Widthwise
		None = Undefined
		eLongitudinal = Lengthwise
		eTransversal = Widthwise
	    [Default] = Undefined
		Horizontal = Widthwise
		Vertical = Lengthwise
		ZeroPosition = Undefined
		w = Widthwise
		l = Lengthwise
		x = Undefined
	End Enum

	''' <summary> Identifies the slot type </summary>
	Public Enum eSlotType
		''' <summary>
		''' Every alias resolves to one of the three base values 0, 1 or 2, so code that switches on
		''' this type only needs cases for Undefined, Continuous and Discrete.
		''' </summary>
		Undefined = 0
		Continuous = 1
		Discrete = 2
		eContinuousSlot = Continuous
		Concrete = Discrete
		None = Undefined
	    Slot_Single = Discrete
	    Slotted = Continuous
		g = Continuous
		s = Discrete
		[Single] = Discrete
		Segment = Discrete
		Discontinuous = Discrete
		cl_TXSlot = Discrete
		cl_TXActiveSlot = Continuous
		Linear = Continuous
		Slot_asterisk = Discrete
	End Enum

	''' <summary> Identifies if the outlet is punctual or slot (e.g. VSD has outlet type slot) </summary>
	Public Enum eOutletType
		''' <summary>
		''' All resolves to Undefined (0) and Linear resolves to Punctual, so these names carry the
		''' value of the member they are set to, not their own.
		''' </summary>
		Undefined = 0
		Punctual = 1
		Slot = 2
		Light = Punctual
		eUncompact = Slot
		None = Undefined
	    LinearBar = Slot
	    LinearSlot = Slot
	    PerforatedPlates = Punctual
		All = Undefined
		Linear = Punctual
	End Enum

	''' <summary> Identifies the raster </summary>
	Public Enum eRaster
		''' <summary>
		''' Only the values 0 to 5 exist; the many aliases fold onto them, so for example Square,
		''' RoomRaster and Raster_600 all compare equal to Raster600 (2).
		''' </summary>
		Undefined = 0
		NoRaster = 1
		Raster600 = 2
		Raster625 = 3
		ChannelCeiling = 4
		FreeRaster = 5
		None = NoRaster
		eCounterRaster = NoRaster
		Rectangle = ChannelCeiling
		Square = Raster600
		RoomRaster = Raster600
		Slot = Raster625
		ArrangementRaster = Raster625
		SquareVariable = FreeRaster
		CustomRaster = FreeRaster
		Rectangular = ChannelCeiling
		Random = NoRaster
		TriangularScale5 = Raster600
		TriangularScale8 = Raster625
		TriangularVarial = FreeRaster
	    Manual = FreeRaster
	    RL_30020093 = Raster600
	    RL_30020118 = Raster625
	    Raster_600 = Raster600
	    Raster_625 = Raster625
	    Raster_Manual = FreeRaster
		No = NoRaster
		Active = FreeRaster
		Standard = NoRaster
		OPEN_STACK = NoRaster
		ARRANGEMENT_FIELD = FreeRaster
		GridCeilingSystemDefault = NoRaster
		GridCeilingSystemUser = FreeRaster
		GridCeilingSystemUser600 = Raster600
		GridCeilingSystemUser625 = Raster625
		GridCeilingSystemLinear = ChannelCeiling
	    Raster_NO = NoRaster
	    Raster_Special = ChannelCeiling
		Raster_wins = NoRaster
		Raster_other = FreeRaster
		Raster1mm = NoRaster
		Grid = FreeRaster
		ShiftedGrid = ChannelCeiling
		APPROXIMATE = Undefined
		kein_raster = NoRaster
		nicht_umlaufendes_hindernis = FreeRaster
	End Enum

	''' <summary> Identifies the blow out direction </summary>
	Public Enum eBlowOutDirection
		''' <summary>
		''' The base members are numbered 1, 2, 4, 8 and 16 rather than consecutively; no member is
		''' declared for any combination of them.
		''' </summary>
		Undefined = 0
		OneSideHorizontal = 1
		AlternatingHorizontal = 2
		AlternatingAngled = 4
		OneSideHorizontalLeft = 8
		OneSideHorizontalRight = 16
		eNone = Undefined
		eHomogen = OneSideHorizontal
		BzD = OneSideHorizontal
	End Enum

	''' <summary>Identifies if the blowing direction is to to other slot or to the wall</summary>
	Public Enum eBlowingToVSD
		''' <summary>
		''' Undefined is 0, so an unset variable of this type reads as Undefined and NotSet.
		''' </summary>
		Undefined = 0
		BlowingToOtherSlot = 1
		BlowingToTheWall = 2
		NotSet = Undefined
		eStandard = BlowingToOtherSlot
		ColiidationAir = BlowingToOtherSlot
		eReversed = BlowingToTheWall
		HitWall = BlowingToTheWall
		Win = BlowingToTheWall
	End Enum

	''' <summary>Identifies if the device has a side or back spigot</summary>
	Public Enum eSpigotPosition
		''' <summary>
		''' Numbering starts at 1, so the default value 0 of this type has no name; M is an alias of
		''' horizontal.
		''' </summary>
		horizontal = 1
		vertical = 2
		M = horizontal
	End Enum

	''' <summary>Identifies the spigot diameter</summary>
	Public Enum eSpigotDiameter
		''' <summary>
		''' Numbering starts at 1 as with eSpigotPosition, and M is an alias of small.
		''' </summary>
		small = 1
		large = 2
		M = small
	End Enum

#End Region

#Region "Enumeration Extensions"
	''' <summary>
	''' Tests the suffixes in the order "-S-", "-E-", "-B-" and returns NoAir when none matches; the
	''' match is case-sensitive, so "ABC-s-" gives NoAir. A Nothing key throws at EndsWith.
	''' </summary>
	Public Function GetAirDirectionFromLtKey(ltKey As String) As eAirDirection
		If (ltKey.EndsWith("-S-")) Then Return eAirDirection.SupplyAir
		If (ltKey.EndsWith("-E-")) Then Return eAirDirection.ExtractAir
		If (ltKey.EndsWith("-B-")) Then Return eAirDirection.Both
		Return eAirDirection.NoAir
	End Function
#End Region

#Region "Legacy AD-Menu Calls"

	''' <summary>
	''' Caches for the SIL lookups, keyed by the text of IWhereCondition.ToQuery; entries are never
	''' removed one by one, only by clearing the whole dictionary once it holds more than 250
	''' entries.
	''' </summary>
	Dim _CACHED_SIL_AeroDynamicData As New Dictionary(Of String, IEnumerable(Of SIL_AeroDynamicDataLegacy))
	Dim _CACHED_SIL_MeasuredValues As New Dictionary(Of String, IEnumerable(Of SIL_MeasuredValuesLegacy))
	Dim _CACHED_SIL_Specifications As New Dictionary(Of String, IEnumerable(Of SIL_SpecificationsLegacy))

#End Region

#Region "Legacy AD-Menu Xport Calls"

	''' <summary>
	''' Helper function for returning the correct Market Area Code
	''' </summary>
	Public Function GetMarketArea() As String
		' Read anew on each call, so every query built below uses the market area current at the
		' time the condition is built.
		Return UnitsHelper.MarketArea4Country
	End Function

	Public Function GetLegacy_DefaultOrdercode(serie As String) As Legacy_DefaultOrdercodeLegacy
		' Filters on Serie alone with no market-area clause; FirstOrDefault returns Nothing when
		' no row matches, and with several matches the repository's order decides which one comes
		' back.
		Dim repository = ServiceLocator.Current.GetInstance(Of IDefaultOrdercodeRepository)()

		Dim conditions As IWhereCondition
		conditions = New AndCondition(
			New EqualCondition(Legacy_DefaultOrdercodeLegacy.Column.Serie, serie)
			)

		Return repository.Where(conditions).FirstOrDefault
	End Function


	''' <summary> Returns all ADD_Procondif entries from DB filtered by conditions and the current market area</summary>
	Public Function GetLegacy_ADD_Procondif(conditions As IWhereCondition) As IEnumerable(Of ADD_ProcondifLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IADD_ProcondifRepository)()

		' The caller's condition is wrapped, not changed: rows must satisfy it AND have a market
		' area equal to the current one or "INT". Rows for both values can match the same key, and
		' both are returned.
		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(ADD_ProcondifLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(ADD_ProcondifLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)

	End Function

	''' <summary>
	''' Same market-area wrapping as the other conditional lookups; the result is not sorted.
	''' </summary>
	Public Function GetLegacy_ADDExt_AeroDynamicData(conditions As IWhereCondition) As IEnumerable(Of ADDExt_AeroDynamicDataLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IADDExt_AeroDynamicDataRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(ADDExt_AeroDynamicDataLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)
	End Function

	''' <summary>
	''' Returns all AeroDynamicData entries from Db filtered by the serie and the current market area
	''' </summary>
	Public Function GetLegacy_AeroDynamicData(serie As String) As IEnumerable(Of AeroDynamicDataLegacy)
		' A suffixed key is shortened by two characters, which removes the letter and its trailing
		' hyphen but keeps the preceding one: "XY-S-" (length 5) becomes Substring(0, 3) = "XY-".
		If (GetAirDirectionFromLtKey(serie) > eAirDirection.NoAir) Then
			serie = serie.Substring(0, serie.Length - 2)
		End If

		' Serie must equal the shortened key exactly, combined with the current market area or
		' "INT".
		Dim repository = ServiceLocator.Current.GetInstance(Of IAeroDynamicDataRepository)()

		Dim conditions As IWhereCondition
		conditions = New AndCondition(
			New EqualCondition(AeroDynamicDataLegacy.Column.Serie, serie),
			New OrCondition(
			New EqualCondition(AeroDynamicDataLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(AeroDynamicDataLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)
	End Function

	''' <summary>
	''' The market-area clause is added, then the rows are sorted by Serie before they are returned.
	''' </summary>
	Public Function GetLegacy_AK_Nozzles(conditions As IWhereCondition) As IEnumerable(Of AK_NozzlesLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IAK_NozzlesRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(AK_NozzlesLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(AK_NozzlesLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions).OrderBy(Function(i) i.Serie)
	End Function

	''' <summary>
	''' Follows the same pattern as GetLegacy_AK_Nozzles: caller's filter, market area or "INT",
	''' sorted by Serie.
	''' </summary>
	Public Function GetAWS_AeroDynamicData(conditions As IWhereCondition) As IEnumerable(Of AWS_AeroDynamicDataLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IAWS_AeroDynamicDataRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(AWS_AeroDynamicDataLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(AWS_AeroDynamicDataLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions).OrderBy(Function(i) i.Serie)
	End Function

	''' <summary> Returns all BEMASSUNG entries from DB filtered by conditions and the current market area</summary>
	Public Function GetLegacy_BEMASSUNG(conditions As IWhereCondition) As IEnumerable(Of BEMASSUNGLegacy)
		' The result keeps the repository's order; no sort is applied.
		Dim repository = ServiceLocator.Current.GetInstance(Of IBEMASSUNGRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(BEMASSUNGLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(BEMASSUNGLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)
	End Function


	''' <summary> Returns all DID entries from DB filtered by conditions and the current market area</summary>
	Public Function GetDID(conditions As IWhereCondition) As IEnumerable(Of DIDLegacy)
		' Three overloads share this name: this one takes a ready condition, the next matches a
		' serie, and the third matches a serie plus nozzle type and returns a single row.
		Dim repository = ServiceLocator.Current.GetInstance(Of IDIDRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(DIDLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(DIDLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions).OrderBy(Function(i) i.Serie)
	End Function

	''' <summary> Returns all DID entries of the serie for the current market area</summary>
	Public Function GetDID(serie As String) As IEnumerable(Of DIDLegacy)
		' The serie is used as given; unlike GetLegacy_AeroDynamicData, no "-S-"/"-E-"/"-B-"
		' suffix is stripped here.
		Dim repository = ServiceLocator.Current.GetInstance(Of IDIDRepository)()

		Dim conditions As IWhereCondition
		conditions = New AndCondition(
			New EqualCondition(DIDLegacy.Column.Serie, serie),
			New OrCondition(
			New EqualCondition(DIDLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(DIDLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions).OrderBy(Function(i) i.Serie)
	End Function

	''' <summary>
	''' Returns the DID entry of the product identified by its serie and nozzle type AND market area
	''' </summary>
	Public Function GetDID(serie As String, nozzleType As String) As DIDLegacy
		' All three clauses must hold: Serie equal, Nozzle equal, and market area current or
		' "INT".
		Dim repository = ServiceLocator.Current.GetInstance(Of IDIDRepository)()

		Dim conditions As IWhereCondition
		conditions = New AndCondition(
			New EqualCondition(DIDLegacy.Column.Serie, serie),
			New EqualCondition(DIDLegacy.Column.Nozzle, nozzleType),
			New OrCondition(
			New EqualCondition(DIDLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(DIDLegacy.Column.MarketArea, "INT")
			)
			)

		' No sort precedes FirstOrDefault, so when both a market-specific row and an "INT" row
		' match, the repository's order decides which one is returned; Nothing when none matches.
		Return repository.Where(conditions).FirstOrDefault
	End Function

	''' <summary> Returns all dp entries from DB filtered by serie and the current market area</summary>
	Public Function GetLegacy_dp(serie As String) As IEnumerable(Of dpLegacy)
		' Exact match on Serie with the market-area clause; the serie is not stripped of any
		' suffix.
		Dim repository = ServiceLocator.Current.GetInstance(Of IdpRepository)()

		Dim conditions As IWhereCondition
		conditions = New AndCondition(
			New EqualCondition(dpLegacy.Column.Serie, serie),
			New OrCondition(
			New EqualCondition(dpLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(dpLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)
	End Function

	''' <summary> Returns all dp_lwa entries from DB filtered by conditions and the current market area</summary>
	Public Function GetLegacy_dplwa(conditions As IWhereCondition) As IEnumerable(Of dplwaLegacy)
		' Two overloads: this one takes a ready condition, the next builds an exact Serie match;
		' both add the market-area clause.
		Dim repository = ServiceLocator.Current.GetInstance(Of IdplwaRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(dplwaLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(dplwaLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)
	End Function

	''' <summary>
	''' Builds the same condition shape as GetLegacy_dp, against the dplwa repository.
	''' </summary>
	Public Function GetLegacy_dplwa(serie As String) As IEnumerable(Of dplwaLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IdplwaRepository)()

		Dim conditions As IWhereCondition
		conditions = New AndCondition(
			New EqualCondition(dplwaLegacy.Column.Serie, serie),
			New OrCondition(
			New EqualCondition(dplwaLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(dplwaLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)
	End Function

	''' <summary> Returns all DR_AeroDynamicsData entries from DB </summary>
	Public Function GetLegacy_DR_AeroDynamicsData() As IEnumerable(Of DR_AeroDynamicsDataLegacy)
		' Returns every row via GetAll, with no market-area or other filter.
		Dim repository = ServiceLocator.Current.GetInstance(Of IDR_AeroDynamicsDataRepository)()

		Return repository.GetAll
	End Function

	''' <summary>
	''' Passes the caller's condition through unchanged, with no market-area clause.
	''' </summary>
	Public Function GetLegacy_DR_JetAngleFactor(conditions As IWhereCondition) As IEnumerable(Of DR_JetAngleFactorLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IDR_JetAngleFactorRepository)()

		Return repository.Where(conditions)
	End Function

	''' <summary>
	''' Like GetLegacy_DR_JetAngleFactor, the caller's condition is the whole filter.
	''' </summary>
	Public Function GetLegacy_DR_JetAngles(conditions As IWhereCondition) As IEnumerable(Of DR_JetAnglesLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IDR_JetAnglesRepository)()

		Return repository.Where(conditions)
	End Function

	''' <summary>
	''' Unfiltered: every row from the repository.
	''' </summary>
	Public Function GetLegacy_DR_VRoomMax() As IEnumerable(Of DR_VRoomMaxLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IDR_VRoomMaxRepository)()

		Return repository.GetAll
	End Function


	''' <summary> Returns the first H1 entry from DB filtered by serie</summary>
	Public Function GetLegacy_H1(serie As String) As Airdiffuser_H1Legacy
		' Strips a direction suffix as in GetLegacy_AeroDynamicData, so "XY-E-" is looked up as
		' "XY-".
		If (GetAirDirectionFromLtKey(serie) > eAirDirection.NoAir) Then
			serie = serie.Substring(0, serie.Length - 2)
		End If
		Dim repository = ServiceLocator.Current.GetInstance(Of IH1Repository)()

		Dim conditions As IWhereCondition
		' Only Serie is matched, with no market-area clause; FirstOrDefault gives Nothing when no
		' row exists.
		conditions = New AndCondition(
			New EqualCondition(Airdiffuser_H1Legacy.Column.Serie, serie)
			)

		Return repository.Where(conditions).FirstOrDefault
	End Function

	''' <summary> Returns all VH1 entries from DB filtered by serie and the current market area</summary>
	Public Function GetLegacy_VH1(serie As String) As IEnumerable(Of VH1Legacy)
		' The direction suffix is removed first, then any "-X-" is collapsed to "-": "AB-X-CD-E-"
		' becomes "AB-X-CD-" and then "AB-CD-".
		If (GetAirDirectionFromLtKey(serie) > eAirDirection.NoAir) Then
			serie = serie.Substring(0, serie.Length - 2)
		End If
		' String.Replace changes every occurrence, so a key containing "-X-" twice loses both.
		If serie.Contains("-X-") Then
			serie = serie.Replace("-X-", "-")
		End If
		Dim repository = ServiceLocator.Current.GetInstance(Of IVH1Repository)()

		Dim conditions As IWhereCondition
		conditions = New AndCondition(
			New EqualCondition(VH1Legacy.Column.Serie, serie),
			New OrCondition(
			New EqualCondition(VH1Legacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(VH1Legacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)
	End Function

	''' <summary> Returns all HeatExchanger entries from DB filtered by conditions and the current market area</summary>
	Public Function GetLegacy_HeatExchanger(conditions As IWhereCondition) As IEnumerable(Of HeatExchangerLegacy)
		' The caller's filter plus the market-area clause, sorted by Serie.
		Dim repository = ServiceLocator.Current.GetInstance(Of IHeatExchangerRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(HeatExchangerLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(HeatExchangerLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions).OrderBy(Function(i) i.Serie)
	End Function

	''' <summary> Returns all KNozzles entries from DB filtered by conditions and the current market area </summary>
	Public Function GetLegacy_KNozzles(conditions As IWhereCondition) As IEnumerable(Of KNozzlesLegacy)
		' Same shape as GetLegacy_HeatExchanger: market area current or "INT", ordered by Serie.
		Dim repository = ServiceLocator.Current.GetInstance(Of IKNozzlesRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(KNozzlesLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(KNozzlesLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions).OrderBy(Function(i) i.Serie)
	End Function

	''' <summary> Returns all KORR entries from DB filtered by conditions and the current market area </summary>
	Public Function GetLegacy_KORR(conditions As IWhereCondition) As IEnumerable(Of KORRLegacy)
		' Market-area filtered but not sorted, unlike the nozzle lookups around it.
		Dim repository = ServiceLocator.Current.GetInstance(Of IKORRRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(KORRLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(KORRLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)
	End Function

	''' <summary> Returns all LNNozzles-entries from DB filtered by conditions and the current market area </summary>
	Public Function GetLegacy_LNNozzles(conditions As IWhereCondition) As IEnumerable(Of LNNozzlesLegacy)
		' Adds the market-area clause and sorts by Serie.
		Dim repository = ServiceLocator.Current.GetInstance(Of ILNNozzlesRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(LNNozzlesLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(LNNozzlesLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions).OrderBy(Function(i) i.Serie)
	End Function

	''' <summary> Returns all Nozzles entries from DB filtered by conditions and the current market area</summary>
	Public Function GetLegacy_Nozzles(conditions As IWhereCondition) As IEnumerable(Of NozzlesLegacy)
		' Adds the market-area clause and sorts by Serie, as the other nozzle lookups do.
		Dim repository = ServiceLocator.Current.GetInstance(Of INozzlesRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(NozzlesLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(NozzlesLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions).OrderBy(Function(i) i.Serie)
	End Function

	''' <summary>
	''' Returns all OrdercodeOptions entries from DB filtered by serie and ordercode part
	''' </summary>
	Public Function GetLegacy_OrdercodeOptions(serie As String, type As String) As IEnumerable(Of OrdercodeOptionsLegacy)
		' Performs the same suffix test as GetAirDirectionFromLtKey; when no case matches,
		' airDirection keeps its default 0, which is NoAir.
		Dim airDirection As eAirDirection
		Select Case True
			Case serie.EndsWith("-S-")
				airDirection = eAirDirection.SupplyAir
			Case serie.EndsWith("-E-")
				airDirection = eAirDirection.ExtractAir
			Case serie.EndsWith("-B-")
				airDirection = eAirDirection.Both
		End Select
		' Only a recognized suffix gets past this test, and then two characters are cut: "AB-B-"
		' becomes "AB-".
		If airDirection > eAirDirection.NoAir Then
			serie = serie.Substring(0, serie.Length - 2)
		End If

		Dim repository = ServiceLocator.Current.GetInstance(Of IOrdercodeOptionsRepository)()

		Dim conditions As IWhereCondition
		' Serie must match exactly, while Part goes through a LikeCondition with
		' LikePlaceholder.Right; no market-area clause is added.
		conditions = New AndCondition(
			New EqualCondition(OrdercodeOptionsLegacy.Column.Serie, serie),
			New LikeCondition(OrdercodeOptionsLegacy.Column.Part, type, LikePlaceholder.Right)
			)

		' Sorted by the Number field.
		Return repository.Where(conditions).OrderBy(Function(i) i.Number)

	End Function

	''' <summary>
	''' Returns all OrdercodeOptions entries from DB filtered by conditions
	''' </summary>
	Public Function GetLegacy_OrdercodeOptions(conditions As IWhereCondition) As IEnumerable(Of OrdercodeOptionsLegacy)
		' The caller's condition is used as-is, with no market-area clause, and the rows are
		' ordered by Number.
		Dim repository = ServiceLocator.Current.GetInstance(Of IOrdercodeOptionsRepository)()

		Return repository.Where(conditions).OrderBy(Function(i) i.Number)
	End Function

	''' <summary>
	''' Returns the ordercode options of a given ordercode part
	''' </summary>
	''' <param name="serie">Series, e.g. 300x300</param>
	''' <param name="nPart">Ordercode part number e.g. 1 for "W"</param>
	Public Function GetOrdercodeOptions(serie As String, nPart As Integer) As IEnumerable(Of OrdercodeOptionsLegacy)

		' The numeric part index is turned into the Part text through OrdercodeHelper; the
		' documented example maps 1 to "W".
		Dim sPart As String = Tools.OrderCode.OrdercodeHelper.OrderCodePart2String(nPart)

		Dim programVersion As Version = If(System.Reflection.Assembly.GetEntryAssembly(), System.Reflection.Assembly.GetExecutingAssembly()).GetName().Version
		Dim programVersionStr As String = CDec(programVersion.Major + programVersion.Minor / 10).ToString(System.Globalization.CultureInfo.InvariantCulture)

		Dim repository = ServiceLocator.Current.GetInstance(Of IOrdercodeOptionsRepository)()
		Dim conditions As IWhereCondition
		' Exact equality on both Serie and Part, unlike the LikeCondition overload; the serie is
		' not stripped of a direction suffix.
		conditions = New AndCondition(
			New EqualCondition(OrdercodeOptionsLegacy.Column.Serie, serie),
			New EqualCondition(OrdercodeOptionsLegacy.Column.Part, sPart)
		)

		Return repository.Where(conditions).OrderBy(Function(i) i.Number)
	End Function


	''' <summary> Returns all Photos entries from DB filtered by conditions and the current market area</summary>
	Public Function GetLegacy_Photos(conditions As IWhereCondition) As IEnumerable(Of PhotosLegacy)
		' The caller's filter ANDed with market area current or "INT"; the order is left to the
		' repository.
		Dim repository = ServiceLocator.Current.GetInstance(Of IPhotosRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(PhotosLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(PhotosLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)
	End Function


	''' <summary> Returns all QLD_AeroDynamicsData entries from DB filtered by conditions and the current market area </summary>
	Public Function GetLegacy_QLD_AeroDynamicsData(conditions As IWhereCondition) As IEnumerable(Of QLD_AeroDynamicsDataLegacy)
		' Market-area wrapping as elsewhere; the rows are not sorted.
		Dim repository = ServiceLocator.Current.GetInstance(Of IQLD_AeroDynamicsDataRepository)()

		conditions = New AndCondition(
			conditions,
			New OrCondition(
			New EqualCondition(QLD_AeroDynamicsDataLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(QLD_AeroDynamicsDataLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions)


	End Function

	''' <summary> Returns all QLD_Regression_octaveband entries from DB filtered by conditions </summary>
	Public Function GetLegacy_QLD_Regression_octaveband(conditions As IWhereCondition) As IEnumerable(Of QLD_Regression_octavebandLegacy)
		' The caller's condition is passed straight through, without a market-area clause.
		Dim repository = ServiceLocator.Current.GetInstance(Of IQLD_Regression_octavebandRepository)()

		Return repository.Where(conditions)

	End Function

	''' <summary>
	''' GetAll with no filter; the overload below looks up a single number instead.
	''' </summary>
	Public Function GetLegacy_RAL() As IEnumerable(Of RALLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IRALRepository)()

		Return repository.GetAll
	End Function

	''' <summary>
	''' Matches Number exactly and adds the market-area clause; like GetDID(serie, nozzleType), with
	''' no sort a market-specific row and an "INT" row for the same number may both match, and
	''' FirstOrDefault takes whichever the repository yields first.
	''' </summary>
	Public Function GetLegacy_RAL(RALNumber As String) As RALLegacy
		Dim repository = ServiceLocator.Current.GetInstance(Of IRALRepository)()

		Dim conditions As IWhereCondition
		conditions = New AndCondition(
			New EqualCondition(RALLegacy.Column.Number, RALNumber),
			New OrCondition(
			New EqualCondition(RALLegacy.Column.MarketArea, GetMarketArea()),
			New EqualCondition(RALLegacy.Column.MarketArea, "INT")
			)
			)

		Return repository.Where(conditions).FirstOrDefault
	End Function

	''' <summary>
	''' Returns all name rows with no filter.
	''' </summary>
	Public Function GetLegacy_RALName() As IEnumerable(Of RALNameLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IRALNameRepository)()

		Return repository.GetAll
	End Function

	''' <summary>
	''' Matches on number and Sprache only, with no market-area clause; Nothing when the pair is
	''' absent.
	''' </summary>
	Public Function GetLegacy_RALName(RALNumber As String, sprache As String) As RALNameLegacy
		Dim repository = ServiceLocator.Current.GetInstance(Of IRALNameRepository)()

		Dim conditions As IWhereCondition
		conditions = New AndCondition(
			New EqualCondition(RALNameLegacy.Column.Number, RALNumber),
			New EqualCondition(RALNameLegacy.Column.Sprache, sprache)
			)

		Return repository.Where(conditions).FirstOrDefault
	End Function

	''' <summary>
	''' The text of the condition serves as the cache key, so two condition objects producing the
	''' same ToQuery text share one entry.
	''' </summary>
	Public Function GetLegacy_SIL_AeroDynamicData(conditions As IWhereCondition) As IEnumerable(Of SIL_AeroDynamicDataLegacy)
		Dim query = conditions.ToQuery
		' On a hit, the stored sequence is returned and the repository is not contacted.
		If (Not _CACHED_SIL_AeroDynamicData.ContainsKey(query)) Then
			' The check runs before the insert, so the dictionary can grow to 251 entries: at 250
			' nothing is cleared and the insert gives 251, and the next miss clears everything,
			' leaving 1 entry after its own insert.
			If (_CACHED_SIL_AeroDynamicData.Count > 250) Then
				_CACHED_SIL_AeroDynamicData.Clear()
			End If
			' Sorted by Serie, then Thickness, Width and Length; the stored value is this ordered
			' sequence as built here.
			Dim result = (
											From e In ServiceLocator.Current.GetInstance(Of ISIL_AeroDynamicDataRepository)().Where(conditions)
											Order By e.Serie, e.Thickness, e.Width, e.Length
											Select e
											)
			' Add is reached only after ContainsKey returned False for this key, so it does not
			' meet an existing key on this path.
			_CACHED_SIL_AeroDynamicData.Add(query, result)
			Return result
		Else
			' A repeated query returns the same sequence object that was stored on the first call.
			Return _CACHED_SIL_AeroDynamicData(query)
		End If
	End Function

	''' <summary>
	''' Uses the same key, 250-entry clearing and store-then-return logic as
	''' GetLegacy_SIL_AeroDynamicData, with its own dictionary and the sort ProductType, Thickness,
	''' Construction, SlotWidth, Length.
	''' </summary>
	Public Function GetLegacy_SIL_MeasuredValues(conditions As IWhereCondition) As IEnumerable(Of SIL_MeasuredValuesLegacy)
		Dim query = conditions.ToQuery
		If (Not _CACHED_SIL_MeasuredValues.ContainsKey(query)) Then
			If (_CACHED_SIL_MeasuredValues.Count > 250) Then
				_CACHED_SIL_MeasuredValues.Clear()
			End If
			Dim result = (
											From e In ServiceLocator.Current.GetInstance(Of ISIL_MeasuredValuesRepository)().Where(conditions)
											Order By e.ProductType, e.Thickness, e.Construction, e.SlotWidth, e.Length
											Select e
											)
			_CACHED_SIL_MeasuredValues.Add(query, result)
			Return result
		Else
			Return _CACHED_SIL_MeasuredValues(query)
		End If
	End Function

	''' <summary>
	''' Third instance of the SIL caching pattern, sorted by Serie only; each of the three caches is
	''' cleared independently of the others.
	''' </summary>
	Public Function GetLegacy_SIL_Specifications(conditions As IWhereCondition) As IEnumerable(Of SIL_SpecificationsLegacy)
		Dim query = conditions.ToQuery
		If (Not _CACHED_SIL_Specifications.ContainsKey(query)) Then
			If (_CACHED_SIL_Specifications.Count > 250) Then
				_CACHED_SIL_Specifications.Clear()
			End If
			Dim result = (
											From e In ServiceLocator.Current.GetInstance(Of ISIL_SpecificationsRepository)().Where(conditions)
											Order By e.Serie
											Select e
											)
			_CACHED_SIL_Specifications.Add(query, result)
			Return result
		Else
			Return _CACHED_SIL_Specifications(query)
		End If
	End Function

	''' <summary>
	''' The caller's condition is the only filter; no market-area clause and no sort.
	''' </summary>
	Public Function GetLegacy_VFC_Components(conditions As IWhereCondition) As IEnumerable(Of VFC_ComponentsLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IVFC_ComponentsRepository)()
		Return repository.Where(conditions)
	End Function

	''' <summary>
	''' Passes the condition through to the repository unchanged.
	''' </summary>
	Public Function GetLegacy_VFC_ComponentsForSeries(conditions As IWhereCondition) As IEnumerable(Of VFC_ComponentsForSeriesLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IVFC_ComponentsForSeriesRepository)()
		Return repository.Where(conditions)
	End Function

	''' <summary> Returns all VFC_DefaultComponentFilter entries from DB filtered by conditions </summary>
	Public Function GetLegacy_VFC_DefaultComponentFilter(conditions As IWhereCondition) As IEnumerable(Of VFC_DefaultComponentFilterLegacy)
		' Direct pass-through of the caller's condition.
		Dim repository = ServiceLocator.Current.GetInstance(Of IVFC_DefaultComponentFilterRepository)()
		Return repository.Where(conditions)
	End Function


	Public Function GetLegacy_VFC_Options(conditions As IWhereCondition) As IEnumerable(Of VFC_OptionsLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IVFC_OptionsRepository)()

		' Wraps the caller's condition in an AndCondition with no other clause and adds no
		' market-area filter.
		conditions = New AndCondition(
			conditions
			)

		Return repository.Where(conditions)
	End Function

	Public Function GetLegacy_VFC_Series(conditions As IWhereCondition) As IEnumerable(Of VFC_SeriesLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IVFC_SeriesRepository)()

		' As in GetLegacy_VFC_Options, the single-element AndCondition is the whole filter.
		conditions = New AndCondition(
			conditions
			)

		Return repository.Where(conditions)
	End Function

	''' <summary> Returns all VFC_Silencers from DB filtered by conditions</summary>
	Public Function GetLegacy_VFC_Silencers(conditions As IWhereCondition) As IEnumerable(Of VFC_SilencersLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IVFC_SilencersRepository)()

		' Only the caller's condition applies, wrapped in a one-element AndCondition.
		conditions = New AndCondition(
			conditions
			)

		Return repository.Where(conditions)
	End Function

	''' <summary> Returns all VFC_Spectral entries from DB </summary>
	Public Function GetLegacy_VFC_Spectral() As IEnumerable(Of VFC_SpectralLegacy)
		' Two overloads: this one returns every row, the next applies the caller's condition.
		Dim repository = ServiceLocator.Current.GetInstance(Of IVFC_SpectralRepository)()

		Return repository.GetAll

	End Function

	''' <summary> Returns all VFC_Spectral entries from DB filtered by conditions </summary>
	Public Function GetLegacy_VFC_Spectral(conditions As IWhereCondition) As IEnumerable(Of VFC_SpectralLegacy)
		' The caller's condition is passed through with no market-area clause.
		Dim repository = ServiceLocator.Current.GetInstance(Of IVFC_SpectralRepository)()

		Return repository.Where(conditions)

	End Function

	''' <summary>
	''' Returns the whole table via GetAll.
	''' </summary>
	Public Function GetLegacy_VFC_SystemAttenuation() As IEnumerable(Of VFC_SystemAttenuationLegacy)
		Dim repository = ServiceLocator.Current.GetInstance(Of IVFC_SystemAttenuationRepository)()

		Return repository.GetAll
	End Function

	''' <summary>
	''' Shortcut for the suffix-stripping OrdercodeOptions overload with type "R", so it keeps that
	''' overload's exact Serie match and LikeCondition on Part.
	''' </summary>
	Public Function GetRules(serie As String) As IEnumerable(Of OrdercodeOptionsLegacy)
		Return GetLegacy_OrdercodeOptions(serie, "R")
	End Function

#End Region

End Module
