''' <summary>
''' Values are implicit from 0; SplitterSet is 7, so reordering changes later values.
''' </summary>
Public Enum AttenuatorType
    SplitterWithCasing
    SplitterWithoutCasing
    CircularFlexible
    CircularStiff
    CircularFreeCrossSection
    CircularWithCenterPod
    CircularPlastic
    SplitterSet
    CircularWithSplitter
    Circular
    ERS_Pro
    CylindricalCasing
    Round
    TwoChambersCasing
    CubeCasing
    VsCylindricalCasing
    RectangularCasing
    LCasing
    RoundSupplyReturn
    RoundSupplyExhaust
    RectangularSupplyReturnOffset
    RectangularSupplyReturnComingTogear
    RectangularSupplyReturn
    RectangularProtectedWithSteel
    RectangularProtectedWithMineralWoolCz
    CommercialCylindricalCasing
    ''' <summary>
    ''' None is 26 and Muff is 27, the highest value; the alias Other below also maps to 26.
    ''' </summary>
    None
    Muff
    ''' <summary>
    ''' Each alias reuses an existing value, so ToString or Enum.GetName on a shared value may
    ''' return any of its names, and Enum.GetValues returns repeated values.
    ''' </summary>
    Ordinary = SplitterWithCasing
    WithCasing = SplitterWithCasing
    AbsorptionSplitter = SplitterWithoutCasing
    WithoutCasing = SplitterWithoutCasing
    SplitMountingCaseual = SplitterWithoutCasing
    FinStabilized = SplitterSet
    Splitted = SplitterWithCasing
    Splitter = SplitterWithCasing
    RC = SplitterWithCasing
    RCB = SplitterWithoutCasing
    CF = CircularFlexible
    CS = CircularStiff
    CA = CircularFreeCrossSection
    CB = CircularWithCenterPod
    CAK = CircularPlastic
    FlexibleConnection = CircularFlexible
    RoundWithRaster = CircularStiff
    ''' <summary>
    ''' Stiff is 4, the same value as CA and Manual, not CircularStiff, which is 3.
    ''' </summary>
    Stiff = CircularFreeCrossSection
    Bulge = CircularWithCenterPod
    StiffPlastic = CircularPlastic
    ''' <summary>
    ''' Plastic is 8, while StiffPlastic and CAK are 6.
    ''' </summary>
    Plastic = CircularWithSplitter
    Hospital = SplitterWithCasing
    Silencer = SplitterWithoutCasing
    StandardFlow = CircularStiff
    Manual = CircularFreeCrossSection
    Rated = CircularWithCenterPod
    EnhancedPerformance = CircularPlastic
    CommercialFlow = CircularFlexible
    Stack_Single = SplitterWithCasing
    Other = None
    Rectangular = SplitterWithCasing
    BasicCasing = SplitterWithCasing
    RoundProtectedWithSteel = CircularFlexible
    GaCasing = CircularFlexible
    RoundProtectedWithMineralWool = CircularFreeCrossSection
    ''' <summary>
    ''' This alias is 6, apart from RectangularProtectedWithMineralWoolCz, which is 24; a member
    ''' appended after it without an initializer would get 7, the same value as SplitterSet.
    ''' </summary>
    RectangularProtectedWithMineralWool = CircularPlastic
End Enum
