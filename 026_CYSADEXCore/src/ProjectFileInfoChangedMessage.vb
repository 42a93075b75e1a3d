''' <summary>
''' Broker message carrying an IO.FileInfo for the project file.
''' </summary>
Public Class ProjectFileInfoChangedMessage
  Implements IMessage

  Public FileInfo As IO.FileInfo

  Public Sub New(fileInfo As IO.FileInfo)
    Me.FileInfo = fileInfo
  End Sub

End Class
