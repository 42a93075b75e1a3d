''' <summary>
''' DP is 0, so an unset value reads as DP.
''' </summary>
Public Enum CrossLinking
    DP
    Ethernet
    DoppeltXVerlinkt = DP
End Enum
