' Declares two contracts: one for a control box entry whose quantity, manual-insert flag and name
' can be set while its controller number, relay count and part names are read-only, and one for a
' special control box.
#Region "Accessories"
Public Interface IFentarioNetData
    Property Quantity As Integer

    ReadOnly Property ControlBox As String
    Property InsertedManually As Boolean
    Property ControlBoxName As String
    ReadOnly Property Controller As String
    ReadOnly Property ASiNetzteil As String
    ReadOnly Property SwitchingPowerSupply As String
    ReadOnly Property Relaymodule As String
    ReadOnly Property ProfibusStecker As String
    ReadOnly Property ControllerNumber As Common.ControllerNumber
    ReadOnly Property CountRelay As Integer
End Interface
#End Region

''' <summary>
''' A special control box is described by seven read-only slots, each a SpecialControlBoxItem, one
''' per part kind.
''' </summary>
Public Interface ISpecialControlBox
    ReadOnly Property PowerSupply As SpecialControlBoxItem
    ReadOnly Property Controller As SpecialControlBoxItem
    ReadOnly Property Switch As SpecialControlBoxItem
    ReadOnly Property Display As SpecialControlBoxItem
    ReadOnly Property Repeater As SpecialControlBoxItem
    ReadOnly Property Relay As SpecialControlBoxItem
    ReadOnly Property Cable As SpecialControlBoxItem

End Interface
