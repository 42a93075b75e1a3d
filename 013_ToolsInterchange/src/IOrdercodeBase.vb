Imports System.Collections.Generic
Imports CYSADEX.Data.Models
Imports System.Data

''' <summary>
''' Represents different flags-options for the Orercode.ToString(...) method
''' </summary>
Public Enum eFormatOptions
    ''' <summary>
    ''' The values count up by one, not by powers of two, so they cannot be combined with Or:
    ''' WithoutLenght Or aeff gives 3, which is Language. Pass exactly one member.
    ''' </summary>
    Standard = 0
    WithoutLenght = 1
    aeff = 2
    Language = 3
    Filter = 4
    ShowOnlyTransmittedOptions = 5
    ShowInvisibleCodes = 6
    ShowInvisibleAccessoryCodes = 7
    eUseSeriesName = 8
    WithoutSize = 9
    SortSizes = 10
    Mail = 11
    NoUnits = Standard
    Presentation = Standard
    Displayvalues = Standard
    eComplette = Standard
    cHideRestrictions = Standard
    cShowStandardRestrictions = Standard
    eNoSalesKey = Standard
    PositionList = Standard
    LongVersion = Standard
    IncludeLineFeedAndDescription = Standard
    TreatEmptyAsOption = Standard
    NoSerie = Standard
    NoIndex = Standard
    DefaultFormat = Standard
    completeNumber = Standard
    ShortVersion = 12
    [Short] = ShortVersion
    Report = 13
    Translated = 14
    BigBox = ShowOnlyTransmittedOptions
    ForDisplay_Full = ShowOnlyTransmittedOptions
    WithTransfiguration = 15
    CalculationPages = 16
    AddIndexNumber = Standard
    PresentationWithFreeValues = Standard
End Enum

Namespace OrderCode

    ''' <summary>
    ''' Represents a generic orderocde implementation to query the content and
    ''' contains several derived classes for more specific tasks.
    ''' </summary>
    Public Interface IOrdercodeBase

        ReadOnly Property PlugInName() As String

        ReadOnly Property ProductType() As eProductGroupType

        ReadOnly Property ProductGroupName() As String

        ReadOnly Property Serie() As String

        ReadOnly Property DisplaySerie() As String

        ''' <summary>
        ''' Determines if an option is in the current ordercode or not.
        ''' </summary>
        ''' <param name="sOption"></param>
        ''' <param name="oPart">The part of the ordercode the given option is placed in. Per default this will be only searched in the options part of the ordercode. To search in
        ''' all parts of the ordercode, use value <see cref="eOrderCodePart.Complete"/>. In order to ensure the position of the option, you can either use the "normal" Query(string) method,
        ''' which only searches for value and part assignment in the options part, or set this parameter accordingly.</param>
        Default ReadOnly Property Query(ByVal sOption As String, Optional ByVal oPart As eOrderCodePart = eOrderCodePart.Options) As Boolean

        Property Accessories() As Dictionary(Of String, Integer)

        ReadOnly Property ExtendedInfos() As Dictionary(Of String, String)

        Property Size() As String

        ReadOnly Property Pockets() As Integer

        ReadOnly Property Material() As String

        ReadOnly Property VDI800() As String

        ReadOnly Property VDI110_Farbe2() As String

        ReadOnly Property VDI110_Farbe3() As String

        Sub VDI970_01(ByVal sFields970() As String)

        ReadOnly Property VDI110_FullFilename() As String

        ReadOnly Property VDI110_Filename() As String

        ''' <summary>
        ''' Indicates whether the current ordercode represents a precompiled set of components
        ''' or whether all accessories where resolved to their individual items
        ''' </summary>
        ReadOnly Property IsNewOrderCode() As Boolean

        ''' <summary>
        ''' Both switches default to False, so a call without arguments asks for the full table
        ''' that is not meant for a report.
        ''' </summary>
        Function CreateOptionsTable(Optional ByVal isShortVersion As Boolean = False, Optional ByVal isForReport As Boolean = False) As DataTable

        ''' <summary>
        ''' Will create a valid ordercode of this type, filled with the given parameters
        ''' </summary>
        ''' <param name="PreviousOrdercode"></param>
        ''' <param name="VolumeFlow"></param>
        ''' <returns>A valid ordercode</returns>
        Function CreateNewOrderCode(ByVal PreviousOrdercode As String, ByVal VolumeFlow As Double) As IOrdercodeBase

        Function ProductGroupChanged(ByVal ProductID As Integer) As Boolean

        Function GetOptionsText(ByVal ocOptions() As OrdercodeOptionsLegacy, ByVal nOptions As Integer, ByVal nOrderCodePart As eOrderCodePart) As String()

        Property Diameter() As Double

        Function CalculateRangeAndQuerySubItems(ByVal Range As String, Optional ByVal Digits As Integer = 0) As String

        Property Height() As Double
        Property Width() As Double
        ReadOnly Property Length() As Double
        ReadOnly Property Depth() As Double

        ReadOnly Property PrettyString() As String

        ''' <summary>
        ''' Same as <see cref="System.Object.ToString"/>, but optimizes the output for usability (spaces are inserted according to scheme
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function ToString() As String

        ''' <summary>
        ''' ProductType defaults to Undefined, the value meant only for tests, so callers that
        ''' need product-specific output must pass the group. bWithOutStandardOptions defaults
        ''' to False.
        ''' </summary>
        Function ToString(ByVal FormatOption As eFormatOptions, Optional ByVal bWithOutStandardOptions As Boolean = False, Optional ByVal ProductType As eProductGroupType = eProductGroupType.Undefined) As String

        ''' <summary>
        ''' Will return an unmodified string, not considering tagging or any other language-specific rules
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Function ToStringUnmodified() As String

        ''' <summary>
        ''' Gets or sets the part of the ordercode selected by the parameters
        ''' </summary>
        ''' <param name="n">The part of the ordercode to get or set</param>
        ''' <value>The string to set, might contain only a part of the expected string (starting at the left-most character)</value>
        ''' <returns>The part or remaining (the "value not set") part of the current ordercode</returns>
        ''' <exception cref="System.ArgumentException">Thrown on the setter if value contains more characters than the category can hold
        ''' or the value is less than the category must be length great.</exception>
        ''' <remarks></remarks>
        Property Part(ByVal n As eOrderCodePart) As String

        ''' <summary>
        ''' Will try to resolve any multi-range characters into different ordercodes
        ''' It is mainly used for the DisplacementFlowDiffuser in order to provide a simplyfied data model
        ''' </summary>
        ''' <param name="DistinctOrderCodes"></param>
        ''' <param name="Accessories"></param>
        ''' <returns></returns>
        Function TryGetSplitOrdercodes(ByRef DistinctOrderCodes As Dictionary(Of IOrdercodeBase, Integer), Optional ByRef Accessories As Dictionary(Of String, Integer) = Nothing) As Boolean

        ''' <summary>
        ''' Allows to evaluate a custom query, which might have several attributes. In order to avoid ambigious results, the Expression 
        ''' and the PartID must match exactly. Therefore Options.OptionID = 1 and Variant.OptionID = 1 means, "OptionID = 1" has to be found
        ''' in OptionsPart and for the VariantPart the value "OptionID" = 2 will be the expected result.        
        ''' </summary>
        ''' <param name="Expression"></param>
        ''' <param name="oPart">Will only search for the results in the speciffiyed part. If PartID should
        ''' be searched in all parts of the part, use CompletePart instead</param>
        ''' <param name="oPart2">Can be used in conjunction with eOrderCodePart.UnKnown to search in any part of the ordercode for a specific expression
        ''' Otherwise, it might be a second part to search for in</param>
        ''' <value></value>
        ''' <returns></returns>
        ReadOnly Property EvaluateOrdercode(ByVal Expression As String, ByVal oPart As eOrderCodePart, Optional ByVal oPart2 As eOrderCodePart = eOrderCodePart.UnKnown) As Boolean
        ReadOnly Property EvaluateOrdercode(ByVal sRestrictions As String, ByVal sParts As String) As Boolean
        ReadOnly Property EvaluateOrdercode(ByVal oRestrictions() As String, ByVal oParts() As eOrderCodePart) As Boolean

        ReadOnly Property PreviousOrdercode() As String

        ''' <summary>
        ''' RestoreState brings back what SaveState stored, so SaveState has to run first.
        ''' </summary>
        Sub SaveState()

        Sub RestoreState()

        Function GetPriceMappingData() As Dictionary(Of String, String)

        ''' <summary>
        ''' The series name of the parent object (used for the xair bypass for now)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Property ParentSeries() As String

        ''' <summary>
        ''' The ordercode of the parent object (used for the xair bypass for now)
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Property ParentOrdercode() As String

    End Interface


    ''' <summary>
    ''' Flags lets a value hold several groups, but only some members are single bits. Being
    ''' Serializable, an enum is stored by its number, so existing members must keep their
    ''' values.
    ''' </summary>
    <Serializable(), Flags()> _
    Public Enum eProductGroupType
        ''' <summary>
        ''' Zero is also what any unset field of this type holds, and it is the default
        ''' ProductType of ToString.
        ''' </summary>
        Undefined = 0   'This should only be used for test purposes
        SwirlDiffuser = 1
        CeilingDiffuser = 2

        Slotdiffuser = 4
        ''' <summary>
        ''' 5 is not a single bit. AirDiffuserSlot equals SwirlDiffuser Or Slotdiffuser (1 Or
        ''' 4), so a bitwise test for either of those also matches it. Compare it with =.
        ''' </summary>
        AirDiffuserSlot = 5
        Nozzles = 8

        Grilles = 16

        Industry = 32
        FireDampers = 64

        AirWaterSystems = 128
        Template = 256
        Software = 512
        DisplacementFlowDiffuser = 1024
        Silencers = 2048
        SilencersSeries = Silencers
        unknown = Undefined

        'Do not put anything added after this line, as this will break all products
        'being added after this enum value
        NozzleTubeDiffuser = CInt(2 ^ 12)
        VFController = CInt(2 ^ 13)
        FilterMedia = CInt(2 ^ 14)
        FilterUnits = CInt(2 ^ 15)
        FilterAirDiffuser = CInt(2 ^ 16)
        FilterMediaSpecialDimension = CInt(2 ^ 17)
        LabControl = CInt(2 ^ 18)
        AirDiffuserExt = CInt(2 ^ 19)
        SilencersVfc = CInt(2 ^ 20)
        LabControlAccessories = CInt(2 ^ 21)
        FireDampersEU = CInt(2 ^ 22)
        XCUBE = CInt(2 ^ 23)

        FilterExt = CInt(2 ^ 24)
        FilterAirDiffuserExt = CInt(2 ^ 25)
        ''' <summary>
        ''' From here on each member is 2 ^ 25 (33554432) plus a counter. MultileafDampers =
        ''' 33554433 shares bits with FilterAirDiffuserExt and SwirlDiffuser, so compare these
        ''' members with =, not with And or HasFlag. The next member takes the next counter;
        ''' XSensSensors is 33554451.
        ''' </summary>
        MultileafDampers = CInt(2 ^ 25) + 1
        ''' <summary>
        ''' Every member from here on still sets the 2 ^ 25 bit, so a test for
        ''' FilterAirDiffuserExt with And also matches all of them.
        ''' </summary>
        JalleDor = CInt(2 ^ 25) + 2
        SmokeDetectors = CInt(2 ^ 25) + 3
        WeatherLouvre = CInt(2 ^ 25) + 4
        JetNozzleExt = CInt(2 ^ 25) + 5
        AirWaterSystemsExt = CInt(2 ^ 25) + 6
        XCubeAccessories = CInt(2 ^ 25) + 7
        XAirControl = CInt(2 ^ 25) + 8
        SmokeControlDampers = CInt(2 ^ 25) + 9
        DiscValve = CInt(2 ^ 25) + 10
        IndustryDiffuser = CInt(2 ^ 25) + 11
        Attenuator = CInt(2 ^ 25) + 12
        Splitter = CInt(2 ^ 25) + 13
        CircularSilencer = CInt(2 ^ 25) + 14
        FireDampersAccessories = CInt(2 ^ 25) + 15
        Accessories = CInt(2 ^ 25) + 16
        WallDiffuser = CInt(2 ^ 25) + 17
        XAirControlAccessories = CInt(2 ^ 25) + 18
        XSensSensors = CInt(2 ^ 25) + 19
        SCHALLDAEMPFER = Silencers
        VFC = VFController
        DrallDiffusor = SwirlDiffuser
        AirDiffuserSwirlDiffusers = SwirlDiffuser
        HighThrowFlow = SwirlDiffuser
        AirDiffuserCeilingDiffusers = WallDiffuser
        AirDiffuserSlitDiffusers_Start = Slotdiffuser
        cProductGroupSlotdiffuser = Slotdiffuser
        ChilledCeiling = Slotdiffuser
        AirDiffuserLinearDiffusers_Start = AirDiffuserSlot
        AirFilter = FilterAirDiffuser
        AirTerminals = CInt(2 ^ 25) + 20
        ArtikFaceless2014 = CInt(2 ^ 25) + 21
        ArtikModular = CInt(2 ^ 25) + 22
        ArtikModular2014 = CInt(2 ^ 25) + 23
        BAG_FILTER = CInt(2 ^ 25) + 24
        BAG_FILTER_ROLL = CInt(2 ^ 25) + 25
        BaseDiffuser = CInt(2 ^ 25) + 26
        DR30 = CInt(2 ^ 25) + 27
        EK_JZ = CInt(2 ^ 25) + 28
        FILTER = CInt(2 ^ 25) + 29
        FLR_FLU = CInt(2 ^ 25) + 30
        GURT_KASSETTE = CInt(2 ^ 25) + 31
        GeneralArex = CInt(2 ^ 25) + 32
        IntelligentDamper = CInt(2 ^ 25) + 33
        QUICKLOCK = CInt(2 ^ 25) + 34
        QUICKLOCK_OvalRectFlange = CInt(2 ^ 25) + 35
        REGISTERKUEHLER = CInt(2 ^ 25) + 36
        Regulator = CInt(2 ^ 25) + 37
        RoomControlUnits = CInt(2 ^ 25) + 38
        Sensors = CInt(2 ^ 25) + 39
        TX_TS = CInt(2 ^ 25) + 40
        Terminals = CInt(2 ^ 25) + 41
        UmwaOrdner = CInt(2 ^ 25) + 42
        VariableDischarge = CInt(2 ^ 25) + 43
        VariableSupplyDiffusers = CInt(2 ^ 25) + 44
        VentilationTypesA = CInt(2 ^ 25) + 45
        Ventilation_QuickLine = CInt(2 ^ 25) + 46
        VolumeControl = CInt(2 ^ 25) + 47
        WD_HCF_HKS_RA_PASS = CInt(2 ^ 25) + 48
        WIZARD = CInt(2 ^ 25) + 49
        WIZARD_HSV_Rectangular = CInt(2 ^ 25) + 50
        WIZARD_HSV_Round = CInt(2 ^ 25) + 51
        WallLouvers = CInt(2 ^ 25) + 52
        XccTypes = CInt(2 ^ 25) + 53
        artikSQR2014 = CInt(2 ^ 25) + 54
        ASR = CInt(2 ^ 25) + 55
        Access_Products = CInt(2 ^ 25) + 56
        Acoustic = CInt(2 ^ 25) + 57
        Air_Diffusers = CInt(2 ^ 25) + 58
        Air_Volume_Flow_Control_Diffusers = CInt(2 ^ 25) + 59
        Anemo_Regeln = CInt(2 ^ 25) + 60
        Axial_Wall_Fan_Flat_Wall = CInt(2 ^ 25) + 61
        BSK = CInt(2 ^ 25) + 62
        BSK_External = CInt(2 ^ 25) + 63
        Bars = CInt(2 ^ 25) + 64
        Bars_Ic = CInt(2 ^ 25) + 65
        Bars_TriIc = CInt(2 ^ 25) + 66
        CableCovers = CInt(2 ^ 25) + 67
        Controler = CInt(2 ^ 25) + 68
        Dampers = CInt(2 ^ 25) + 69
        DuctHeater = CInt(2 ^ 25) + 70
        FanCoilUnits = CInt(2 ^ 25) + 71
        Fan_DZQ = CInt(2 ^ 25) + 72
        FlapsSilencer = CInt(2 ^ 25) + 73
        FloorSlot = CInt(2 ^ 25) + 74
        GUV = CInt(2 ^ 25) + 75
        GUV_Round = CInt(2 ^ 25) + 76
        GUV_Slot = CInt(2 ^ 25) + 77
        HalfroundSlots = CInt(2 ^ 25) + 78
        IDraft = CInt(2 ^ 25) + 79
        LinearSlots = CInt(2 ^ 25) + 80
        Linear_Halfround = CInt(2 ^ 25) + 81
        Linear_Halfround_FourWay = CInt(2 ^ 25) + 82
        MonoGrilles = CInt(2 ^ 25) + 83
        PART05_HESCO = CInt(2 ^ 25) + 84
        PART05_TFC = CInt(2 ^ 25) + 85
        Radiator = CInt(2 ^ 25) + 86
        Rings = CInt(2 ^ 25) + 87
        SilencersLow = CInt(2 ^ 25) + 88
        Slots = CInt(2 ^ 25) + 89
        Smoke_Control_Dampers = CInt(2 ^ 25) + 90
        VFC_Access = CInt(2 ^ 25) + 91
        VFC_Blinder = CInt(2 ^ 25) + 92
        VFC_Filter = CInt(2 ^ 25) + 93
        Valves = CInt(2 ^ 25) + 94
        Wall = CInt(2 ^ 25) + 95
        WsWu = CInt(2 ^ 25) + 96
        _2064 = CInt(2 ^ 25) + 97
        ExcludeRegelungsteile = CInt(2 ^ 25) + 98
        Linie = CInt(2 ^ 25) + 99
        Linear = CInt(2 ^ 25) + 100
        Lamelli = CInt(2 ^ 25) + 101
        Diffuser = CInt(2 ^ 25) + 102
        Drall = SwirlDiffuser
        Slot = Slotdiffuser
        Grid = Grilles
        LinearDiffuser = Linear
        AirDiffuserEndduct = CInt(2 ^ 25) + 103
        AirDiffuserInduction = CInt(2 ^ 25) + 104
        AirDiffuserExtract = CInt(2 ^ 25) + 105
        AirDiffuserCeilingTrack = CInt(2 ^ 25) + 106
        AirDiffuserXCube = CInt(2 ^ 25) + 107
        AirDiffuserSidewall = WallDiffuser
        AirGrilles = Grilles
        SILENCERS_RK1_PRODUCT_TYPE = Silencers


        SILENCER = CInt(2 ^ 25) + 108
        SILENCER_LAB = CInt(2 ^ 25) + 109
        CONTROL_UNIT = CInt(2 ^ 25) + 110
        eComfortDiffuser = Terminals
        eComfortDiffuserVertical = VentilationTypesA
        eGrill = VariableDischarge
        eAirGrill = AirTerminals
        eFloorSeries = VariableSupplyDiffusers
        eCeilingSeries = CeilingDiffuser
        eSilenceSeries = Silencers
        SlotDiffusers = VariableSupplyDiffusers
        OpposedBladeActionVolumeControlDampers = AirTerminals
        AirDiffPendant = WallLouvers
        AirDiffSwing = VariableSupplyDiffusers
        AirDiffRadial = AirTerminals
        AirDiffDisplacement = DisplacementFlowDiffuser
        AirDiffVSlot = VentilationTypesA
        AirDiffCeiling = Terminals
        DoorInductionUnitSystemIV = CInt(2 ^ 25) + 111
        MixingBoxSystemIV = CInt(2 ^ 25) + 112
        VentilationModuleSystemIV = CInt(2 ^ 25) + 113
        VentilationUnitSystemIV = CInt(2 ^ 25) + 114
        Seriebased = Undefined
        Diffusor = Nozzles
        JetPlate = JetNozzleExt
        ' the VDI 3805 product groups of the service export, by their short codes and their names
        DRDL = CInt(2 ^ 25) + 200
        L_LSW = CInt(2 ^ 25) + 201
        LWS = CInt(2 ^ 25) + 202
        DLDL = CInt(2 ^ 25) + 203
        DLDL_EXT = CInt(2 ^ 25) + 204
        QLDL = CInt(2 ^ 25) + 205
        TV = CInt(2 ^ 25) + 206
        DL = CInt(2 ^ 25) + 207
        DLK = CInt(2 ^ 25) + 208
        DL_EXT = CInt(2 ^ 25) + 209
        FI = CInt(2 ^ 25) + 210
        FK = CInt(2 ^ 25) + 211
        FR = CInt(2 ^ 25) + 212
        FSK = CInt(2 ^ 25) + 213
        BSKE = CInt(2 ^ 25) + 214
        BSK_EXT = CInt(2 ^ 25) + 215
        BSK_K = CInt(2 ^ 25) + 216
        GR = CInt(2 ^ 25) + 234
        DRL = CInt(2 ^ 25) + 217
        WWD = CInt(2 ^ 25) + 218
        LSK = VFController
        JKL = MultileafDampers
        WD = WeatherLouvre
        R_SD = CInt(2 ^ 25) + 219
        A_SD = CInt(2 ^ 25) + 220
        B_SD = CInt(2 ^ 25) + 221
        SPC = CInt(2 ^ 25) + 222
        SD = CInt(2 ^ 25) + 223
        HA = Silencers
        LA = CInt(2 ^ 25) + 224
        LIN = CInt(2 ^ 25) + 225
        WSG = CInt(2 ^ 25) + 226
        LEER = CInt(2 ^ 25) + 227
        NONE = Undefined
        ClosureRegulatingElementsRound = DRDL
        ExhaustOrAirSupply = L_LSW
        CharacteristicsTable = LWS
        WallFeedthrough = DLDL
        WallFeedthroughNew = DLDL_EXT
        Jet = QLDL
        Heating = TV
        InductionUnit = DL
        Box = DL_EXT
        DifferentialPressureAirTerminalUnit = FI
        ConstantAirFlowAirTerminalUnit = FK
        VariableAirFlowAirTerminalUnit = FR
        ExtractAirTerminalUnit = FSK
        FireProtectionFlap = BSK
        FireProtectionPanel = BSKE
        ControlComponents = BSK_K
        VolumeFlowAirDiffusers = GR
        DuctDamper = DRL
        AcousticCurve = WWD
        VolumeFlowController = LSK
        MultiLeafDamper = JKL
        WeatherProtectionGrille = WD
        CircularFlexibleDuctSystem = R_SD
        SteelextractAirDuctSystem = A_SD
        HygeniaSupplyAirExtractAirDuctSystem = B_SD
        SteelextractAirDuctSystemMulti = SPC
        BlindAirLeadingWindOrFabricDuct = SD
        SilencerFlexibleSilencerRound = HA
        SilencerFlexibleSilencerRectangular = LA
        SpiralDuctA485711 = LIN
        TechnicalProperty = WSG
    End Enum

End Namespace
