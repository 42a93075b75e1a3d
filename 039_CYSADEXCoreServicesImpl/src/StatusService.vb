''' <summary>
''' Keeps a registry of bar keepers keyed by name and forwards status messages to them. The first
''' registration under a name wins and later ones are ignored. Setting a status on an unregistered
''' name throws ArgumentException.
''' </summary>
Public Class StatusService
    Implements IStatusService

    Private _StatusBars As New Dictionary(Of String, IBarKeeper)

    Public Sub RegisterStatusBar(uniqueBarName As String, barKeeper As IBarKeeper) Implements IStatusService.RegisterStatusBar
        If Not _StatusBars.ContainsKey(uniqueBarName) Then
            _StatusBars.Add(uniqueBarName, barKeeper)
        End If
    End Sub

    Public Sub SetStatus(uniqueBarName As String, message As String) Implements IStatusService.SetStatus
        If _StatusBars.ContainsKey(uniqueBarName) Then
            _StatusBars(uniqueBarName).SetStatusBarText(message)
        Else
            Throw New ArgumentException("Statusbar not registered: " & uniqueBarName)
        End If
    End Sub
End Class
