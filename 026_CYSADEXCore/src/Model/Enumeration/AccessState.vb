' Defines five access states, numbered 0 to 4, plus Undefined at -1, and a long list of
' alternative names that each equal one of those values. Text read through [Enum].Parse therefore
' collapses many spellings into one state. Turning a value back into a name can return any name
' that shares that value.
Namespace Model.Enumeration
''' <summary>
''' Part, Option und Signature in ruleset xml
''' </summary>
Public Enum AccessState
    ''' <summary>
    ''' RelevantChangeable is 0, so any AccessState that was never assigned has this value.
    ''' </summary>
    RelevantChangeable
    ''' <summary>
    ''' RelevantNotChangeable is 1, NotRelevant 2, NotRelevantChangeable 3 and Hidden 4; every alias
    ''' below is one of these five values, and none shares Undefined's -1.
    ''' </summary>
    RelevantNotChangeable
    NotRelevant
    NotRelevantChangeable
    Hidden
    Changeable = RelevantChangeable
    Writeable = RelevantChangeable
    Visible = RelevantChangeable
    Preset = RelevantNotChangeable
    Free = RelevantChangeable
    AccessDenied = Hidden
    Full = RelevantChangeable
    Selectable = RelevantChangeable
    ReadWrite = RelevantChangeable
    Available = RelevantChangeable
    Avaliable = RelevantChangeable
    Fix = RelevantNotChangeable
    InformationOnly = RelevantNotChangeable
    Limited = RelevantNotChangeable
    Accessable = RelevantChangeable
    [ReadOnly] = RelevantNotChangeable
    [Variant] = RelevantChangeable
    ''' <summary>
    ''' A state of its own that no part takes unless it is set to it.
    ''' </summary>
    Undefined = -1
    ''' <summary>
    ''' Enabled carries its own explicit value; a name written here without '=' would follow
    ''' Undefined and become 0.
    ''' </summary>
    Enabled = RelevantChangeable
    Enable = RelevantChangeable
    Activated = RelevantChangeable
    Writable = RelevantChangeable
    Unlocked = RelevantChangeable
    ValueNormal = RelevantChangeable
    Access_Desired_Value = RelevantChangeable
    Accessible = RelevantChangeable
    Invisible = Hidden
    Deactivated = NotRelevant
    Relevant = RelevantChangeable
    NonEditable = RelevantNotChangeable
    ''' <summary>
    ''' Show points at Visible, which is itself an alias, so it resolves to RelevantChangeable, 0.
    ''' </summary>
    Show = Visible
    Disabled = NotRelevant
    Valid = RelevantChangeable
    NewValid = RelevantNotChangeable
    VisibleAndSelectable = RelevantNotChangeable
    ''' <summary>
    ''' NotDefined is 0, not -1, so a test for Undefined does not catch it.
    ''' </summary>
    NotDefined = RelevantChangeable
    InDevelopment = RelevantNotChangeable
    Shown = RelevantChangeable
    Open = RelevantChangeable
    OpenReadOnly = RelevantNotChangeable
    Mandatory = RelevantNotChangeable
    Releasable = RelevantNotChangeable
    Locked = RelevantNotChangeable
    Editable = RelevantChangeable
    AccessState_Editable = RelevantChangeable
    AccessState_Fixed = RelevantNotChangeable
    A = RelevantChangeable
    V = RelevantNotChangeable
    Checked = RelevantChangeable
    [Default] = RelevantNotChangeable
    NotAvailable = Hidden
    UnSelectable = Hidden
    AccessState_Disabled = Hidden
    denied = Hidden
    Void = Hidden
    Deleted = Hidden
    Invalid = Hidden
    ''' <summary>
    ''' Checked maps to 0 and Unchecked to Hidden, 4.
    ''' </summary>
    Unchecked = Hidden
    Opened = RelevantChangeable
    Closed = RelevantNotChangeable
    Read_Write = RelevantChangeable
    RW = RelevantChangeable
    NotExist = NotRelevant
    AvailableToFreeSelect = RelevantChangeable
    r = Hidden
    Hide = Hidden
    HideMe = Hidden
    HideDeactivate = Hidden
    Suppressed = Hidden
    Forbidden = Hidden
    ACS_HIDDEN = Hidden
    [Optional] = RelevantChangeable
    ACS_AVAILABLE = RelevantChangeable
    Freely = RelevantChangeable
    ''' <summary>
    ''' PartlyFreely is the only alias for NotRelevantChangeable, 3.
    ''' </summary>
    PartlyFreely = NotRelevantChangeable
    Rules = RelevantNotChangeable
    Obligate = RelevantNotChangeable
    ACS_MANDATORY = RelevantNotChangeable
    PreConfigured = RelevantNotChangeable
    PRESELECTED = RelevantNotChangeable
    Inactive = NotRelevant
    Normal = RelevantChangeable
    Automatic = RelevantNotChangeable
    ''' <summary>
    ''' Active is 0, while Inactive is NotRelevant, 2.
    ''' </summary>
    Active = RelevantChangeable
End Enum
End Namespace
