' The contract members are Left (1) and Right (2); A maps to Right, B maps to Left, and the value
' 0 has no name.
Imports System.Runtime.Serialization

<DataContract()>
Public Enum OperatingSide
    <EnumMember()>
    Left = 1
    <EnumMember()>
    Right = 2
    A = Right
    B = Left
    Rechts = Right
    LeftSidedOperation = Left
    RightSidedOperation = Right
End Enum
