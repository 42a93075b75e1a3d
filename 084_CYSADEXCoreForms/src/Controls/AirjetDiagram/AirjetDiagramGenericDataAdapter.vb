' Carries the diagram's values as plain settable properties with no logic and no checks. Each
' number starts at 0 and each text at Nothing until the reader sets it.
Namespace Controls.AirjetDiagram

''' <summary>
''' The air-jet diagram's points, read from a configured product by
''' AirjetDiagramControl.GetAirjetDiagramData and drawn by InitializeGeneric.
''' </summary>
Public Class AirjetDiagramGenericDataAdapter

    ''' <summary>
    ''' X values named _l and _r come in pairs beside one Y of the same stem, such as X_jet1_l,
    ''' X_jet1_r and Y_jet1.
    ''' </summary>
    Public Property X_atd_l As Double
    Public Property X_atd_r As Double
    Public Property Y_atd As Double
    Public Property X_gnd_l As Double
    Public Property X_gnd_r As Double
    Public Property Y_gnd As Double
    Public Property X_isol_bottom As Double
    Public Property X_isol_top As Double
    Public Property X_isor_bottom As Double
    Public Property X_isor_top As Double
    Public Property X_jet1_l As Double
    Public Property X_jet1_r As Double
    Public Property X_jet2_l As Double
    Public Property X_jet2_r As Double
    Public Property X_jet3_l As Double
    Public Property X_jet3_r As Double
    Public Property X_jet4_l As Double
    Public Property X_jet4_r As Double
    Public Property X_jet5_l As Double
    Public Property X_jet5_r As Double
    Public Property Y_jet1 As Double
    Public Property Y_jet2 As Double
    Public Property Y_jet3 As Double
    Public Property Y_jet4 As Double
    Public Property Y_jet5 As Double
    Public Property X_sym As Double
    Public Property Y_sym_top As Double
    Public Property Y_sym_bottom As Double
    Public Property X_vmx_l As Double
    Public Property X_vmx_r As Double
    Public Property Y_vmx As Double
    Public Property WallDistance As Double

    ''' <summary>
    ''' FrontPlate and Size are text, unlike the other properties, and are stored as given.
    ''' </summary>
    Public Property FrontPlate As String
    Public Property Size As String

End Class
End Namespace
