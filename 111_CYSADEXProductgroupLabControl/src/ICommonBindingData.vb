' Base binding-data contract: property-change notification, event-handler removal, and
' panel-expanded and sub-item flags.
Imports System.ComponentModel

Public Interface ICommonBindingData
    Inherits INotifyPropertyChanged

    Sub RemoveEventHandler()

    ReadOnly Property IsPanelExpanded As Boolean
    ReadOnly Property IsProductSubItem As Boolean
End Interface
