' Derives the supply air a room still needs for each operating state as total extract air minus
' technical supply air minus the helper's overflow. The constructor builds both inner balances on
' the same RoomBalanceHelper, and their values are recomputed on every read.
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.CommonLed

Namespace RoomBalance.ExtractLed.Supply
''' <summary>
''' Calculates the required room supply air according to the specifications of [LC] RoomBalance specs V3.0-20140821.doc
''' </summary>
''' <remarks></remarks>
Public Class RequiredRoomSupplyAirBalance
    Inherits Balance

    Private Const CDescription As String = "Required room supply air"
    Private _SumExtractAirBalance As Exhaust.SumExtractAirBalanceOutput
    Private _SumTechnicalSupplyAirBalance As SumTechnicalSupplyAirBalance
    Private Shared _airType As SupplyExtractAirTypeData = SupplyExtractAirTypeData.SUPPLY

#Region "c'tor"
    Public Sub New(ByVal roomBalance As RoomBalanceHelper)
        MyBase.New(CDescription, roomBalance)

        ' The extract total includes the resultant room air, so device values and exhaust
        ' optimization feed into every result here.
        _SumExtractAirBalance = New Exhaust.SumExtractAirBalanceOutput(roomBalance)
        _SumTechnicalSupplyAirBalance = New SumTechnicalSupplyAirBalance(roomBalance)

    End Sub
#End Region

#Region "Properties"

    Public Overrides ReadOnly Property Vmin() As Double
        Get
            ' Unlike RequiredRoomAirBalance, nothing here is clamped. Extract 1000, technical
            ' supply 200 and overflow 100 give 700, while extract 250 gives -50.
            Return (_SumExtractAirBalance.Vmin - _SumTechnicalSupplyAirBalance.Vmin - _RoomBalance.Overflow)
        End Get
    End Property

    Public Overrides ReadOnly Property Vmax() As Double
        Get
            Return (_SumExtractAirBalance.Vmax - _SumTechnicalSupplyAirBalance.Vmax - _RoomBalance.Overflow)
        End Get
    End Property

    Public Overrides ReadOnly Property VReducedOperation() As Double
        Get
            Return (_SumExtractAirBalance.VReducedOperation - _SumTechnicalSupplyAirBalance.VReducedOperation - _RoomBalance.Overflow)
        End Get
    End Property

    Public Overrides ReadOnly Property VIncreasedOperation() As Double
        Get
            Return (_SumExtractAirBalance.VIncreasedOperation - _SumTechnicalSupplyAirBalance.VIncreasedOperation - _RoomBalance.Overflow)
        End Get
    End Property

#End Region

End Class
End Namespace
