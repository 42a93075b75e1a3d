Public Interface IUpdateService

  '''<summary>
  '''Checks for CYSADEX-Updates
  '''</summary>
  Sub CheckForUpdates()

  '''<summary>
  '''Checks for CYSADEX-Updates Async -→ Executes the CheckForUpdates-Funktion
  '''</summary>
  Sub CheckForUpdatesAsync()

  '''<summary>
  '''Shows the Release Notes
  '''</summary>
  Sub ShowReleaseNotes()

  '''<summary>
  '''Indicates whether the Update Function is enabled
  '''</summary>
  Function UpdatesEnabled() As Boolean

  ''' <summary>
  ''' failed is ByRef so the outcome comes back beside the returned string; pass a variable, because
  ''' a literal argument loses the flag.
  ''' </summary>
  Function GetReleaseNotesOrDefault(ByRef failed As Boolean) As String

  ''' <summary>
  ''' Same as the shorter overload, but the caller supplies both the installed and the available
  ''' version.
  ''' </summary>
  Function GetReleaseNotesOrDefault(ByVal versionInstalled As Version, ByVal versionAvailable As Version, ByRef failed As Boolean) As String

End Interface
