' Totals a room's supply air for each operating state as technical supply air plus resultant room
' supply air. The resultant part reads the input devices' values and is 0 when there are none.
' Both parts are separate balances created on the same RoomBalanceHelper and recomputed on each
' read.
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.CommonLed

Namespace RoomBalance.ExtractLed.Supply
''' <summary>
''' Calculates the sum supply air according to the specifications of [LC] RoomBalance specs V3.0-20140821.doc
''' </summary>
''' <remarks></remarks>
Public Class SumSupplyAirBalanceOutput
    Inherits Balance

    Private Const CDescription As String = "Sum supply air"
    Private _ResultantRoomSupplyAir As ResultantRoomSupplyAirBalance
    Private _SumTechnicalSupplyAir As SumTechnicalSupplyAirBalance

#Region "c'tor"
    Public Sub New(ByVal roomBalance As RoomBalanceHelper)
        MyBase.New(CDescription, roomBalance)

        _SumTechnicalSupplyAir = New SumTechnicalSupplyAirBalance(roomBalance)
        ' With no input devices every property reduces to the technical supply sum. Otherwise, a
        ' technical Vmax of 300 and input devices at 450 give 750.
        _ResultantRoomSupplyAir = New ResultantRoomSupplyAirBalance(roomBalance)
    End Sub
#End Region

#Region "Properties"

    Public Overrides ReadOnly Property Vmin() As Double
        Get
            Return _SumTechnicalSupplyAir.Vmin + _ResultantRoomSupplyAir.Vmin
        End Get
    End Property

    Public Overrides ReadOnly Property Vmax() As Double
        Get
            Return _SumTechnicalSupplyAir.Vmax + _ResultantRoomSupplyAir.Vmax
        End Get
    End Property

    Public Overrides ReadOnly Property VReducedOperation() As Double
        Get
            Return _SumTechnicalSupplyAir.VReducedOperation + _ResultantRoomSupplyAir.VReducedOperation
        End Get
    End Property

    Public Overrides ReadOnly Property VIncreasedOperation() As Double
        Get
            Return _SumTechnicalSupplyAir.VIncreasedOperation + _ResultantRoomSupplyAir.VIncreasedOperation
        End Get
    End Property

#End Region

End Class
End Namespace
