' Holds shared enumerations and settings interfaces for the interchange tools. eOctavos numbers an
' LWA entry and eight octave bands. eOrderCodePart numbers the parts of a product order code, and
' gives many product families' own terms the same number as a shared part. The three interfaces
' are obsolete, declare only properties, keep no state of their own and need no order of calls.
' System.Drawing is imported for the Color properties of IErpSettings.
Imports System.Drawing

#Region "Copy of CYSADEX values"

''' <summary>
''' Members run from 0 to 8 without gaps, so they map directly onto the indexes of a
''' nine-element array.
''' </summary>
Public Enum eOctavos
    ''' <summary>
    ''' LWA takes index 0, so the 63 Hz band sits at index 1 and the 8 kHz band at index 8.
    ''' </summary>
    LWA = 0
    O0063 = 1
    O0125 = 2
    O0250 = 3
    O0500 = 4
    O1000 = 5
    O2000 = 6
    O4000 = 7
    O8000 = 8
    ''' <summary>
    ''' These names and the Band names below are aliases, so O1000, OCTAVO_1000 and Band1kHz are all
    ''' 5 and compare equal. Turning such a value back into text can give any of its names, so code
    ''' should compare values rather than name strings.
    ''' </summary>
    OCTAVO_63 = O0063
    OCTAVO_125 = O0125
    OCTAVO_250 = O0250
    OCTAVO_500 = O0500
    OCTAVO_1000 = O1000
    OCTAVO_2000 = O2000
    OCTAVO_4000 = O4000
    OCTAVO_8000 = O8000
    Band63Hz = O0063
    Band125Hz = O0125
    Band250Hz = O0250
    Band500Hz = O0500
    Band1kHz = O1000
    Band2kHz = O2000
    Band4kHz = O4000
    Band8kHz = O8000
End Enum

''' <summary>
''' Each part is known by its number, and most later names reuse an earlier number. For example
''' Innendurchmesser, NennGrose, DN, cSize and P_1 all equal Size, which is 1, so any of them
''' selects the same part.
''' </summary>
Public Enum eOrderCodePart
    ''' <summary>
    ''' -1 lies outside every real part number. EvaluateOrdercode uses it as the default for its
    ''' second part.
    ''' </summary>
    UnKnown = -1
    None = UnKnown
    Options = 0
    ''' <summary>
    ''' The value 0 also answers to FH, SteuerdatenRU, General, WingType and other aliases further
    ''' down.
    ''' </summary>
    Serie = Options
    Size = 1
    Innendurchmesser = Size
    Attachment = 2
    MontageWinkel = Attachment
    Accessories = 3
    Accessory = Accessories
    Surface = 4
    RALColor = 5
    Farbe = RALColor
    _04_Surface = Surface
    _05_RalColor = RALColor
    AirDischarge = 6
    WhiteBlades = 7
    [Variant] = 8
    InstallationBlock = 9
    DestinationCountry = 10
    CoilFinish = 11
    LightFitting = 12
    Width = 13
    Height = 14
    Length = 15
    HEConnection = 16
    AirLeadingBlades = 17
    VolumeFlow = 18
    FaceSize = 19
    Resilience = 20
    ''' <summary>
    ''' Numbers 21 to 29 are unused, so code that loops over parts by number must skip them.
    ''' </summary>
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

    'Added for 2, 5 layer filter frames
    FlangeWidth = 41
    SealingIntegrityTestFacility = 42
    FilterArea = 43
    UnitSize = 44
    FrameAndUnitsize = 45
    ScanTest = 46
    Seal = 47
    SealPosition = 48
    Potting = 49
    Labeling = 50
    PleatHeight = 51
    Testing = 52
    FrontFrame = 53
    Filtervariants = 54
    'Added for AirFilterCAF
    ProtectionGrid = 55
    'Added for Pleated filter
    FrameDepth = 56

    ''' <summary>
    ''' Complete asks Query and EvaluateOrdercode to search every part. When a part is added, it
    ''' needs a number other than 57 so that it is not read as Complete.
    ''' </summary>
    Complete = 57
    ''' <summary>
    ''' Description and Option3 come after Complete, so Complete is not the highest number and
    ''' cannot serve as a count of parts.
    ''' </summary>
    Description = 58
    Option3 = 59
    'Names of the VDI geometry families: aliases where they mean an existing part, else their own numbers
    Undefined = UnKnown
    Bezeichnung = Description
    Nenngroesse = Size
    NennGrose = Size
    Variante = [Variant]
    PaintFinish = Surface
    ''' <summary>
    ''' PartAll and Ordercode equal Complete (57), so they also request every part.
    ''' </summary>
    PartAll = Complete
    Ordercode = Complete
    ''' <summary>
    ''' New numbers run upward from 60. Some entries in that run are aliases rather than new
    ''' numbers: DN, FH, Signatpos3 and SteuerdatenRU. Because of this, 76, 82, 138 and 144 are
    ''' never assigned.
    ''' </summary>
    _01 = 60
    _02 = 61
    Abdichtung = 62
    Aufspann = 63
    Auftragsschl = 64
    Basisdaten = 65
    Breite_H = 66
    circumstances = 67
    Column_1 = 68
    Column_12 = 69
    Column_2 = 70
    Column_5 = 71
    Configuration = 72
    DEPTH_VARIANT = 73
    Dimension = 74
    Dimensions = 75
    DN = Size
    Execution = 77
    F725_Depth = 78
    F750e_Decor = 79
    F760c_Decor = 80
    F760i_Decor = 81
    FH = Serie
    FilterSealing = 83
    FilterSizeAndKind = 84
    First = 85
    FirstAndSecondSelectionParameters = 86
    FLEXMODE = 87
    GetriebeBaugroesse = 88
    GetriebeStruktur = 89
    HousingSide = 90
    KXBezeichnung = 91
    Main = 92
    MODELNO = 93
    NumberText = 94
    Nutzen = 95
    Op_Ein_Austritt = 96
    Op_Material = 97
    Op_Spiegel = 98
    Op_Zwischengewinde = 99
    oPart45 = 100
    Option01 = 101
    Option02 = 102
    Option16 = 103
    Option5 = 104
    Option6 = 105
    Option7 = 106
    Part0 = 107
    Part00 = 108
    Part01 = 109
    Part01_ColorNumber = 110
    Part02_SiloType = 111
    Part03_SiloMaterial = 112
    Part04 = 113
    Part05 = 114
    Part1 = 115
    Part3 = 116
    PART37_Rueckstellart = 117
    PART7_BetaetigungsvarianteHandhabung = 118
    PART89_BauhoeheGewichtGroessenabweichungNiederquerschnittNennstromSonderbauformenKundenspezifisch = 119
    Part_1 = 120
    Part_11 = 121
    Part_16 = 122
    Part_17 = 123
    Part_2 = 124
    Part_20 = 125
    PartBauart = 126
    PartBlatt = 127
    PartHaubenabdeckung = 128
    PartOption02 = 129
    Position1 = 130
    Position4 = 131
    PositionOnFrongHood = 132
    ProductTypeGroup = 133
    Schichtdicke = 134
    Second = 135
    SecondPart = 136
    Seitentürhöhe = 137
    Signatpos3 = FaceSize
    SLEEVE_POSITION = 139
    SLEEVES = 140
    Sockel = 141
    specialWidthHeight = 142
    Specification = 143
    SteuerdatenRU = Serie
    Style = 145
    SurfaceOptions = 146
    SystemVentilation = 147
    Third = 148
    ThirdPart = 149
    Tuerbandart = 150
    Value = 151
    VDI1 = 152
    VDI30 = 153
    VDI31 = 154
    VDI36 = 155
    cSerie = Serie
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
    ''' <summary>
    ''' StandardOption through MaterialCover take 156 to 159. The names after them, up to
    ''' HorizontalLayout, only reuse existing numbers.
    ''' </summary>
    StandardOption = 156
    MaterialSplitter = 157
    MaterialCore = 158
    MaterialCover = 159
    O_Code_Part_O = Attachment
    productDetails_00 = Serie
    productDetails_01 = Size
    productDetails_02 = StandardOption
    ProductTyp = Serie
    SolutionNo = Serie
    ProductConfig = Size
    SignSystem = MaterialSplitter
    AccessoryNo = StandardOption
    P_0 = Serie
    General = Serie
    eSerie = Serie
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
    b19_Rather_Optional = FaceSize
    eAirdirection = FaceSize
    ID_Bladings = FaceSize
    Housing = FaceSize
    ''' <summary>
    ''' The numbering jumps from 159 to 190, so no member has a value from 160 to 189.
    ''' </summary>
    HorizontalLayout = 190
    Pipe = 191
    OptimalInterval = 192
    Waehrung = 193
    XFactor = 194
    Accessoires = Accessories
    NOTDEFINED = Options
    ''' <summary>
    ''' SOCKET resolves to Width (13), and both RAL and DESIGN resolve to Height (14), so none of
    ''' these names has a part of its own.
    ''' </summary>
    SOCKET = Width
    RAL = Height
    DESIGN = Height
    ''' <summary>
    ''' Optionspage, INFO, Operation and SCHALT reuse the 190 to 194 block, which is why they are
    ''' declared after it.
    ''' </summary>
    Optionspage = OptimalInterval
    INFO = HorizontalLayout
    Operation = Pipe
    SCHALT = Waehrung
    'Parts of the displacement flow diffusers' order code
    WingType = Serie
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
    Series = Options
    ''' <summary>
    ''' SizeLxWxNxF is Width, so its value is 13.
    ''' </summary>
    SizeLxWxNxF = Width
End Enum

#End Region

''' <summary>
''' False makes this a warning, not an error, so existing implementers still compile. The
''' attributes below without a flag behave the same way.
''' </summary>
<Obsolete("Use SettingsProxyData instead.", False)>
Public Interface IInternetSettings

    Property UserDefinedProxy() As Boolean

    ''' <summary>
    ''' Address, Port and the credentials are byte arrays rather than text, so implementers and
    ''' callers must agree on how the bytes are produced and read.
    ''' </summary>
    Property Address() As Byte()

    Property Port() As Byte()

    Property DNSResolve() As Boolean

    Property AuthenticateToProxy() As Boolean

    Property Username() As Byte()

    Property Password() As Byte()

End Interface

<Obsolete("Use new SettingsService instead")>
Public Interface IUserClass

    Property Address() As String

    Property City() As String

    Property Company() As String

    Property Country() As String

    Property Department() As String

    Property EMail() As String

    Property Fax() As String

    Property FirstName() As String

    Property LastName() As String

    Property Name() As String

    Property Phone() As String

    Property State() As String

    Property Website() As String

    Property ZIPCode() As String

End Interface

<Obsolete("Use new SettingsService instead")>
Public Interface IErpSettings

    ''' <summary>
    ''' The LDAP path and credentials are byte arrays, while the export file names and the pattern
    ''' path are plain strings.
    ''' </summary>
    Property LDAPPath() As Byte()

    Property LDAPUsername() As Byte()

    Property LDAPPassword() As Byte()

    Property ExportFileFullNameBaaN() As String

    Property ExportFileFullNameLN() As String

    ''' <summary>
    ''' Color comes from System.Drawing, so implementers of this interface depend on that assembly.
    ''' </summary>
    Property NewColor() As Color

    Property PatternPath() As String

    Property SavedColor() As Color

End Interface
