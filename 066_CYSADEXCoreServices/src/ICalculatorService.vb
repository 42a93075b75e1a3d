''' <summary>
''' Dienst, der Referenzen auf allgemeine Rechner-Anwendungen zurückgibt.
''' </summary>
Public Interface ICalculatorService

    ''' <summary>
    ''' The caller chooses T; the implementation decides which calculator matches.
    ''' </summary>
    Function GetCalculator(Of T)() As T

End Interface
