''' <summary>
''' A runnable task with a read-only Info string and a parameterless Execute.
''' </summary>
Public Interface IBootstrapperTask

    ReadOnly Property Info() As String
    Sub Execute()

End Interface
