' Declares the globalization enums: setting categories, systems of units and supported languages.
' CYSADEXSystemOfUnits has four distinct values, 0 to 3, and every other member is an alias of one
' of them, some through another alias (SystemBase equals Internal, which equals
' SI_with_LiterPerSeconds). DeclaredName maps any member back to one of those four names.
Namespace CYSADEXGlobalization

Public Enum CYSADEXCategory
    Language
    SystemOfUnits
End Enum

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
    SystemOfUnitsMetric = SI_with_Meter3PerHour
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

Public Module CYSADEXSystemOfUnitsNames
    ''' <summary>
    ''' The name the value is declared with, where it is stored or compared: ToString gives any
    ''' alias of the value under Mono, e.g. "Default" for SI_with_Meter3PerHour.
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function DeclaredName(value As CYSADEXSystemOfUnits) As String
        ' The array order matches the underlying values 0 to 3: Default is an alias of
        ' SI_with_Meter3PerHour, value 1, so it yields "SI_with_Meter3PerHour", and None, value 3,
        ' yields "INVALID". A cast value outside 0 to 3 throws IndexOutOfRangeException.
        Return {"SI_with_LiterPerSeconds", "SI_with_Meter3PerHour", "Imperial", "INVALID"}(value)
    End Function
End Module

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
