' Event signature and arguments carrying one MediaItem, set only through the Friend constructor so
' code outside this assembly cannot create the arguments; handlers read it through the read-only
' MediaItem property.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Media

Namespace Controls.MediaViewer
Public Delegate Sub DynamicPaintingRequiredEventHander(ByVal sender As Object, ByVal e As DynamicPaintingRequiredEventArgs)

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
