Imports CYSADEX.Core.Extensions

Namespace Controls.MediaViewer
''' <summary>
''' Uses the usual sender and event arguments signature for dynamic painting requests.
''' </summary>
Public Delegate Sub DynamicPaintingRequiredEventHander(ByVal sender As Object, ByVal e As DynamicPaintingRequiredEventArgs)
End Namespace
