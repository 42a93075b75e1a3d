' Models one calculation row, an item with a quantity and a per-unit price, whose line amount is
' derived from those two values.
Imports CYSADEX.Core.Interfaces.Product
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.JalleDor.Common.CommissioningData
Imports CYSADEX.Productgroup.JalleDor.Common.DataService
Imports CYSADEX.Productgroup.JalleDor.Wizards.ElnolorAutocompletionSources.SpecialControlBoxes

Partial Class SpecialControlBoxesPanel
    Inherits AbstractSubPanel

    Partial Private Class _CalculationRow

        Property Item As String
        Property ItemQuantity As Double
        Property Price As Double
        ReadOnly Property LineAmount As Double
            Get
                ' Recomputed on each read, so it tracks later changes; 2.5 items at 4.0 give 10.0.
                Return ItemQuantity * Price
            End Get
        End Property

    End Class

End Class
