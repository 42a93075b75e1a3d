Public Enum GridType
    ''' <summary>
    ''' Must stay first so value 0, the default, means undefined.
    ''' </summary>
    Undefined 'Wird benötigt, da bei der Berechnung nicht jedes Gitter einen Wert hat.

    ArrangementRaster
    CeilingRaster
    DeckenRaster = CeilingRaster
    Grid625
    KdSANoGrid
    FourWay
    TwoWay
End Enum
