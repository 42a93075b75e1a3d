''' <summary>
''' Air outlet kinds; WizardResults stores the integer value as AirDischargeType.
''' </summary>
Public Enum AirOutletType
    Undefined = 0
    Linear = 1
    Radial = 2
    FourSided = 3
End Enum
