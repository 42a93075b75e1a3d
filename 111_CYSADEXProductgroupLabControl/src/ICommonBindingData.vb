Imports System.ComponentModel

''' <summary>
''' Shared base of all binding data: change notification plus a hook to detach event handlers.
''' </summary>
Public Interface ICommonBindingData
    Inherits INotifyPropertyChanged

    Sub RemoveEventHandler()
End Interface
