Namespace Model.Enumeration
''' <summary>
''' Part, Option und Signature in ruleset xml
''' </summary>
Public Enum AccessState
    ''' <summary>
    ''' RelevantChangeable is 0, so any AccessState that was never assigned has this value.
    ''' </summary>
    RelevantChangeable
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
    Fix = RelevantNotChangeable
    InformationOnly = RelevantNotChangeable
    Limited = RelevantNotChangeable
End Enum
End Namespace
