' Defines four signature states numbered 0 to 3 and alternative names that each equal one of them,
' so spellings such as Enabled or Void parse to the shared value.
Namespace Model.Enumeration
''' <summary>
''' Signature im ruleset xml
''' </summary>
Public Enum AccessStateSignature
    ''' <summary>
    ''' Selectable is 0, so any AccessStateSignature that was never assigned has this value.
    ''' </summary>
    Selectable
    UnSelectable
    Hidden
    OutOfRange
    NotAvailable = UnSelectable
    Available = Selectable
    Allowed = Selectable
    NotExist = UnSelectable
    ''' <summary>
    ''' Customized is the only alias for OutOfRange, 3.
    ''' </summary>
    Customized = OutOfRange
    Valid = Selectable
    Accessable = Selectable
    Enabled = Selectable
    Activated = Selectable
    ValueNormal = Selectable
    Open = Selectable
    Disabled = UnSelectable
    Hide = Hidden
    ValueInvisible = Hidden
    Accessible = Selectable
    Active = Selectable
    ''' <summary>
    ''' [Default] is UnSelectable, 1.
    ''' </summary>
    [Default] = UnSelectable
    Present = Selectable
    Invisible = Hidden
    Invalid = Hidden
    denied = Hidden
    Void = Hidden
    Unchecked = Hidden
    AccessStateSignature_Disabled = Hidden
    Opened = Selectable
    Free = Selectable
    Releasable = Selectable
    Closed = UnSelectable
    NotSelectable = UnSelectable
    notlicenced = UnSelectable
    Removed = Hidden
    Enable = Selectable
    Disable = UnSelectable
    DisabledDynamic = UnSelectable
    Viable = Selectable
    AccessStateSignatureAvailable = Selectable
    ''' <summary>
    ''' Shown is 4, a value no other member has, so it acts as a fifth state rather than an alias.
    ''' </summary>
    Shown = 4
    Changeable = Selectable
End Enum
End Namespace
