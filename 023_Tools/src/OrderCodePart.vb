''' <summary>
''' Values are set explicitly and leave 21 to 29 unused. UnKnown is -1, outside the range of real
''' parts.
''' </summary>
Public Enum OrderCodePart
    ''' <summary>
    ''' Sits below the lowest real part, 0, so it can mark a missing part; None here and Invalid and
    ''' Undefined further down share this value, so comparisons cannot tell them apart.
    ''' </summary>
    UnKnown = -1
    None = UnKnown
    Options = 0
    ''' <summary>
    ''' An alias takes an existing value instead of a new one, so Serie, Options and every later
    ''' alias of Options all equal 0.
    ''' </summary>
    Serie = Options
    Size = 1
    Innendurchmesser = Size
    Attachment = 2
    MontageWinkel = Attachment
    Accessories = 3
    Surface = 4
    RALColor = 5
    Farbe = RALColor
    AirDischarge = 6
    WhiteBlades = 7
    ''' <summary>
    ''' Brackets are needed because Variant is a reserved word in Visual Basic.
    ''' </summary>
    [Variant] = 8
    InstallationBlock = 9
    DestinationCountry = 10
    CoilFinish = 11
    LightFitting = 12
    Width = 13
    Height = 14
    Length = 15
    HEConnection = 16


    '---fans
    AirLeadingBlades = 17

    'ACD
    VolumeFlow = 18
    FaceSize = 19
    Resilience = 20

    '---unitspresent devices
    Construction = 30
    ServiceDoor = 31
    CasingArrangement = 32
    Equipment = 33
    SpigotSize = 34
    SpigotArrangement = 35
    SpigotDimension = 36
    DiffuserFacePlate = 37
    MeasuringPoint = 38
    MaterialOfCasing = 39
    NumberOfFixingPoints = 40
    '---Flange
    FlangeWidth = 41

    SealingIntegrityTestFacility = 42

    '---Filterboxes
    FilterArea = 43

    UnitSize = 44
    FrameAndUnitsize = 45
    ScanTest = 46
    Seal = 47
    SealPosition = 48
    Potting = 49
    Labeling = 50


    '--PleatedFilter
    PleatHeight = 51
    Testing = 52
    FrontFrame = 53
    Filtervariants = 54
    ProtectionGrid = 55


    '--MultiFilter
    FrameDepth = 56
    Complete = 57
    Description = 58
    Option3 = 59
    StandardOption = 60
    MaterialSplitter = 61
    MaterialCore = 62
    MaterialCover = 63
    ''' <summary>
    ''' From here to Finish every member reuses an earlier value, so Enum.GetValues yields repeated
    ''' numbers for them.
    ''' </summary>
    Invalid = UnKnown
    Accessory = Accessories
    _04_Surface = Surface
    _05_RalColor = RALColor
    Undefined = UnKnown
    Bezeichnung = Description
    Nenngroesse = Size
    NennGrose = Size
    Variante = [Variant]
    PaintFinish = Surface
    PartAll = Complete
    ''' <summary>
    ''' PartAll and Ordercode both resolve to Complete, 57, not to a new part.
    ''' </summary>
    Ordercode = Complete
    cSerie = Options
    cSize = Size
    cAttachments = Attachment
    cAccessories = Accessories
    cSurface = Surface
    cOptions = Options
    cBox = InstallationBlock
    cLeuchte = LightFitting
    cHeatExchangerConnection = HEConnection
    cOutlet = AirDischarge
    cLouvre = AirLeadingBlades
    O_Code_Part_O = Attachment
    productDetails_00 = Options
    productDetails_01 = Size
    ''' <summary>
    ''' The suffix does not follow the number: productDetails_00 is 0 and productDetails_01 is 1,
    ''' but productDetails_02 is StandardOption, 60, not Attachment, 2.
    ''' </summary>
    productDetails_02 = StandardOption
    ProductTyp = Options
    SolutionNo = Options
    ProductConfig = Size
    SignSystem = MaterialSplitter
    AccessoryNo = StandardOption
    P_0 = Options
    General = Options
    eSerie = Options
    P_1 = Size
    Sizes_Formats = Size
    Airflow = Size
    CoverSheet = Attachment
    Lid = Attachment
    eVersion = Attachment
    P_3 = Accessories
    eAccessories = Accessories
    ColorIdentificationNumber = Accessories
    ForSealing = Surface
    eMaterial = Surface
    eColor = RALColor
    AlignedColor = RALColor
    ForFunctioning = RALColor
    P_6 = AirDischarge
    Actuation = AirDischarge
    Pressure = AirDischarge
    eOptions = AirDischarge
    ActiveLength = WhiteBlades
    CounterPressure = WhiteBlades
    ''' <summary>
    ''' b19_Rather_Optional, eAirdirection, ID_Bladings and Housing all resolve to FaceSize, 19.
    ''' </summary>
    b19_Rather_Optional = FaceSize
    eAirdirection = FaceSize
    ID_Bladings = FaceSize
    Housing = FaceSize
    WingType = Options
    Spigot = Attachment
    Paint = Surface
    Suffix = Surface
    Colors = Surface
    Lackierung = RALColor
    Material = RALColor
    Distribution = AirDischarge
    Damper = WhiteBlades
    Waterconnection = WhiteBlades
    Empfühler = WhiteBlades
    Finish = [Variant]

    ''' <summary>
    ''' These five take 190 to 194, far above MaterialCover at 63, so the range 64 to 189 stays
    ''' unused.
    ''' </summary>
    HorizontalLayout = 190
    Pipe = 191
    OptimalInterval = 192
    Waehrung = 193
    XFactor = 194
    Accessoires = Accessories
    ''' <summary>
    ''' NOTDEFINED resolves to Options, 0, not to UnKnown, -1, so it names a real part.
    ''' </summary>
    NOTDEFINED = Options
    SOCKET = Width
    ''' <summary>
    ''' RAL resolves to Height, 14, not to RALColor, 5; DESIGN shares that value.
    ''' </summary>
    RAL = Height
    DESIGN = Height
    Optionspage = OptimalInterval
    INFO = HorizontalLayout
    Operation = Pipe
    SCHALT = Waehrung
    Series = Options
    ''' <summary>
    ''' SizeLxWxNxF shares 13 with Width and SOCKET, so parsing any of the three names gives the
    ''' same value.
    ''' </summary>
    SizeLxWxNxF = Width
End Enum
