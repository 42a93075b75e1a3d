Namespace Controls.ContentPanels
''' <summary>
''' A panel that is kept and shown again for later products instead of being created anew. Its
''' Dispose releases what it holds when it is finally dropped.
''' </summary>
Public Interface IRecycledControl
    Inherits IDisposable
End Interface
End Namespace
