' Builds, for one location string, a catalogue of display settings for each eUnit and turns stored
' numbers into display text. The constructor fills nine parallel arrays indexed by the integer
' value of an eUnit member: first it sizes them, then it sets the whole-range defaults for the
' limits, then it applies the location blocks. It also keeps the location itself. The accessors,
' DisplayValue, Value and Round all read those arrays with the same index, so an eUnit alias
' always gets the settings of its target value. GetList turns the arrays into clsUnit objects, and
' GetLists and WriteList write them as CSV rows. The arrays and the location are DataContract
' members, so an instance read back keeps exactly the slots it was written with.
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Extensions

''' <summary>
''' Catalogue of display settings per eUnit for one location. A shown value is the stored value
''' times Factor plus Offset. For example, 20 with factor 1.8, offset 32 and precision 1 shows as
''' 68.0.
''' </summary>
<DataContract()> <Serializable()> Public Class clsUnits

#Region "No-list version"
    ''' <summary>
    ''' The integer value of each member is the index into every per-unit array, so members must
    ''' stay contiguous from 0, with None as the only negative one. Members from Voltage on take the
    ''' implicit values 35, 36 and so on. Inserting a member anywhere but at the end shifts every
    ''' later index, and arrays already serialized no longer line up with the enum.
    ''' </summary>
    Public Enum eUnit As Integer
        ''' <summary>
        ''' GetList and the constructor's default loop test for -1 rather than for None by name, so
        ''' every alias of None further down is skipped in the same way.
        ''' </summary>
        None = -1
        NOUNIT = None
        ''' <summary>
        ''' The explicit values 0 to 34 fix the indices that the location blocks in the constructor
        ''' write to and that serialized arrays rely on.
        ''' </summary>
        AirVolumeflowRoom = 0
        AirVolumeflowDiffuser = 1
        AirVolumeflowSlot = 2
        WaterVolumeflow = 3
        AirChangeRate = 4
        AirPressureDrop = 5
        WaterPressureDrop = 6
        TemperatureRelativ = 7
        TemperatureAbsolute = 8
        Power = 9
        DistanceMeter = 10
        DistanceMilliMeter = 11
        AirVelocity = 12
        WaterVelocity = 13
        SoundPowerLevel = 14
        Number = 15
        CoolLoad = 16
        Angle = 17
        Area = 18
        SmallArea = 19
        FireDampersVolumeFlow = 20
        FireDampersUpstreamVelocity = 21
        Weight = 22
        TemplateVolumeFlow = 23
        Dewpoint = 24
        Volume = 25
        RasterUnit = 26
        AngleDiscrete = 27
        SpecificVolumeFlow = 28
        AirDensity = 29
        Decibel = 30
        LWNC = 31
        Percent = 32
        DistanceMMPrecision1 = 33
        DistanceMilliMeterIncPrec = 34
        ''' <summary>
        ''' The trailing remarks do not reach the output; the text that is shown comes from _Unit,
        ''' which the German block sets to "V" and "A" for these two members.
        ''' </summary>
        Voltage   'V
        Current    'A
        PowerK
        PowerM
        Torque
        PowerKSmall
        DuctVelocity
        Currency
        AirPressureDropLabControl
        ''' <summary>
        ''' InsertionLoss takes 44, the highest value in the enum. Every member below reuses an
        ''' earlier value, so a new distinct unit belongs directly after this line.
        ''' </summary>
        InsertionLoss  'IL
        ''' <summary>
        ''' From here on each member is an alias of a member above and adds no index. Code that
        ''' receives an eUnit cannot tell an alias from its target, so the target's factor, offset,
        ''' precision, limits and label apply.
        ''' </summary>
        m_h = AirVolumeflowRoom
        Pa = AirPressureDrop
        ''' <summary>
        ''' This alias has the value -1, so the accessors that index the arrays directly (Titel,
        ''' LowestValue, HighestValue, Value, Round and DisplayValue) throw for it exactly as they
        ''' do for None.
        ''' </summary>
        EVA_c_Detail = None
        Raster = RasterUnit
        TechnicalUnit = DistanceMeter
        m3ph = AirVolumeflowDiffuser
        mmAQ = AirPressureDrop
        NoiseForSPL = SoundPowerLevel
        mm = DistanceMilliMeter
        Meter = DistanceMeter
        MeterPerSecond = AirVelocity
        ''' <summary>
        ''' An alias takes its target's settings whatever its name says. A value passed as
        ''' CentimeterPerMinute is formatted with the SoundPowerLevel entry, with label "dB(A)" and
        ''' lower limit 15.
        ''' </summary>
        CentimeterPerMinute = SoundPowerLevel
        SqMMConductor = LWNC
        AiPressureDrop = AirPressureDrop
        PressureDrop_Pa = AirPressureDrop
        Pressure_Pa = AirPressureDrop
        Pressure = AirPressureDrop
        PressureDrop = AirPressureDrop
        ePressure = AirPressureDrop
        PressureAirPascal = AirPressureDrop
        PressureLossesPa = AirPressureDrop
        unit_Pa = AirPressureDrop
        AiVelocity = AirVelocity
        AirVelocity_ms = AirVelocity
        VelocityRound = AirVelocity
        Velocity = AirVelocity
        eVelocity = AirVelocity
        VelocityMeterPerSecond = AirVelocity
        ''' <summary>
        ''' Under "US", a number passed as VelocityFtMin is still treated as a stored AirVelocity
        ''' value and multiplied by 196.85; it is not shown unchanged.
        ''' </summary>
        VelocityFtMin = AirVelocity
        m_s = AirVelocity
        lft = AirVelocity
        unit_mpers = AirVelocity
        ivelocityFireDamper = FireDampersUpstreamVelocity
        DUCTVELOCITY_PRECISION = DuctVelocity
        VolumeFlow = AirVolumeflowDiffuser
        VolumeFlowRound = AirVolumeflowDiffuser
        AirVolumeFlow_m3h = AirVolumeflowDiffuser
        airflow = AirVolumeflowDiffuser
        eAirflow = AirVolumeflowDiffuser
        VolumeCubeMeterHour = AirVolumeflowDiffuser
        VolumeflowM3_h = AirVolumeflowDiffuser
        m3_h = AirVolumeflowDiffuser
        unit_m3perh = AirVolumeflowDiffuser
        iVolumeFlow = FireDampersVolumeFlow
        VolumeFlowLarge = FireDampersVolumeFlow
        SoundPower = SoundPowerLevel
        eSoundPower = SoundPowerLevel
        eSoundPowerLevel = SoundPowerLevel
        iSoundPowerlevel = SoundPowerLevel
        NoiseLevel = SoundPowerLevel
        NoiseDecibelDb = SoundPowerLevel
        SOUNDPRESSURE_LEVEL = SoundPowerLevel
        Sound = SoundPowerLevel
        unit_dBA = SoundPowerLevel
        dbA = SoundPowerLevel
        dB = Decibel
        unit_NC = LWNC
        ''' <summary>
        ''' Maps to TemperatureAbsolute, which has no offset in either set. A difference of 10
        ''' therefore shows as 10.0 K under "DE" and as 18.0 F under "US".
        ''' </summary>
        DeltaTemperature = TemperatureAbsolute
        TemperatureDifference_C = TemperatureAbsolute
        unit_degC = TemperatureRelativ
        Length = DistanceMeter
        unit_m = DistanceMeter
        DistanceOrDiameter_mm = DistanceMilliMeter
        unit_mm = DistanceMilliMeter
        INCH = DistanceMilliMeter
        LengthImperial = DistanceMilliMeter
        AreaShort = SmallArea
        iEffectiveFreeArea = Area
        Ratio = Percent
        eForce = Percent
        eWeight = Weight
        iWeight = Weight
        WeightKg = Weight
        MassKilogram = Weight
        kg = Weight
        Nm = Torque
        degrees = Angle
        unit_count = Number
        Dimension = DistanceMilliMeter
        EfficencyRatio = Percent
        CubicMeterPerHour = AirVolumeflowDiffuser
        ip = AirPressureDrop
        UpstreamVelocity = AirVelocity
        Fraction = Percent
        Temperature = TemperatureRelativ
        utPercent = Percent
        utTemp = TemperatureRelativ
        utAirVelocity = AirVelocity
        utPressurediff = AirPressureDrop
        utAirflow = AirVolumeflowDiffuser
        _Pa = AirPressureDrop
        _L_per_s = AirVolumeflowDiffuser
        _m3_per_h = AirVolumeflowDiffuser
        _mm = DistanceMilliMeter
        _K = TemperatureAbsolute
        _m_per_s = AirVelocity
        Volumeflow_m3h = AirVolumeflowDiffuser
        SoundPowerLevel_dB = SoundPowerLevel
        Slope = Decibel
        VolumeFlow_cbmh = AirVolumeflowDiffuser
        Frequency = SoundPowerLevel
        PressureLoss = AirPressureDrop
        DecibelBOctave = Decibel
        attenuation = Decibel
        DecibelA = SoundPowerLevel
        powerLevel = SoundPowerLevel
        AirVolumeFlow = AirVolumeflowDiffuser
        DoubleNumber = Number
        speed = AirVelocity
        mass = Weight
        insertion_loss = Decibel
        power_level_weighted_no_unit = SoundPowerLevel
        velocity_air_speed = AirVelocity
        weight_wet = Weight
        air_pressure_delta_supply_exhaust = AirPressureDrop
        Millimeter = DistanceMilliMeter
        l_per_s = AirVolumeflowDiffuser
        kleinelength = DistanceMeter
        Velocity_Filter = AirVelocity
        VOL_VOLUME_FLOW = AirVolumeflowDiffuser
        VEL_UPSTREAM_VELOCITY_FILTER = AirVelocity
        Additive11 = DistanceMilliMeter
        eWeightFactor = LWNC
        eSPL = SoundPowerLevel
        UnitMasse = DistanceMilliMeter
        Size = DistanceMilliMeter
        m3_per_h = AirVolumeflowDiffuser
        lfMetrohm = DistanceMeter
        UnitVolumenStrom = AirVolumeflowDiffuser
        StromVolumenstrom = AirVolumeflowDiffuser
        UnitGewicht = Weight
        Kilogram = Weight
        Permeability = Percent
        PRATIO = Percent
        Dimensionless = Percent
        A = Area
        m2 = Area
        Volumenstrom = AirVolumeflowDiffuser
        Geschwindigkeit_L = AirVelocity
        Velocity_m_s = AirVelocity
        Pressure_dbA = SoundPowerLevel
        m_h_ = AirVelocity
        dB_ = SoundPowerLevel
        newton_meter = Torque
        Loudness = SoundPowerLevel
        NoiseCriterion = LWNC
        Distance = DistanceMilliMeter
        Celsius = TemperatureRelativ
        L = DistanceMeter
        LWA = SoundPowerLevel
        NC = LWNC
        Pascals = AirPressureDrop
        T = TemperatureAbsolute
        V = AirVelocity
        Vdot = AirVolumeflowDiffuser
        VolumenstromLperH = WaterVolumeflow
        VolumenstromLperSec = AirVolumeflowDiffuser
        c = Decibel
        eAngle = Angle
        eDeltaK = TemperatureAbsolute
        eK = TemperatureAbsolute
        eLength = DistanceMeter
        eM = DistanceMeter
        eM3_H = AirVolumeflowDiffuser
        eMC = TemperatureRelativ
        eNumber = Number
        eSpeedMeterperS = AirVelocity
        eUDelta = TemperatureRelativ
        eUDist = DistanceMeter
        eUPower = CoolLoad
        eUVolflow = AirVolumeflowDiffuser
        eUnitDegreeAngle = Angle
        eUnitVolFlow = AirVolumeflowDiffuser
        eUnone = Number
        iGridSmallL = DistanceMeter
        iNA = Number
        iQNormVal = AirVolumeflowDiffuser
        iUandAL_DeltaTK = TemperatureAbsolute
        kelvin = TemperatureAbsolute
        percentRel = Percent
        pieces = Number
        qm = AirVolumeflowDiffuser
        u_Flow = AirVolumeflowDiffuser
        u_Special = Number
        experimentalHeatrecoveryRegisterUse = AirVolumeflowDiffuser
        hPa = AirPressureDrop
        Length_mm = DistanceMilliMeter
        mmUnit = DistanceMilliMeter
        ValueNoUnit = Number
        ''' <summary>
        ''' Despite its name, eNONE has the value 1 and not -1. It gets the AirVolumeflowDiffuser
        ''' entry, so under "DE_m3ph" a value of 100 passed as eNONE shows as 360.
        ''' </summary>
        eNONE = AirVolumeflowDiffuser
        eUnitVolumeFlowNormal = AirVolumeflowDiffuser
        eVolumenstrom = AirVolumeflowDiffuser
        eVolumeflow = AirVolumeflowDiffuser
        eVolumetricFlow = AirVolumeflowDiffuser
        MASSEFLUSS = AirVolumeflowDiffuser
        eUnitAirspecificVolumeflow = AirVolumeflowSlot
        eVolumenstromstrahlklassisch = AirVolumeflowSlot
        eVolumeflowPerMeter = AirVolumeflowSlot
        eVolumetricFlowPerM = AirVolumeflowSlot
        eUnitLength = DistanceMeter
        eLaenge = DistanceMeter
        LAENGE = DistanceMeter
        eDistanceDuct = DistanceMeter
        m = DistanceMeter
        eLength_mm = DistanceMilliMeter
        eUnitTemperatureDifference = TemperatureAbsolute
        eTemperaturdifferenz = TemperatureAbsolute
        TEMPERATURDIFFERENZ = TemperatureAbsolute
        eTemperatureDifference = TemperatureAbsolute
        eTemperatureDiff = TemperatureAbsolute
        eTemperature = TemperatureAbsolute
        eUnitAirTemp = TemperatureAbsolute
        u_Deltat = Number
        u_Temperatur_d = TemperatureAbsolute
        eUnitVelocity = AirVelocity
        eGeschwindigkeit = AirVelocity
        eAirVelocity = AirVelocity
        u_Geschwindigkeit = AirVelocity
        u_Geschwindigkeit_l = AirVelocity
        eUnitAUnbewerteterSchallleistungspegel = SoundPowerLevel
        eSchallleistungspegel = SoundPowerLevel
        eSoundPressure = SoundPowerLevel
        eUnitSchalleistungskorrektur = LWNC
        eNC = LWNC
        eUnitDruckabfall = AirPressureDrop
        eDruckabfall = AirPressureDrop
        eArea = Area
        u_AreaGeo = Area
        eNothing = Number
        _1_Jahr = AirChangeRate
        VOLL = AirVolumeflowDiffuser
        UnitVolumeFlow = AirVolumeflowDiffuser
        m3_s = AirVolumeflowDiffuser
        STANDARD = AirVolumeflowDiffuser
        pascl = AirPressureDropLabControl
        UnitPressuredrop = AirPressureDropLabControl
        UnitSoundPower = SoundPowerLevel
        dB_A = SoundPowerLevel
        DB_LPA = SoundPowerLevel
        UnitDecibel = Decibel
        Linear = Decibel
        Pascal = AirPressureDrop
        ud3dt = AirVolumeflowDiffuser
        mos = AirVelocity
        Wdb = SoundPowerLevel
        deltapd = AirPressureDrop
        w = DistanceMilliMeter
        e__Wave = Decibel
        velocity_0_5 = AirVelocity
        weight_1 = Weight
        AirPressure = AirPressureDrop
        Humidity = Percent
        HumidityAbsoluteStd = Number
        SoundPowerLevelNC = LWNC
        Temperatur = TemperatureRelativ
        TemperaturDifference = TemperatureAbsolute
        TemperatureDiff = TemperatureAbsolute
        WaterPressure = WaterPressureDrop
        convDeltaTemp = TemperatureAbsolute
        convLength = DistanceMilliMeter
        convPower = Power
        convPressDrop = AirPressureDrop
        convRelativHumidity = Percent
        convTemp = TemperatureRelativ
        convVol = AirVolumeflowDiffuser
        Flow = AirVolumeflowDiffuser
        Geschwindigkeit = AirVelocity
        Height = DistanceMilliMeter
        Hoehe = DistanceMilliMeter
        K = TemperatureAbsolute
        NCRating = LWNC
        NotSet = Number
        Percentage = Percent
        Prozent = Percent
        TEMP = TemperatureRelativ
        TEMPDIFF = TemperatureAbsolute
        bar_ = WaterPressureDrop
        degC = TemperatureRelativ
        degC_ = TemperatureAbsolute
        degree = Angle
        kPa = WaterPressureDrop
        kW = Power
        m3_kg = Number
        BAR = WaterPressureDrop
        LS = WaterVolumeflow
        PER = Percent
        USCubicFeetperMinute = AirVolumeflowDiffuser
        PressureDeltaF = TemperatureAbsolute
        PowerBig = Power
        PressureBig = WaterPressureDrop
        AirVelocityDisplay = AirVelocity
        TemperatureDifferenceDiffuser = TemperatureAbsolute
        SoundPowerLevelClass = LWNC
        PercentFactor = Percent
        AirWaterSystemDistances = DistanceMilliMeter
        Leq = SoundPowerLevel
        VolumeFlowRoom = AirVolumeflowRoom
        VolumeFlowPerDiffuser = AirVolumeflowDiffuser
        VelocityOrDepth = AirVelocity
        LengthOrWidth = DistanceMeter
        NoDimension = Number
        ''' <summary>
        ''' This alias points to TemperatureRelativ, so under "US" it picks up the offset 32: a
        ''' value of 10 shows as 50.0 F. Temperature_Difference on the next line points to
        ''' TemperatureAbsolute and shows 10 as 18.0 F.
        ''' </summary>
        TemperatureDifference = TemperatureRelativ
        Temperature_Difference = TemperatureAbsolute
        Density = AirDensity
        RhoAir = AirDensity
        SpecificPower = CoolLoad
        SpecifcPower = CoolLoad
        rho = AirDensity
        Sone = SoundPowerLevel
        SonePhonAs = LWNC
        PressureGradientPa = AirPressureDrop
        mPs = AirVelocity
        dm3PerS = AirVolumeflowDiffuser
        gradient = Angle
        VolFlow = AirVolumeflowDiffuser
        LengthMeterSmall = DistanceMeter
        VelInDucts = DuctVelocity
        DeltaT = TemperatureAbsolute
        Alpha = Angle
        AirspeedActiveLength = AirVelocity
        eWaterFlow = WaterVolumeflow
        eWaterPressure = WaterPressureDrop
        eLongvelocity = AirVelocity
        eDeltaTemperature = TemperatureAbsolute
        eDptCoefficient = AirPressureDrop
        AirTempDiff2 = TemperatureAbsolute
        SoundPressureLevels = SoundPowerLevel
        SpecificThermalCapacity = CoolLoad
        ThermalCapacity = Power
        Velocity3 = AirVelocity
        VelocityMs = AirVelocity
        ''' <summary>
        ''' Another alias of -1. It is skipped by GetList and by the default loop, and it is
        ''' rejected by the array accessors in the same way as None.
        ''' </summary>
        Unknown = None
        cm = DistanceMeter
        temp_diff = TemperatureAbsolute
        heat_flux_density = CoolLoad
        PacuPressurePa = AirPressureDrop
        NoiseDezibel = SoundPowerLevel
        AngleDeg = Angle
        DELTA_T = TemperatureAbsolute
        V_MEAN = AirVelocity
        ' Names of the lab-control room wizard (063): room volume flows in l/s, room pressure,
        ' room size and height, counts and shares.
        ml = AirVolumeflowRoom
        Lsec = AirVolumeflowRoom
        eVolFlow = AirVolumeflowRoom
        WithUnit = AirVolumeflowRoom
        Text0 = AirVolumeflowRoom
        mbar = AirPressureDropLabControl
        PropertyPressure = AirPressureDropLabControl
        AreaText = Area
        Text = DistanceMeter
        NumberInput = Number
        Count = Number
        eUnitUNDEFINED = None
        ''' <summary>
        ''' eUnitNONE has the value 0, the AirVolumeflowRoom index, so it gets the room volume-flow
        ''' settings and not the empty handling that None receives.
        ''' </summary>
        eUnitNONE = AirVolumeflowRoom
        eUnitM3Per3600S = AirVolumeflowRoom
        eUnitKFW = AirPressureDropLabControl
        UnitLength = DistanceMeter
        UnitTemperature = TemperatureRelativ
        UnitRasterNumber = RasterUnit
        UnitAirVolume = AirVolumeflowRoom
        UnitUndefined = None
        UnitThermalPower = CoolLoad
        UnitSoundPressureLevel = SoundPowerLevel
        UnitSoundPowerLevel = SoundPowerLevel
        UnitVelocity = AirVelocity
        cl_Length_m = DistanceMeter
        MillimeterK = DistanceMeter
        simpleMetric_LengthLarge_Less3_1 = DistanceMeter
        KilogramMinute = Number
        cl_Temperature_K = TemperatureAbsolute
        cl_RadiusOfAction = AirVelocity
        cl_Velocity_ms = AirVolumeflowDiffuser
        cl_Pressure_Pa = AirPressureDrop
        cl_Noise_dBA = SoundPowerLevel
        cl_Flow_lps = AirVolumeflowDiffuser
        Speed_mPs = AirVelocity
        SPL = SoundPowerLevel
        Damping_dB = Decibel
        WattPerSquareMeter = CoolLoad
        PerHour = AirChangeRate
        ' Names of the air-water room wizard (074).
        metre = DistanceMeter
        lengthMeter = DistanceMeter
        eUnitNoUnitSpecified = DistanceMeter
        eUnitNumber = Number
        Rows = RasterUnit
        Temp_K = TemperatureRelativ
        TempDifference = TemperatureAbsolute
        Heating = Power
        UnitCoolingPower = Power
        PowerPerLength = CoolLoad
        dather = Decibel
        MeterPerHour = AirVolumeflowRoom
        FlowVolume = AirVolumeflowDiffuser
        PressureKPA = WaterPressureDrop
        SoundPressureLevel = SoundPowerLevel
        unit = Percent
        RelHumidity = Percent
        VolumePercent = Percent
        Assembly = DistanceMilliMeter
        ms = AirVelocity
        ElectricalPower = Power
        FilterArea = Area
        MediumPressureDrop = WaterPressureDrop
        MediumVolumeFlowRate = WaterVolumeflow
        uTemperature = TemperatureRelativ
        uRelFeuchte = Percent
        unit_degree_kelvin = TemperatureAbsolute
        unit_percent = Percent
        unbekannt = None
        m3 = AirVolumeflowDiffuser
        cum = AirVolumeflowDiffuser
        eDb = SoundPowerLevel
        PercentRH = Percent
        VolumenfluidExternVER = WaterVolumeflow
        DecibelB = Decibel
    End Enum

#End Region

    ''' <summary>
    ''' All nine arrays are parallel: slot n of each describes the eUnit member whose value is n.
    ''' They are serialized as they are, so an instance read back keeps the array length it was
    ''' written with, and a unit added to eUnit later lies outside that length.
    ''' </summary>
    <DataMember()> Private _Factor() As Double
    ''' <summary>
    ''' Each slot holds a composite format string with two placeholders. For example,
    ''' "({0:0.0}…{1:0.0})" filled with 1 and 2.5 gives "(1.0…2.5)". AngleDiscrete uses ";" as the
    ''' separator, and LWNC holds an empty string.
    ''' </summary>
    <DataMember()> Private _InputRangeFormat() As String
    ''' <summary>
    ''' The location string passed to the constructor, kept exactly as given. Location returns it,
    ''' and GetList hands it to every clsUnit it builds.
    ''' </summary>
    <DataMember()> Private _Location As String
    ''' <summary>
    ''' Added after the multiplication by _Factor. Only TemperatureRelativ under "US" sets a
    ''' non-zero offset (32); every other assigned slot holds 0.
    ''' </summary>
    <DataMember()> Private _Offset() As Double
    ''' <summary>
    ''' The number of decimals. DisplayValue turns it into an "F" format, Format into a "0.00…"
    ''' pattern and StrFormat into "N0" or "F"; Round uses it as the digit count for Math.Round.
    ''' </summary>
    <DataMember()> Private _Precision() As Integer
    ''' <summary>
    ''' Empty in nearly every assigned slot. Only SoundPowerLevel under "DE" ("LWA") and
    ''' InsertionLoss in both sets carry a title.
    ''' </summary>
    <DataMember()> Private _Titel() As String
    ''' <summary>
    ''' The unit label that Unit and GetUnitAsStringByEnum return and that valueWithUnitsToString
    ''' appends after the formatted number.
    ''' </summary>
    <DataMember()> Private _Unit() As String
    ''' <summary>
    ''' The lower bound in stored units, compared with the value before Factor and Offset are
    ''' applied. The constructor loop sets it to Double.MinValue, and a few units raise it.
    ''' </summary>
    <DataMember()> Private _LowestValue() As Double
    ''' <summary>
    ''' The upper bound in stored units. It defaults to Double.MaxValue, and only AirVelocity and
    ''' DuctVelocity under "DE" (20) and InsertionLoss (50) lower it.
    ''' </summary>
    <DataMember()> Private _HighestValue() As Double

    ''' <summary>
    ''' DisplayValue compares limitTo with "=" against Low, High and Both, and never as bit flags.
    ''' The aliases Min and Max select one side, and None and its aliases turn off both
    ''' replacements.
    ''' </summary>
    Public Enum eLimit As Integer
        None = 0
        High = 1
        Low = 2
        Both = 3
        NotSet = None
        eStandard = None
        eNothing = None
        NotDefined = None
        Surface = None
        Min = Low
        Max = High
        Up = High
    End Enum

    ''' <summary>
    ''' The implicit values are None = 0, RoundUp = 1 and Roundoff = 2. Round does not take this
    ''' enum; it always uses Math.Round with the unit's precision.
    ''' </summary>
    Public Enum eRoundMethod
        None = 0
        RoundUp
        Roundoff
    End Enum

#Region "List version"

    ''' <summary>
    ''' Writes the three unit sets one after another to a CSV file and returns an empty dictionary.
    ''' Only the first write includes the header, so one call produces one header followed by all
    ''' rows. The file is opened for appending, so calling again adds another header and another
    ''' copy of the rows.
    ''' </summary>
    Public Shared Function GetLists() As Dictionary(Of String, List(Of clsUnit))
        ' Nothing is added to this dictionary, so a caller always receives an empty one. The
        ' useful result is the file written below.
        Dim result As New Dictionary(Of String, List(Of clsUnit))

        ' The FileInfo only carries the path. WriteList opens it through FullName, and
        ' StreamWriter creates the file when it does not exist yet.
        Dim fi As New System.IO.FileInfo("D: \clsUnits.csv")

        ' Each call builds a fresh catalogue and reads it through GetList before writing. The
        ' three calls share one file, so their order fixes the row order: DE_lps, then DE_m3ph,
        ' then US.
        WriteList(New clsUnits("DE_lps").GetList, fi, System.IO.FileMode.Append, True)
        WriteList(New clsUnits("DE_m3ph").GetList, fi, System.IO.FileMode.Append, False)
        WriteList(New clsUnits("US").GetList, fi, System.IO.FileMode.Append, False)

        Return result

    End Function

    ''' <summary>
    ''' The writer opens target for appending, so rows go after any existing content. Encoding.UTF8
    ''' writes a byte-order mark only when the file is empty.
    ''' </summary>
    Public Shared Sub WriteList(list As List(Of clsUnit), target As System.IO.FileInfo, mode As System.IO.FileMode, writeHeader As Boolean)

        ' The second constructor argument, True, opens the file in append mode. Using closes the
        ' file even if a row's Write throws, and AutoFlush means the lines written before that
        ' point are already on disk.
        Using SW As New System.IO.StreamWriter(target.FullName, True, System.Text.Encoding.UTF8) With {
                .AutoFlush = True}

            ' The header comes from clsUnit, so the column order is defined there and not here.
            If writeHeader Then SW.WriteLine(clsUnit.WriteHeader)

            ' Rows keep the order of the list, which is the order in which GetList visited the
            ' enum values.
            For Each i In list
                SW.WriteLine(i.Write)
            Next

        End Using

    End Sub

    ''' <summary>
    ''' Builds one clsUnit per eUnit member except None. An entry whose construction throws is
    ''' skipped silently, so the list can be shorter than the enum.
    ''' </summary>
    Public Function GetList() As List(Of clsUnit)
        ' Stays empty when every construction fails, for example on an instance whose arrays are
        ' all Nothing.
        Dim result As New List(Of clsUnit)

        ' Enum.GetValues returns one entry per member name, aliases included, sorted by unsigned
        ' magnitude, so -1 comes last. An index shared by several names is therefore visited once
        ' per name, and the list holds one clsUnit per name and not per distinct unit.
        For Each EnumEntry In [Enum].GetValues(GetType(eUnit))

            ' The integer value is the array index that every constructor argument below uses.
            Dim v As Integer = CInt(EnumEntry)

            ' Drops None and all of its aliases; their index -1 would be outside every array.
            If v <> -1 Then

                ' For an instance read back from a stream with shorter arrays, an index beyond
                ' their length throws here, and that entry is dropped without any notice.
                Try

                    ' Every argument is read at index v, so each array needs a slot for every
                    ' non-negative member.
                    result.Add(New clsUnit(CType([Enum].Parse(GetType(eUnit), CStr(EnumEntry)), eUnit),
                                           _Factor(v), _InputRangeFormat(v), Me.Location, _Offset(v),
               _Precision(v), _Titel(v), _Unit(v), _LowestValue(v), _HighestValue(v)))

                Catch ex As Exception

                End Try

            End If

        Next

        ' Contains entries only for indices whose construction succeeded; unassigned slots still
        ' produce entries with factor 0 and Nothing strings.
        Return result

    End Function

#End Region

#Region "Sub New"

    ''' <summary>
    ''' location chooses the unit set. "DE_lps" and "DE_m3ph" differ only in the volume-flow entries
    ''' set by the first Select. All other entries come from the second Select, which is keyed on
    ''' the first two characters, "DE" or "US". A location shorter than two characters makes
    ''' Substring throw. An unknown location leaves every entry at factor 0, offset 0, precision 0
    ''' and Nothing strings.
    ''' </summary>
    Public Sub New(ByVal location As String)
        ' The count includes None, so each array has one slot more than the highest index needs.
        Dim vunitCount As Integer = [Enum].GetValues(GetType(eUnit)).Length
        ' VB's ReDim takes the upper bound, so each array gets vunitCount slots. Because GetValues
        ' counts every member name, vunitCount is the number of names, far more than the 45
        ' distinct indices, and slots above 44 are never assigned.
        ReDim _Titel(vunitCount - 1), _Factor(vunitCount - 1), _Offset(vunitCount - 1),
            _Unit(vunitCount - 1), _Precision(vunitCount - 1), _InputRangeFormat(vunitCount - 1),
              _LowestValue(vunitCount - 1), _HighestValue(vunitCount - 1)

        ' Stored exactly as passed, including case; the Select blocks below compare
        ' case-sensitively, so "de_lps" matches neither of them.
        _Location = location

        ' One index variable is reused by every block below, so each block must assign v before it
        ' writes, or it overwrites the previous unit's slot.
        Dim v As Integer

        ' Limits default to the whole Double range so that a unit without explicit limits is never
        ' replaced by "<" or ">" text in DisplayValue. This loop must run before the location
        ' blocks, which override these defaults for a few units.
        For Each EnumEntry In [Enum].GetValues(GetType(eUnit))

            ' Aliases repeat here, so the same slot is reset several times, which has no further
            ' effect.
            v = CInt(EnumEntry)

            ' Skipping -1 matters because None and its aliases would otherwise index below the
            ' start of the array.
            If v <> -1 Then
                ' With these defaults no stored value can be below the lower limit. Only
                ' NegativeInfinity is below Double.MinValue and would show as "<" followed by it.
                _LowestValue(v) = Double.MinValue
                _HighestValue(v) = Double.MaxValue
            End If

        Next

#Region "Simetrics Version"
        ' Only exact matches land here. "US" falls through and gets its volume-flow entries in the
        ' second Select instead.
        Select Case location

            ' For "DE_lps" the stored volume flows are shown unchanged with factor 1, so a stored
            ' 100 shows as "100" with the label "l/s".
            Case "DE_lps"

                'FireDampersVolumeFlow

                v = eUnit.FireDampersVolumeFlow

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "l/s"
                    ._Precision(v) = 0
                    ' The range text uses whole numbers, matching display precision 0: 12.4 and
                    ' 300 give "(12…300)".
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'TemplateVolumeFlow

                v = eUnit.TemplateVolumeFlow

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "l/s"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AirVolumeflowRoom

                v = eUnit.AirVolumeflowRoom

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "l/s"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AirVolumeflowDiffuser

                v = eUnit.AirVolumeflowDiffuser

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "l/s"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AirVolumeflowSlot

                v = eUnit.AirVolumeflowSlot

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ' The same factor as the room and diffuser flows; only the label adds "*m" for
                    ' a flow per metre.
                    ._Unit(v) = "l/s*m"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'SpecificVolumeFlow

                v = eUnit.SpecificVolumeFlow

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "l/s,m²"
                    ' Precision 1 here, unlike the other volume flows at 0, so a stored 2.34 shows
                    ' as "2.3".
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

            ' Factor 3.6 converts l/s to m³/h, so 100 l/s shows as 360.
            Case "DE_m3ph"

                'FireDampersVolumeFlow

                v = eUnit.FireDampersVolumeFlow

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 3.6
                    ._Offset(v) = 0
                    ._Unit(v) = "m³/h"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'TemplateVolumeFlow

                v = eUnit.TemplateVolumeFlow

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 3.6
                    ._Offset(v) = 0
                    ._Unit(v) = "m³/h"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AirVolumeflowRoom

                v = eUnit.AirVolumeflowRoom

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 3.6
                    ._Offset(v) = 0
                    ._Unit(v) = "m³/h"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AirVolumeflowDiffuser

                v = eUnit.AirVolumeflowDiffuser

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 3.6
                    ._Offset(v) = 0
                    ._Unit(v) = "m³/h"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AirVolumeflowSlot

                v = eUnit.AirVolumeflowSlot

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 3.6
                    ._Offset(v) = 0
                    ._Unit(v) = "m³/h*m"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'SpecificVolumeFlow

                v = eUnit.SpecificVolumeFlow

                With Me

                    ._Titel(v) = ""
                    ' With factor 3.6 and precision 1, a stored 2 shows as "7.2" with the label
                    ' "m³/h,m²".
                    ._Factor(v) = 3.6
                    ._Offset(v) = 0
                    ._Unit(v) = "m³/h,m²"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

        End Select
#End Region

        ' Sets the entries that both German variants share, and the whole US set.
        Select Case location.Substring(0, 2)

            ' Any location starting with "DE" reaches here. One such as "DE_x", which the first
            ' Select did not match, gets these shared entries while its six volume-flow slots keep
            ' factor 0.
            Case "DE"

                'Weight

                v = eUnit.Weight

                With Me
                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "Kg"
                    ' Display precision 1 while the range text uses whole numbers: a stored 12.34
                    ' shows as "12.3", but a range 12.34 to 50 reads "(12…50)".
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'FireDampersUpstreamVelocity

                v = eUnit.FireDampersUpstreamVelocity

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "m/s"
                    ._Precision(v) = 1
                    ' Unlike AirVelocity below, this unit sets no limits, so any velocity is shown
                    ' as a number.
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With


                'AirChangeRate

                v = eUnit.AirChangeRate

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ' The empty label means valueWithUnitsToString still appends the separator:
                    ' 2.5 gives "2.5 " with a trailing space.
                    ._Unit(v) = ""
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                ' One With block covers several units. Reassigning v inside it is fine because the
                ' block's target is Me, not an array element.
                With Me


                    'AirPressureDrop

                    v = eUnit.AirPressureDrop


                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "Pa"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"
                    ' Stored values below 5 show as "<5".
                    ._LowestValue(v) = 5
                    ' Only the lower side is limited. The comparison is strict, so exactly 5 shows
                    ' as "5" and 4.99 shows as "<5".
                    ._HighestValue(v) = Double.MaxValue


                    'AirPressureDropLabControl

                    v = eUnit.AirPressureDropLabControl


                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "Pa"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"
                    ' Set explicitly to the same whole range the constructor loop already gave, so
                    ' this unit never shows limit text.
                    ._LowestValue(v) = Double.MinValue
                    ._HighestValue(v) = Double.MaxValue


                    'AirVelocity

                    v = eUnit.AirVelocity

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "m/s"
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"
                    ' Values outside 0.1 to 20 show as "<0.1" or ">20.00" instead of as numbers.
                    ' Only the German set limits AirVelocity; the US entry keeps the full range.
                    ._LowestValue(v) = 0.1
                    ._HighestValue(v) = 20


                    'DistanceMeter

                    v = eUnit.DistanceMeter

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "m"
                    ' Precision 2 is used for display, while the range format shows one or two
                    ' decimals.
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.0#}…{1:0.0#})"

                    'DistanceMilliMeter

                    v = eUnit.DistanceMilliMeter

                    ._Titel(v) = ""
                    ' Factor 1000 shows a stored 0.25 as 250 mm.
                    ._Factor(v) = 1000
                    ._Offset(v) = 0
                    ._Unit(v) = "mm"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"


                    ' Power shares this With block. Display precision 0 shows whole watts, while
                    ' the range text allows up to two decimals for the lower bound and one for the
                    ' upper.
                    v = eUnit.Power

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "W"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0.##}…{1:0.#})"

                End With

                ' PowerK and PowerKSmall both show the stored number unchanged, with factor 1,
                ' under the label "kW". They differ only in precision: 0 here and 1 for
                ' PowerKSmall.
                v = eUnit.PowerK

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "kW"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0.##}…{1:0.#})"

                End With

                v = eUnit.PowerKSmall

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "kW"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0.##}…{1:0.#})"
                End With

                ' Labelled "W" with factor 1 here. Under "US" the same index becomes "MBtu/h" with
                ' factor 3.412.
                v = eUnit.PowerM

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "W"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0.##}…{1:0.#})"
                End With

                'TemperatureForElTemp

                v = eUnit.TemperatureRelativ

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "°C"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With


                ' No offset, so a stored difference shows unchanged with the label "K".
                v = eUnit.TemperatureAbsolute

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "K"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

                'WaterPressureDrop

                v = eUnit.WaterPressureDrop

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "kPa"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

                'WaterVelocity

                v = eUnit.WaterVelocity

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "m/s"
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"

                End With


                'WaterVolumeflow

                v = eUnit.WaterVolumeflow

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "l/h"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'SoundPowerLevel

                v = eUnit.SoundPowerLevel

                With Me

                    ' One of only two non-empty titles in the German set;
                    ' Titel(eUnit.SoundPowerLevel) returns "LWA".
                    ._Titel(v) = "LWA"
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "dB(A)"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"
                    ' Levels below 15 show as "<15".
                    ._LowestValue(v) = 15

                End With

                'Number

                v = eUnit.Number

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ' The empty label gives a bare number; valueWithUnitsToString adds only the
                    ' separator.
                    ._Unit(v) = ""
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'CoolLoad

                v = eUnit.CoolLoad

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "W/m²"
                    ._Precision(v) = 1
                    ' The range text shows two decimals for the lower bound and one for the upper:
                    ' 0.5 and 120 give "(0.50…120.0)".
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.0})"

                End With

                'DimAngle

                v = eUnit.Angle

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "°"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AngleDiscrete

                v = eUnit.AngleDiscrete

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "°"
                    ._Precision(v) = 0
                    ' A semicolon separates the two values here, unlike the "…" of the range
                    ' formats.
                    ._InputRangeFormat(v) = "({0:0};{1:0})"

                End With

                'Area

                v = eUnit.Area

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "m²"
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"

                End With

                'SmallArea

                v = eUnit.SmallArea

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "m²"
                    ' Display precision 4, while the range text shows two decimals: 0.01234
                    ' displays as "0.0123" but appears as "0.01" in a range.
                    ._Precision(v) = 4
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"

                End With


                'Volume

                v = eUnit.Volume

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "m³"
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"

                End With

                'Dewpoint

                v = eUnit.Dewpoint

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ' The label is "%" with factor 1, so the stored number is shown as given.
                    ._Unit(v) = "%"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'RasterUnit

                v = eUnit.RasterUnit

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ' The label differs by set: "Raster" here and "RU" under "US"; the factor is 1
                    ' in both.
                    ._Unit(v) = "Raster"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AirDensity

                v = eUnit.AirDensity

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "kg/m³"
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"

                End With

                'Decibel

                v = eUnit.Decibel

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "dB"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'LWNC

                v = eUnit.LWNC

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = ""
                    ._Precision(v) = 0
                    ' The format is empty, so the input-range text for this unit is empty whatever
                    ' values are passed in.
                    ._InputRangeFormat(v) = ""
                    ' Values below 9 show as "<9". No upper limit is set, so high values show
                    ' unchanged.
                    ._LowestValue(v) = 9
                End With

                'Percent

                v = eUnit.Percent

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "%"
                    ' Precision 3 with factor 1, so a stored 12.5 shows as "12.500". No scaling by
                    ' 100 happens; the range text uses whole numbers.
                    ._Precision(v) = 3
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'DistanceMMPrecision1

                v = eUnit.DistanceMMPrecision1

                With Me

                    ._Titel(v) = ""
                    ' Factor 1000 with precision 1, so a stored 0.2505 shows as "250.5" mm, one
                    ' decimal more than DistanceMilliMeter.
                    ._Factor(v) = 1000
                    ._Offset(v) = 0
                    ._Unit(v) = "mm"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'DistanceMilliMeterIncPrec

                v = eUnit.DistanceMilliMeterIncPrec

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1000
                    ._Offset(v) = 0
                    ._Unit(v) = "mm"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With


                'Voltage

                v = eUnit.Voltage

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "V"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'Current

                v = eUnit.Current

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "A"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'Torque

                v = eUnit.Torque

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "Nm"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'DuctVelocity

                v = eUnit.DuctVelocity

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "m/s"
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"
                    ' The same limits as AirVelocity: below 0.1 shows "<0.1" and above 20 shows
                    ' ">20.00" at precision 2.
                    ._LowestValue(v) = 0.1
                    ._HighestValue(v) = 20

                End With

                'Currency

                v = eUnit.Currency

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ' Factor 1 and "EUR" in both sets; no currency conversion takes place.
                    ._Unit(v) = "EUR"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'InsertionLoss

                v = eUnit.InsertionLoss

                With Me

                    ._Titel(v) = "Insertion loss"
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "dB"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"
                    ' Values above 50 show as ">50".
                    ._HighestValue(v) = 50

                End With

            ' Matches any location starting with "US". Since the first Select only matched exact
            ' German strings, every volume-flow entry for this set is assigned in this block.
            Case "US"

                'Weight

                v = eUnit.Weight

                With Me

                    ._Titel(v) = ""
                    ' 10 kg shows as 22.0 lb.
                    ._Factor(v) = 2.204585537918871
                    ._Offset(v) = 0
                    ._Unit(v) = "lb"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'FireDampersUpstreamVelocity

                v = eUnit.FireDampersUpstreamVelocity

                With Me

                    ._Titel(v) = ""
                    ' 1 m/s shows as 197 fpm at precision 0.
                    ._Factor(v) = 196.85039370078738
                    ._Offset(v) = 0
                    ._Unit(v) = "fpm"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

                'FireDampersVolumeFlow

                v = eUnit.FireDampersVolumeFlow

                With Me

                    ._Titel(v) = ""
                    ' 100 l/s shows as 212 cfm.
                    ._Factor(v) = 2.1189
                    ._Offset(v) = 0
                    ._Unit(v) = "cfm"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'TemplateVolumeFlow

                v = eUnit.TemplateVolumeFlow

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 2.1189
                    ._Offset(v) = 0
                    ._Unit(v) = "cfm"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With


                'AirChangeRate

                v = eUnit.AirChangeRate

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = ""
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AirPressureDrop

                v = eUnit.AirPressureDrop

                With Me

                    ._Titel(v) = ""
                    ' 249 Pa shows as 1.000 in.w.g. at precision 3. As with all limits, the 0.02
                    ' lower bound is compared with the stored value before conversion.
                    ._Factor(v) = 1 / 249
                    ._Offset(v) = 0
                    ._Unit(v) = "in.w.g."
                    ._Precision(v) = 3
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"
                    ._LowestValue(v) = 0.02
                    ._HighestValue(v) = Double.MaxValue

                End With


                'AirVolumeflowRoom

                v = eUnit.AirVolumeflowRoom

                With Me

                    ._Titel(v) = ""
                    ' The same factor as FireDampersVolumeFlow, so 100 l/s shows as "212" cfm.
                    ._Factor(v) = 2.1189
                    ._Offset(v) = 0
                    ._Unit(v) = "cfm"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AirVolumeflowDiffuser

                v = eUnit.AirVolumeflowDiffuser

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 2.1189
                    ._Offset(v) = 0
                    ._Unit(v) = "cfm"
                    ._Precision(v) = 0
                    ' The lower bound shows one decimal and the upper none: 12.34 and 300 give
                    ' "(12.3…300)".
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0})"

                End With

                'AirVolumeflowSlot

                v = eUnit.AirVolumeflowSlot

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 2.1189
                    ._Offset(v) = 0
                    ._Unit(v) = "cfm*m"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0})"

                End With

                'AirVelocity

                v = eUnit.AirVelocity

                With Me

                    ._Titel(v) = ""
                    ' No limits are set here, so the whole range from the constructor loop stays:
                    ' 2.5 m/s shows as "492" fpm, and 25 m/s shows as a number too.
                    ._Factor(v) = 196.85039370078738
                    ._Offset(v) = 0
                    ._Unit(v) = "fpm"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

                ' DistanceMeter

                v = eUnit.DistanceMeter

                With Me

                    ._Titel(v) = ""
                    ' 2 m shows as 6.56 ft.
                    ._Factor(v) = 3.28
                    ._Offset(v) = 0
                    ._Unit(v) = "ft."
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With


                'DistanceMilliMeter

                v = eUnit.DistanceMilliMeter

                With Me

                    ._Titel(v) = ""
                    ' Factor 39.37 with precision 2, so a stored 0.25 shows as "9.84" in.
                    ._Factor(v) = 39.37007874015748
                    ._Offset(v) = 0
                    ._Unit(v) = "in"
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

                v = eUnit.PowerM

                With Me

                    ._Titel(v) = ""
                    ' A stored 1000 shows as "3412" with the label "MBtu/h".
                    ._Factor(v) = 3.412
                    ._Offset(v) = 0
                    ._Unit(v) = "MBtu/h"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'Power

                v = eUnit.Power

                With Me

                    ._Titel(v) = ""
                    ' A stored 1000 W shows as "3412" Btu/h at precision 0.
                    ._Factor(v) = 3.412
                    ._Offset(v) = 0
                    ._Unit(v) = "Btu/h"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With


                'TemperatureForElTemp

                v = eUnit.TemperatureRelativ

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1.8
                    ' Offset is added after Factor, so 20 °C gives 20 × 1.8 + 32 = 68.0 F.
                    ._Offset(v) = 32
                    ._Unit(v) = "F"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

                'TemperatureAbsolute

                v = eUnit.TemperatureAbsolute

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1.8
                    ' There is no offset, so this only scales a difference: 10 K shows as 18.0 F.
                    ._Offset(v) = 0
                    ._Unit(v) = "F"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

                'WaterPressureDrop

                v = eUnit.WaterPressureDrop

                With Me

                    ._Titel(v) = ""
                    ' A stored 20 kPa shows as "6.7" ft WG at precision 1.
                    ._Factor(v) = 0.335
                    ._Offset(v) = 0
                    ._Unit(v) = "ft WG"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'WaterVelocity

                v = eUnit.WaterVelocity

                With Me

                    ._Titel(v) = ""
                    ' Same factor as DistanceMeter: 1.5 m/s shows as "4.92" fps.
                    ._Factor(v) = 3.28
                    ._Offset(v) = 0
                    ._Unit(v) = "fps"
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"

                End With

                'WaterVolumeflow

                v = eUnit.WaterVolumeflow

                With Me

                    ._Titel(v) = ""
                    ' 1000 l/h shows as 4.33 gpm.
                    ._Factor(v) = 0.004333333333333333
                    ._Offset(v) = 0
                    ._Unit(v) = "gpm"
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"

                End With

                'SoundPowerLevel

                v = eUnit.SoundPowerLevel

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "dB(A)"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"
                    ._LowestValue(v) = 15

                End With

                'Number

                v = eUnit.Number

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = ""
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'CoolLoad

                v = eUnit.CoolLoad

                With Me

                    ._Titel(v) = ""
                    ' A stored 100 W/m² shows as "31.7" BTU/h ft².
                    ._Factor(v) = 0.31712
                    ._Offset(v) = 0
                    ._Unit(v) = "BTU/h ft²"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

                'DimAngle

                v = eUnit.Angle

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "°"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'AngleDiscrete

                v = eUnit.AngleDiscrete

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "°"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0};{1:0})"

                End With
                'Area

                v = eUnit.Area

                With Me

                    ._Titel(v) = ""
                    ' 2 m² shows as 21.53 sq. ft.
                    ._Factor(v) = 10.7639
                    ._Offset(v) = 0
                    ._Unit(v) = "sq. ft."
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"

                End With

                'Volume

                v = eUnit.Volume

                With Me

                    ._Titel(v) = ""
                    ' A stored 2 m³ shows as "70.58" ft³ at precision 2.
                    ._Factor(v) = 35.287552
                    ._Offset(v) = 0
                    ._Unit(v) = "ft³"
                    ._Precision(v) = 2
                    ._InputRangeFormat(v) = "({0:0.00}…{1:0.00})"

                End With

                'Dewpoint

                v = eUnit.Dewpoint

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "%"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'RasterUnit

                v = eUnit.RasterUnit

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "RU"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'SpecificVolumeFlow

                v = eUnit.SpecificVolumeFlow

                With Me

                    ._Titel(v) = ""
                    ' A stored 10 gives 1.97, which shows as "2.0" at precision 1.
                    ._Factor(v) = 0.1968524419587696
                    ._Offset(v) = 0
                    ._Unit(v) = "cfm,ft²"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

                'AirDensity

                v = eUnit.AirDensity

                With Me

                    ._Titel(v) = ""
                    ' A stored 1.2 kg/m³ shows as "0.0750" lb/ft³; precision 4 keeps the small
                    ' result readable.
                    ._Factor(v) = 0.06247487890117374
                    ._Offset(v) = 0
                    ._Unit(v) = "lb/ft³"
                    ._Precision(v) = 4
                    ._InputRangeFormat(v) = "({0:0.0000}…{1:0.0000})"

                End With

                'Decibel

                v = eUnit.Decibel

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "dB"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'LWNC

                v = eUnit.LWNC

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = ""
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = ""
                    ' The same lower limit as the German set: values below 9 show as "<9".
                    ._LowestValue(v) = 9

                End With

                'Percent

                v = eUnit.Percent

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "%"
                    ._Precision(v) = 3
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'DistanceMMPrecision1

                v = eUnit.DistanceMMPrecision1

                With Me

                    ._Titel(v) = ""
                    ' Stays metric under "US", so a stored 0.2505 still shows as "250.5" mm.
                    ._Factor(v) = 1000
                    ._Offset(v) = 0
                    ._Unit(v) = "mm"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'DistanceMilliMeterIncPrec

                v = eUnit.DistanceMilliMeterIncPrec

                With Me

                    ._Titel(v) = ""
                    ' A stored 0.25 shows as 9.8 in at precision 1.
                    ._Factor(v) = 39.37007874015748
                    ._Offset(v) = 0
                    ._Unit(v) = "in"
                    ._Precision(v) = 1
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'Torque

                v = eUnit.Torque

                With Me

                    ._Titel(v) = ""
                    ' A stored 10 Nm gives 88.51, which shows as "89" lbsf.in at precision 0.
                    ._Factor(v) = 8.851
                    ._Offset(v) = 0
                    ._Unit(v) = "lbsf.in"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'DuctVelocity

                v = eUnit.DuctVelocity

                With Me

                    ._Titel(v) = ""
                    ' No limits here, so a stored 10 m/s shows as "1969" fpm, and values above 20
                    ' are not replaced as they are under "DE".
                    ._Factor(v) = 196.85039370079
                    ._Offset(v) = 0
                    ._Unit(v) = "fpm"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0.0}…{1:0.0})"

                End With

                'Currency

                v = eUnit.Currency

                With Me

                    ._Titel(v) = ""
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ' Factor 1 and label "EUR", the same as in the German set.
                    ._Unit(v) = "EUR"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"

                End With

                'InsertionLoss

                v = eUnit.InsertionLoss

                With Me

                    ._Titel(v) = "Insertion loss"
                    ._Factor(v) = 1
                    ._Offset(v) = 0
                    ._Unit(v) = "dB"
                    ._Precision(v) = 0
                    ._InputRangeFormat(v) = "({0:0}…{1:0})"
                    ._HighestValue(v) = 50

                End With

        End Select

    End Sub

#End Region

#Region "Properties & functions"

    ''' <summary>
    ''' This is the default property, so indexing an instance by a unit returns that unit's factor.
    ''' eUnit.None indexes -1 and throws IndexOutOfRangeException. The same holds for every per-unit
    ''' accessor except Unit, Factor, Offset, InputRangeFormat and Precision.
    ''' </summary>
    Default Public ReadOnly Property Factor(ByVal nUnit As eUnit) As Double
        Get
            ' A value without a unit (None) is converted one to one.
            If nUnit = eUnit.None Then Return 1
            ' An alias indexes the slot of its target: Factor(eUnit.m3_h) under "DE_m3ph" returns
            ' 3.6, the AirVolumeflowDiffuser factor.
            Return _Factor(nUnit)
        End Get
    End Property

    ''' <summary>
    ''' -1 means use the stored precision. Precision 2 gives "0.00", and precision 0 gives "0" with
    ''' no decimal point.
    ''' </summary>
    Public ReadOnly Property Format(ByVal nUnit As eUnit, Optional customDecimalPrecision As Integer = -1) As String
        Get
            ' If() evaluates only the chosen branch, so with a custom precision None never reaches
            ' _Precision. With the default -1, None indexes -1 and throws. A negative custom
            ' precision other than -1 makes the String constructor throw
            ' ArgumentOutOfRangeException.
            Dim decimalPrecision As Integer = If(customDecimalPrecision = -1, _Precision(nUnit), customDecimalPrecision)

            ' Precision 3 gives "0.000". These custom patterns add no group separators, the same
            ' as the F formats in DisplayValue.
            Return If(decimalPrecision = 0,
            "0",
            "0." & New String("0"c, decimalPrecision))
        End Get
    End Property

    Public ReadOnly Property InputRangeFormat(ByVal nUnit As eUnit) As String
        Get
            ' A field without a unit (None) has no range format.
            If nUnit = eUnit.None Then Return Nothing
            ' An alias returns its target's format; LWNC yields an empty string, not Nothing.
            Return _InputRangeFormat(nUnit)
        End Get
    End Property

    Public ReadOnly Property Location() As String
        Get
            ' Exactly the constructor argument, so "DE_lps" and "DE_m3ph" remain distinguishable
            ' here even though they share most entries.
            Return _Location
        End Get
    End Property

    Public ReadOnly Property Offset(ByVal nUnit As eUnit) As Double
        Get
            ' A value without a unit (None) is converted one to one.
            If nUnit = eUnit.None Then Return 0
            ' Non-zero only for TemperatureRelativ under "US", where it returns 32.
            Return _Offset(nUnit)
        End Get
    End Property

    Public ReadOnly Property Precision(ByVal nUnit As eUnit) As Integer
        Get
            ' A field without a unit (None) shows whole numbers.
            If nUnit = eUnit.None Then Return 0
            ' Unlike Format, this accessor handles None, so StrFormat can call it for None without
            ' throwing.
            Return _Precision(nUnit)
        End Get
    End Property

    Public ReadOnly Property Titel(ByVal nUnit As eUnit) As String
        Get
            ' Returns Nothing for any slot that no location block assigned.
            Return _Titel(nUnit)
        End Get
    End Property

    Public ReadOnly Property LowestValue(ByVal nUnit As eUnit) As Double
        Get
            ' In stored units. It is Double.MinValue unless a block raised it, for example 0.1 for
            ' AirVelocity under "DE".
            Return _LowestValue(nUnit)
        End Get
    End Property

    Public ReadOnly Property HighestValue(ByVal nUnit As eUnit) As Double
        Get
            ' In stored units. It is Double.MaxValue unless a block lowered it, for example 50 for
            ' InsertionLoss.
            Return _HighestValue(nUnit)
        End Get
    End Property

    ''' <summary>
    ''' None is handled before the array access, so it yields an empty string instead of an index
    ''' error.
    ''' </summary>
    Public ReadOnly Property Unit(ByVal nUnit As eUnit) As String
        Get
            ' RasterUnit is picked out here, but both branches below return the same array slot,
            ' so every case except None returns _Unit(nUnit).
            Select Case nUnit

                Case eUnit.None
                    Return String.Empty
                Case eUnit.RasterUnit

                    ' Both outcomes of the environment check return the same label, so the result
                    ' does not depend on it.
                    If EnvironmentHelper.InDevelopmentEnvironment Then
                        Return _Unit(nUnit)
                    Else
                        ' A slot that no location block assigned returns Nothing rather than
                        ' String.Empty.
                        Return _Unit(nUnit)
                    End If

                Case Else

                    Return _Unit(nUnit)

            End Select

        End Get
    End Property

    ''' <summary>
    ''' Gives the same result as the Unit property for every input, including String.Empty for None.
    ''' </summary>
    Public Function GetUnitAsStringByEnum(ByVal nUnit As eUnit) As String

        Select Case nUnit

            Case eUnit.None
                Return String.Empty
            Case eUnit.RasterUnit

                ' Both branches return the same slot, as in the Unit property.
                If EnvironmentHelper.InDevelopmentEnvironment Then
                    Return _Unit(nUnit)
                Else
                    Return _Unit(nUnit)
                End If

            Case Else

                Return _Unit(nUnit)

        End Select

    End Function

    ''' <summary>
    ''' &amp;H80000000 is Integer.MinValue and marks "no custom precision". Any other value is taken
    ''' as the precision.
    ''' </summary>
    Public Function DisplayValue(ByVal value As Double, ByVal unit As eUnit) As String
        ' Uses the stored precision and replaces values beyond either limit with "<" or ">" text.
        Return DisplayValue(value, unit, &H80000000, eLimit.Both)
    End Function

    Public Function DisplayValuefactor1(ByVal value As Double, ByVal unit As eUnit) As String
        ' The only public route to DisplayValuefactor1; it always uses the stored precision and
        ' limits on both sides.
        Return DisplayValuefactor1(value, unit, &H80000000, eLimit.Both)
    End Function

    Public Function DisplayValue(ByVal value As Double, ByVal unit As eUnit, customPrecision As Integer) As String
        ' The custom precision overrides only the decimal count; the limit checks still apply on
        ' both sides.
        Return DisplayValue(value, unit, customPrecision, eLimit.Both)
    End Function

    Public Function DisplayValue(ByVal value As Double, ByVal unit As eUnit, limitTo As eLimit) As String
        ' With eLimit.None, nothing is replaced: under "DE" a stored 25 for AirVelocity shows as
        ' "25.00" instead of ">20.00".
        Return DisplayValue(value, unit, &H80000000, limitTo)
    End Function

    ''' <summary>
    ''' NaN returns the current culture's NaN symbol before any limit check or conversion.
    ''' </summary>
    Private Function DisplayValue(ByVal value As Double, ByVal unit As eUnit, customPrecision As Integer,
                                   limitTo As eLimit) As String


        ' Any comparison with NaN is False, so NaN would pass both limit checks; this early return
        ' produces the culture's NaN text instead of going through Factor.
        If Double.IsNaN(value) Then Return Double.NaN.ToString

        ' IIf evaluates both branches, so _Precision(unit) is read even when a custom precision is
        ' given. Precision 2 gives "F2", which always shows exactly two decimals and no group
        ' separators.
        Dim strFormat As String = "F" & CStr(IIf(customPrecision <> &H80000000, customPrecision, _Precision(unit)))

        'Default alt
        If value < _LowestValue(unit) Then

            ' A limit replaces the value only when limitTo covers that side. Otherwise the
            ' out-of-range value is converted and shown as usual. Limits are compared with the
            ' stored value before Factor and Offset are applied, so they are in stored units.
            If limitTo = eLimit.Low OrElse limitTo = eLimit.Both Then

                ' The lower limit is printed with default formatting and the upper one with the
                ' unit's fixed-point format. At precision 2, a lower limit of 5 therefore appears
                ' as "<5", but an upper limit of 20 appears as ">20.00".
                Return "<" & _LowestValue(unit).ToString

            End If

        End If
        ' PositiveInfinity is greater than Double.MaxValue, so even a unit with default limits
        ' returns ">" followed by Double.MaxValue written in full fixed-point form.
        If value > _HighestValue(unit) Then

            If limitTo = eLimit.High OrElse limitTo = eLimit.Both Then

                ' Under "DE", a stored 60 for InsertionLoss returns ">50", because precision 0
                ' formats the limit as "F0".
                Return ">" & _HighestValue(unit).ToString(strFormat)

            End If

        End If

        ' For example, 100 with factor 3.6 and precision 0 gives "360". The decimal separator
        ' follows the current culture.
        Return ((value * _Factor(unit)) + _Offset(unit)).ToString(strFormat)

    End Function

    ''' <summary>
    ''' Uses the same limit handling as DisplayValue, but prints the value as passed, without Factor
    ''' and Offset.
    ''' </summary>
    Private Function DisplayValuefactor1(ByVal value As Double, ByVal unit As eUnit, customPrecision As Integer,
                                   limitTo As eLimit) As String

        ' The same early NaN return as in DisplayValue, so the result for NaN does not depend on
        ' the unit.
        If Double.IsNaN(value) Then Return Double.NaN.ToString

        Dim strFormat As String = "F" & CStr(IIf(customPrecision <> &H80000000, customPrecision, _Precision(unit)))

        'Default alt
        If value < _LowestValue(unit) Then

            If limitTo = eLimit.Low OrElse limitTo = eLimit.Both Then

                ' The limit text is identical to DisplayValue's, because the limits are in stored
                ' units there as well.
                Return "<" & _LowestValue(unit).ToString

            End If

        End If
        ' Only reached when the lower check did not return, so each value yields at most one limit
        ' text.
        If value > _HighestValue(unit) Then

            If limitTo = eLimit.High OrElse limitTo = eLimit.Both Then

                ' Formats the upper limit with the unit's precision, so a limit of 20 at precision
                ' 2 shows as ">20.00".
                Return ">" & _HighestValue(unit).ToString(strFormat)

            End If

        End If

        ' Under "DE_m3ph", a stored 100 for AirVolumeflowRoom shows as "100" here, where
        ' DisplayValue shows "360".
        Return value.ToString(strFormat)

    End Function

    ''' <summary>
    ''' N0 adds group separators, so 12345 becomes "12,345" under an English culture. The F formats
    ''' never add them, so output style differs between precision 0 and higher precisions.
    ''' </summary>
    Public Function StrFormat(ByVal u As eUnit) As String

        ' Uses the Precision property and not the array, so None gets 0 and returns "N0" instead
        ' of throwing.
        Dim curPrec As Integer = Precision(u)

        If curPrec = 0 Then

            ' N0 rounds to a whole number and groups digits, so 12345.6 becomes "12,346" under an
            ' English culture.
            StrFormat = "N0"

        Else

            ' Precision 2 gives "F2", which shows 12345.6 as "12345.60" with no group separators.
            StrFormat = "F" & Precision(u)

        End If

    End Function


    ''' <summary>
    ''' Rounds the stored value, not the converted one, using Math.Round's default round-to-even
    ''' rule at midpoints: 2.5 at precision 0 gives 2. Math.Round throws for a precision above 15.
    ''' </summary>
    ''' <summary>
    ''' The stored value in the display unit of this location: value times Factor plus Offset, as
    ''' DisplayValue shows it.
    ''' </summary>
    Public Function Value(ByVal val As Double, ByVal nUnit As eUnit) As Double
        ' No limits are applied, and None throws here because -1 indexes the arrays directly.
        ' Under "US", a stored 2.5 for AirVelocity returns about 492.13.
        Return val * _Factor(nUnit) + _Offset(nUnit)
    End Function

    ''' <summary>
    ''' A temperature in °C in the unit set's temperature unit: °C itself in "DE", °F in "US".
    ''' </summary>
    Public Function C2F(ByVal celsius As Double) As Double
        ' Under every German location, factor 1 and offset 0 return the input unchanged; under
        ' "US", 20 returns 68.
        Return Value(celsius, eUnit.TemperatureRelativ)
    End Function

    Public Function Round(ByVal val As Double, ByVal nUnit As eUnit) As Double

        ' The digit count is the display precision, but it is applied to the stored value: under
        ' "US", AirPressureDrop has precision 3, so 124.56789 Pa becomes 124.568 Pa, not a value
        ' in in.w.g.
        Return Math.Round(val, _Precision(nUnit))

    End Function

    <Obsolete> Public Function valueToStringWithPrecision(ByVal dValue As Double, ByVal nUnit As eUnit,
                                                          precision As Integer) As String
        ' Forwards to the three-argument DisplayValue, so limits on both sides still apply and the
        ' given precision replaces the stored one.
        Return DisplayValue(dValue, nUnit, precision)
    End Function

    ''' <summary>
    ''' For example, 100 l/s under "DE_m3ph" gives "360 m³/h". A value beyond a limit gives text
    ''' such as "&lt;5 Pa".
    ''' </summary>
    Public Function valueWithUnitsToString(ByVal dValue As Double, ByVal nUnit As eUnit,
                                           Optional separator As String = " ") As String

        ' DisplayValue throws for None while Unit returns an empty string for it, so passing None
        ' here throws. Under "US", a stored 20 for TemperatureRelativ gives "68.0 F".
        Return String.Format("{0}{1}{2}", DisplayValue(dValue, nUnit), separator, Unit(nUnit))

    End Function

#End Region

End Class
