Namespace Model.IOC
''' <summary>
''' All members are read-only, so IOrderCodeOption.SetRange replaces the whole range rather than
''' single bounds.
''' </summary>
Public Interface IRange
    ReadOnly Property Min() As Double
    ReadOnly Property Max() As Double
    ReadOnly Property StepWidth() As Double

    ReadOnly Property ZeroAllowed() As Boolean
    Function IsInRange(ByVal value As Double) As Boolean

    'true wenn der Range nur aus einem Wert besteht (also nix zu wählen)
    ReadOnly Property IsVisible() As Boolean

End Interface
End Namespace
