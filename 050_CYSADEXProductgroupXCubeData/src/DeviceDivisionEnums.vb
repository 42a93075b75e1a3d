Imports System.Runtime.Serialization

''' <summary>
''' Exchanged by member name, so renaming breaks stored data; P1 is 0 and P3 is 1.
''' </summary>
<DataContract()>
Public Enum DeviceDivisionEnums
    <EnumMember()>
    P1
    <EnumMember()>
    P3
End Enum
