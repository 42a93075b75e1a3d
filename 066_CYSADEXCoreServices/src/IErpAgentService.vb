' Exposes a single read-only Boolean, IsActivated, for callers to check before use.
Imports System

Public Interface IErpAgentService

    ReadOnly Property IsActivated() As Boolean

End Interface
