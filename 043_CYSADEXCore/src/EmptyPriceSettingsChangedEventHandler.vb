' Defines the delegate and event arguments that tell handlers of a price-settings change whether
' prices are shown and whether rebate and surcharge apply.
#Region " Enumerations "

#End Region

#Region " Delegades "

Public Delegate Sub PriceSettingsChangedEventHandler(ByVal sender As Object, ByVal args As PriceSettingsChangedEventArgs)

#End Region

#Region " Classes "

' == PriceSettingsChangedEventArgs ========================================
Public Class PriceSettingsChangedEventArgs

    Inherits EventArgs

    Private _ShowPrices As Boolean
    Private _UseRebate As Boolean
    Private _UseSurcharge As Boolean

    Public ReadOnly Property ShowPrices() As Boolean
        Get
            Return _ShowPrices
        End Get
    End Property

    Public ReadOnly Property UseRebate() As Boolean
        Get
            Return _UseRebate
        End Get
    End Property

    Public ReadOnly Property UseSurcharge() As Boolean
        Get
            Return _UseSurcharge
        End Get
    End Property

    ''' <summary>
    ''' All three parameters are positional Booleans, so swapping useRebate and useSurcharge at a
    ''' call site still compiles; the fields are not ReadOnly, but no member here writes them after
    ''' construction.
    ''' </summary>
    Public Sub New(ByVal showPrices As Boolean, ByVal useRebate As Boolean, ByVal useSurcharge As Boolean)

        _ShowPrices = showPrices
        _UseRebate = useRebate
        _UseSurcharge = useSurcharge

    End Sub

End Class


#End Region
