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
    Rectangular
    Circular
    ERS_Pro
    Ordinary = SplitterWithCasing
    WithCasing = SplitterWithCasing
    AbsorptionSplitter = SplitterWithoutCasing
    WithoutCasing = SplitterWithoutCasing
    SplitMountingCaseual = SplitterWithoutCasing
    FinStabilized = SplitterSet
    FlexibleConnection = CircularFlexible
    RoundWithRaster = CircularStiff
    Stiff = CircularFreeCrossSection
    Bulge = CircularWithCenterPod
    StiffPlastic = CircularPlastic
    Plastic = CircularWithSplitter
End Enum
