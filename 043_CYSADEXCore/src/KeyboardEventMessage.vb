' Wraps Windows Forms key event arguments in an IMessage through a public field.
Imports System.Windows.Forms

Public Class KeyboardEventMessage
    Implements IMessage

    Public KeyEventArgs As KeyEventArgs

    Public Sub New(_keyEventArgs As KeyEventArgs)
        KeyEventArgs = _keyEventArgs
    End Sub
End Class
