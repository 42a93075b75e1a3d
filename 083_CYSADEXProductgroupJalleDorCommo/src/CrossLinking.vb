''' <summary>
''' Link type: DP aliases share 0, the TCP alias shares Ethernet's 1.
''' </summary>
Public Enum CrossLinking
    DP
    Ethernet
    DoppeltXVerlinkt = DP
    DISPLAY = DP
    ControllerAssemblyForDatapoints = DP
    ControllerAssemblyForTCP = Ethernet
    [On] = DP
    None = 2
    CLP = 3
End Enum
