' The contract members none to F9 get the values 0 to 3, and f1 to f3 alias 1 to 3.
Imports System.Runtime.Serialization

<DataContract()>
Public Enum FilterClassEnum
    <EnumMember()>
    none
    <EnumMember()>
    M6
    <EnumMember()>
    F7
    <EnumMember()>
    F9
    f1 = M6
    f2 = F7
    f3 = F9
End Enum
