' Derives the extract air a supply-led room still needs once supply and technical extract are
' known. For each of the four operating states it subtracts the technical extract sum from the
' supply sum and adds the helper's overflow. It uses its own sum balances, built over the same
' helper.
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.CommonLed
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.SupplyLed.Supply

Namespace RoomBalance.SupplyLed.Exhaust
    Public Class RequiredRoomExtractAirBalance
        Inherits Balance
        Private Const CDescription As String = "Required room extract air"

        Private _SumSupplyAirBalance As SumSupplyAirBalanceInput
        Private _SumTechnicalExtractAirBalance As SumTechnicalExtractAirBalance

        Public Sub New(roomBalance As RoomBalanceHelper)
            MyBase.New(CDescription, roomBalance)
            _SumSupplyAirBalance = New SumSupplyAirBalanceInput(roomBalance)
            _SumTechnicalExtractAirBalance = New SumTechnicalExtractAirBalance(roomBalance)
        End Sub

        ''' <summary>
        ''' Example: supply 1000, technical extract 600 and overflow 50 give 1000 - 600 + 50 = 450.
        ''' The same overflow is added in every state, so the result is negative whenever technical
        ''' extract exceeds supply plus overflow.
        ''' </summary>
        Public Overrides ReadOnly Property Vmin As Double
            Get
                Return _SumSupplyAirBalance.Vmin - _SumTechnicalExtractAirBalance.Vmin + _RoomBalance.Overflow
            End Get
        End Property

        Public Overrides ReadOnly Property Vmax As Double
            Get
                Return _SumSupplyAirBalance.Vmax - _SumTechnicalExtractAirBalance.Vmax + _RoomBalance.Overflow
            End Get
        End Property

        Public Overrides ReadOnly Property VReducedOperation As Double
            Get
                Return _SumSupplyAirBalance.VReducedOperation - _SumTechnicalExtractAirBalance.VReducedOperation + _RoomBalance.Overflow
            End Get
        End Property

        Public Overrides ReadOnly Property VIncreasedOperation As Double
            Get
                Return _SumSupplyAirBalance.VIncreasedOperation - _SumTechnicalExtractAirBalance.VIncreasedOperation + _RoomBalance.Overflow
            End Get
        End Property
    End Class
End Namespace
