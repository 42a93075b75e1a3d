''' <summary>
''' Plate is 0 and Rotor is 1, whereas HeatRecoveryType uses 2 for Plate, so an integer cast between
''' the two does not keep Plate.
''' </summary>
<CLSCompliant(True)>
Public Enum KindOfHeatRecovery
    Plate
    Rotor
    RRG = Rotor
    WRG = Plate
End Enum
