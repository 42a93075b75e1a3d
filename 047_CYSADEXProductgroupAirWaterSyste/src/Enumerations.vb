''' <summary>
''' Defines the enumerations for cooling or heating mode, pipe operation and water strategy. Many
''' members are aliases that share one underlying value: for example, eOperation.HeatOnly equals
''' Heating (1), and eStrategy.m3_h equals dT_WaterConst (1).
''' </summary>
Public Module enums
    ''' <summary>
    ''' This is a Flags enum with OK = 0, so OK is the empty combination and Warning Or Abort gives
    ''' 3.
    ''' </summary>
    <Flags()> Public Enum eAction
        OK = 0
        Warning = 1
        Abort = 2
    End Enum

    Public Enum eOperationPipes
        C2
        H2
        C4
        H4
    End Enum

    Public Enum eCoolHeat As Byte
        Cool
        Heat
        Cooling = Cool
        Heating = Heat
    End Enum
End Module

Public Enum eOperation
    Cooling
    Heating
    CoolingHeating
    Cool = Cooling
    oCooling = Cooling
    oHeating = Heating
    oHeatingAndCooling = CoolingHeating
    CooolOnly = Cooling
    HeatOnly = Heating
    CoolAndHeat = CoolingHeating
End Enum

Public Enum eStrategy
    V_WaterConst
    dT_WaterConst
    V_Water_Constant = V_WaterConst
    DT_Water_Constant = dT_WaterConst
    m3_h = dT_WaterConst
    K = V_WaterConst
End Enum
