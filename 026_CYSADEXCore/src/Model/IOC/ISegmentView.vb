' Declares the segment that options and signatures point to as their parent. It reaches the root
' order code, carries unit and format, and holds both formatter delegates.
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.Enumeration
Namespace Model.IOC
Public Interface ISegmentView
    ReadOnly Property Root As IOrderCode

    Property Unit As OptionUnit
    Property AdaptPresentation As AdaptPresentationDelegate

    Sub ForceRules(Optional ByVal withRaiseEvent As Boolean = True)

    ReadOnly Property AccessState As AccessState
    ReadOnly Property Key As String
    ReadOnly Property SegmentFormat As OptionUnitFormat
    Property AdaptSelection As AdaptSelectionDelegate

End Interface
End Namespace
