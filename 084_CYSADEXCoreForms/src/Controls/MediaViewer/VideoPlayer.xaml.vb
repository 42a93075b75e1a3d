' Loops video playback by rewinding the WPF MediaElement to the start and playing again whenever
' it ends; the second class is event data carrying a read-only MediaItem that only this assembly
' can create.
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Settings
Imports System.Windows

Namespace Controls.MediaViewer
  Public Class VideoPlayer

    Private Sub MediaElement_MediaEnded(sender As Object, e As RoutedEventArgs) Handles MediaElement.MediaEnded
      MediaElement.Position = TimeSpan.Zero
      MediaElement.Play()
    End Sub

  End Class

  Public Class DynamicPaintingRequiredEventArgs
    Inherits EventArgs

    Private ReadOnly wsMediaItem As MediaItem

    Friend Sub New(mediaItem As MediaItem)
      wsMediaItem = mediaItem
    End Sub

    Public ReadOnly Property MediaItem As MediaItem
      Get
        Return wsMediaItem
      End Get
    End Property
  End Class
End Namespace
