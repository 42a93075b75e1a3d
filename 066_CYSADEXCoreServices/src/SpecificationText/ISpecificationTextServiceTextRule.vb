Namespace SpecificationText

    ''' <summary>
    ''' The specification text service that builds its texts from text rules. Callers test for it
    ''' to offer the HTML form of the texts.
    ''' </summary>
    Public Interface ISpecificationTextServiceTextRule
        Inherits ISpecificationTextService
    End Interface

End Namespace
