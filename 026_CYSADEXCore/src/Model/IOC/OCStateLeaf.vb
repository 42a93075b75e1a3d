' Three access levels for a state leaf, starting at Changeable = 0.
Namespace Model.IOC
Public Enum OCStateLeaf
    Changeable = 0
    Retrievable
    NotRetrievable
End Enum
End Namespace
