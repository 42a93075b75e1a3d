' The three contract members take the implicit values 0 to 2, and FI, FO and none are unmarked
' aliases that share those values.
Imports System.Runtime.Serialization

<DataContract()>
Public Enum FeetEnum
    <EnumMember()>
    withoutFeets
    <EnumMember()>
    feetsIndoorInstallation
    <EnumMember()>
    feetsOutdoorInstallation
    FI = feetsIndoorInstallation
    FO = feetsOutdoorInstallation
    none = withoutFeets
End Enum
