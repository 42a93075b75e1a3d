' Totals the extract air of a supply-led room by adding the technical extract sum to the resultant
' extract delivered by output devices. It does this separately for minimum, maximum, reduced and
' increased operation.
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.CommonLed

Namespace RoomBalance.SupplyLed.Exhaust
    Public Class SumExtractAirBalanceInput
        Inherits Balance
        Private Const CDescription As String = "Sum extract air"

        Private _ResultantRoomExtractAir As ResultantRoomExtractAirBalance
        Private _SumTechnicalExtractAir As SumTechnicalExtractAirBalance

        ''' <summary>
        ''' Construction also builds the resultant balance, which itself builds a required-extract
        ''' balance, so each instance creates a small tree of balances over one helper.
        ''' </summary>
        Public Sub New(roomBalance As RoomBalanceHelper)
            MyBase.New(CDescription, roomBalance)
            _SumTechnicalExtractAir = New SumTechnicalExtractAirBalance(roomBalance)
            _ResultantRoomExtractAir = New ResultantRoomExtractAirBalance(roomBalance)
        End Sub

        ''' <summary>
        ''' Example: technical extract 600 and resultant 400 give 1000. With no output devices the
        ''' resultant part is 0, so the total equals the technical extract.
        ''' </summary>
        Public Overrides ReadOnly Property Vmin As Double
            Get
                Return _SumTechnicalExtractAir.Vmin + _ResultantRoomExtractAir.Vmin
            End Get
        End Property

        Public Overrides ReadOnly Property Vmax As Double
            Get
                Return _SumTechnicalExtractAir.Vmax + _ResultantRoomExtractAir.Vmax
            End Get
        End Property

        Public Overrides ReadOnly Property VReducedOperation As Double
            Get
                Return _SumTechnicalExtractAir.VReducedOperation + _ResultantRoomExtractAir.VReducedOperation
            End Get
        End Property

        Public Overrides ReadOnly Property VIncreasedOperation As Double
            Get
                Return _SumTechnicalExtractAir.VIncreasedOperation + _ResultantRoomExtractAir.VIncreasedOperation
            End Get
        End Property
    End Class
End Namespace
