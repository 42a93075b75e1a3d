Namespace CYSADEXGlobalization

Public Enum CYSADEXCategory
    Language
    SystemOfUnits
End Enum

''' <summary>
''' INVALID is last, so it is 3, not 0. An unset field reads as SI_with_LiterPerSeconds.
''' </summary>
Public Enum CYSADEXSystemOfUnits
    SI_with_LiterPerSeconds
    SI_with_Meter3PerHour
    Imperial
    INVALID
    None = INVALID
    Internal = SI_with_LiterPerSeconds
    Metric = SI_with_LiterPerSeconds
    MetricOnly = SI_with_LiterPerSeconds
    SI = SI_with_LiterPerSeconds
    [Default] = SI_with_Meter3PerHour
    English = Imperial
    Undefined = INVALID
    SystemOfUnitsMetric = SI_with_LiterPerSeconds
    SystemOfUnitsBritish = Imperial
    UndefinedSystemOfUnits = INVALID
    universal = INVALID
    IP = Imperial
    USCS = Imperial
    US = Imperial
    FP = Imperial
    SI_M3 = SI_with_Meter3PerHour
    SIBaseUnitsBagFilter = SI_with_LiterPerSeconds
    METRE = SI_with_LiterPerSeconds
    CGS = SI_with_LiterPerSeconds
    NationalSOU = [Default]
    Imperial_US = Imperial
    Current = INVALID
    SystemBase = Internal
    Iso = Internal
    USCustom = Imperial
    UK = Imperial
End Enum

''' <summary>
''' English is 0 and is therefore the value of an unset field.
''' </summary>
Public Enum eLanguage
    English
    German
    French
    Italian
    Dutch
    Russian
    Spanish
    Polish
    Portuguese
End Enum

End Namespace
