' Only Rotor (1) and Plate (2) are contract members, every other name aliases one of them, and the
' value 0 has no name.
Imports System.Runtime.Serialization

<DataContract()>
Public Enum HeatRecoveryType
    <EnumMember()>
    Rotor = 1 ' Rotorer
    <EnumMember()>
    Plate = 2 ' Kreuzstroma
    Rotationswärmeübertrager = Rotor
    R = Rotor
    P = Plate
    rrg = Rotor
    wrg = Plate
    PlateHeatExchanger = Plate
    CounterFlow = Plate
End Enum
