''' <summary>
''' Registers IBarKeeper status bars under unique names, which SetStatus then uses to route
''' messages.
''' </summary>
Public Interface IStatusService

  Sub RegisterStatusBar(ByVal uniqueBarName As String, ByVal barKeeper As IBarKeeper)
  Sub SetStatus(ByVal uniqueBarName As String, ByVal message As String)

End Interface
