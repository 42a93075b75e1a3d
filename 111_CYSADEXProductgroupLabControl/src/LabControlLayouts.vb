''' <summary>
''' Lists eight layout sections, from control components to acoustic data.
''' </summary>
Friend Enum LabControlLayouts
    LabControlControlComponent
    VariControlControlComponent
    LabControlModuleExpansion
    Volumeflow
    AcousticInput
    Cladding
    Silencer
    AcousticData
End Enum
