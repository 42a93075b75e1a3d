Namespace Controls.ContentPanels

    ''' <summary>
    ''' Repräsentiert die EventArgs für das Event Command.Click.
    ''' </summary>
    Public Class CommandClickEventArgs
        Inherits System.ComponentModel.CancelEventArgs

        ''' <summary>
        ''' Erzeugt eine neue Instanz dieser Klasse.
        ''' </summary>
        ''' <param name="command">Auslösendes Command.</param>
        Public Sub New(ByVal command As ContentPanelCommand, Optional avoidChangingFocus As Boolean = False)
            ' As a CancelEventArgs this lets handlers set Cancel. Command and the focus flag are
            ' fixed at construction, and the flag defaults to False.
            _Command = command
            _AvoidChangingFocus = avoidChangingFocus
        End Sub

        ''' <summary>
        ''' Ermöglicht das Vermeiden von Focuswechseln bei ResourceFile-TextBoxen. Dies ist zB wichtig, wenn zwei 
        ''' Formulare gleichzeitig geöffnet sind und man will die ResourceFile-Texte aktualisieren. Wenn man aus dem ResourceDesigner auf einen
        ''' anderen TextBox focust, um den Übersetzungswert zuzuweisen, gibt es immer einen Command-Value-Changed-Event für input. 
        ''' Somit öffnet sich der ResourceDesigner immer wieder für den gleichen Text, obwohl die Focusänderung schon längst abgeschlossen ist.
        ''' </summary>
        Public ReadOnly Property AvoidChangingFocus As Boolean

        ''' <summary>
        ''' Gibt das auslösende Command zurück.
        ''' </summary>
        Public ReadOnly Property Command As ContentPanelCommand

    End Class

End Namespace
