#Region " Delegades "

Public Delegate Sub LanguageChangedEventHandler(ByVal sender As Object, ByVal args As LanguageChangedEventArgs)

#End Region

#Region " Classes "

' == LanguageChangedEventArgs =============================================
Public Class LanguageChangedEventArgs

    Inherits EventArgs

    Private ReadOnly _languageObject As CYSADEXGlobalization.Language

    Public Sub New(ByVal languageObject As CYSADEXGlobalization.Language)
        _languageObject = languageObject
    End Sub

    ''' <summary>
    ''' Exposed as Object, so handlers must cast back to CYSADEXGlobalization.Language to use
    ''' it.
    ''' </summary>
    Public ReadOnly Property LanguageObject As Object
        Get
            Return _languageObject
        End Get
    End Property

End Class

#End Region
