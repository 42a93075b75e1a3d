' Supplies the minimum supply-air row that leads a supply-led room's balance, reading the planned,
' reduced and increased supply figures straight from the helper.
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.CommonLed

Namespace RoomBalance.SupplyLed.Supply
    Public Class MinimumRequiredSupplyAirBalance
        Inherits Balance
        Private _TechnicalSupplyAirBalance As SumTechnicalSupplyAirBalance

        Private Const CDescription As String = "Minimum required supply air"

        Public Sub New(roomBalance As RoomBalanceHelper)
            MyBase.New(CDescription, roomBalance)
            _TechnicalSupplyAirBalance = New SumTechnicalSupplyAirBalance(roomBalance)
        End Sub

        ''' <summary>
        ''' Increased and reduced operation use their own helper figures, IncreastSupply and
        ''' ReducedSupply, instead of the planned supply.
        ''' </summary>
        Public Overrides ReadOnly Property VIncreasedOperation As Double
            Get
                Return _RoomBalance.IncreastSupply
            End Get
        End Property

        ''' <summary>
        ''' Vmin and Vmax both return PlannedRoomSupply, so the minimum row shows one planned value
        ''' across the normal range. For example, a planned supply of 800 gives Vmin = Vmax = 800.
        ''' </summary>
        Public Overrides ReadOnly Property Vmax As Double
            Get
                Return _RoomBalance.PlannedRoomSupply
            End Get
        End Property

        Public Overrides ReadOnly Property Vmin As Double
            Get
                Return _RoomBalance.PlannedRoomSupply
            End Get
        End Property

        Public Overrides ReadOnly Property VReducedOperation As Double
            Get
                Return _RoomBalance.ReducedSupply
            End Get
        End Property
    End Class
End Namespace
