' Implicit values follow declaration order, so P3 is 1 and P2 is 2.
Imports System.Runtime.Serialization

<DataContract()>
Public Enum DeviceDivisionEnums
    <EnumMember()>
    P1
    <EnumMember()>
    P3
    <EnumMember()>
    P2
    device_1phase = P1
    device_3phase = P3
End Enum
