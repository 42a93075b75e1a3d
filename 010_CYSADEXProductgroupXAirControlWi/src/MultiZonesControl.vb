''' <summary>
''' Extends SelfContainedZonesControl with one integer setting, NumberOfZoneMasters, which defaults
''' to zero.
''' </summary>
Public Class MultiZonesControl
    Inherits SelfContainedZonesControl

    Public Property NumberOfZoneMasters As Integer
End Class
