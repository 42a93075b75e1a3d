''' <summary>
''' Calculation Strategy
''' </summary>
Public Enum CalculationStrategy
    ''' <summary>
    ''' Not specified
    ''' </summary>
    Undefined = -1
    ''' <summary>
    ''' Without calculation strategy
    ''' </summary>
    Product = 0
    ''' <summary>
    ''' use calculation strategy 1 (product rooom configuration)
    ''' </summary>
    Strategy1
    ''' <summary>
    ''' use calculation strategy 2 (air handling unit)
    ''' </summary>
    Strategy2
    ''' <summary>
    ''' use calculation strategy 3 (room with inhabitants)
    ''' </summary>
    Strategy3
    WithProducts = Product
    RoomData = Strategy1
End Enum
