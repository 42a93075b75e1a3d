' Builds a supply-side balance from two component balances that share one RoomBalanceHelper, and
' reports the sum of their values for each of four operating states without storing any result of
' its own.
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.CommonLed

Namespace RoomBalance.SupplyLed.Supply
    ''' <summary>
    ''' Total supply is technical supply plus ResultantRoomAirBalance, for each state. Example:
    ''' technical 400 and resultant 600 give 1000.
    ''' </summary>
    Public Class SumSupplyAirBalanceInput
        Inherits Balance
        Private _ResultantRoomSupplyAirBalance As ResultantRoomAirBalance
        Private _TechnicalSupplyAirBalance As SumTechnicalSupplyAirBalance
        Private Const CDescriptionSupplyLed As String = "Sum supply air"

        ''' <summary>
        ''' RequiredRoomExtractAirBalance subtracts from this sum, so any change here also shifts
        ''' the required room extract.
        ''' </summary>
        Public Sub New(roomBalance As RoomBalanceHelper)
            ' The base class receives the fixed description text along with the same helper that
            ' both components are given below.
            MyBase.New(CDescriptionSupplyLed, roomBalance)
            _TechnicalSupplyAirBalance = New SumTechnicalSupplyAirBalance(roomBalance)
            _ResultantRoomSupplyAirBalance = New ResultantRoomAirBalance(roomBalance)
        End Sub

        Public Overrides ReadOnly Property VIncreasedOperation As Double
            Get
                ' The sum is recomputed on every read, so it follows any change in either
                ' component.
                Return _TechnicalSupplyAirBalance.VIncreasedOperation + _ResultantRoomSupplyAirBalance.VIncreasedOperation
            End Get
        End Property

        ''' <summary>
        ''' Adds maximum to maximum, for example 250 and 150 give 400.
        ''' </summary>
        Public Overrides ReadOnly Property Vmax As Double
            Get
                Return _TechnicalSupplyAirBalance.Vmax + _ResultantRoomSupplyAirBalance.Vmax
            End Get
        End Property

        ''' <summary>
        ''' Adds minimum to minimum, never mixing states between the two components.
        ''' </summary>
        Public Overrides ReadOnly Property Vmin As Double
            Get
                Return _TechnicalSupplyAirBalance.Vmin + _ResultantRoomSupplyAirBalance.Vmin
            End Get
        End Property

        Public Overrides ReadOnly Property VReducedOperation As Double
            Get
                Return _TechnicalSupplyAirBalance.VReducedOperation + _ResultantRoomSupplyAirBalance.VReducedOperation
            End Get
        End Property
    End Class
End Namespace
