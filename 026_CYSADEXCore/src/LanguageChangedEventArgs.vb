' Event arguments holding the newly chosen Language object, fixed after construction.
Imports CYSADEX.Core.CYSADEXGlobalization

Public Class LanguageChangedEventArgs
    Inherits EventArgs


    Public ReadOnly Language As Language

    Public Sub New(ByVal language As Language)
        Me.Language = language
    End Sub
End Class
