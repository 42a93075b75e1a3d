' Message carrying a Language object in a writable field; the constructor stores the reference as
' given.
Imports CYSADEX.Core.CYSADEXGlobalization

Public Class LanguageChangedMessage : Implements IMessage
    Public Language As CYSADEX.Core.CYSADEXGlobalization.Language

    Public Sub New(ByVal languageobject As Language)
        Me.Language = languageobject
    End Sub

End Class
