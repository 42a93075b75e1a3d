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
End Enum
