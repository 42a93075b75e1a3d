Public Class FormulaToPlainTextFormatter
    Inherits AbstractFormulaFormatter


    ''' <summary>
    ''' Empty tags drop all markup characters. Registering PLAIN_SCRIPT keeps text outside
    ''' braces from throwing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Note: if we use a "{" symbol of a "}" symbol in a format, the entire format pattern breaks
        'as if it were not there. 

        setFormat(Formats.SUB_SCRIPT, "", "")

        setFormat(Formats.SUPER_SCRIPT, "", "")

        setFormat(Formats.SYMBOL_FONT, "", "")

        setFormat(Formats.PLAIN_SCRIPT, "", "")

        setFormat(Formats.DOTTED, "", "")


        setSymbol(Symbols.DEGREES, "°")

        setSymbol(Symbols.DIAMETER_SMALL, "Diameter") 'could also use ◦

        setSymbol(Symbols.DIAMETER_LARGE, "Diameter") 'could also use ◍

    End Sub
End Class
