' Part category read by IOrderCodePart.PartType and IOrderCode.GetParts(type).
Namespace Model.IOC
Public Enum PartType
    TODO
End Enum
End Namespace
