' Totals a room's extract air for each operating state by adding the technical extract sum to the
' resultant room air of the controlled devices. Each part is a separate balance built on the same
' RoomBalanceHelper. Which devices the resultant part counts follows that helper's control type.
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.CommonLed

Namespace RoomBalance.ExtractLed.Exhaust
''' <summary>
'''     Calculates the sum extract air according to the specifications of [LC] RoomBalance specs V3.0-20140821.doc
''' </summary>
''' <remarks></remarks>
Public Class SumExtractAirBalanceOutput
    Inherits Balance


    Private _ResultantRoomExtractAirBalance As ResultantRoomAirBalance
    Private _TechnicalExtractAirBalance As SumTechnicalExtractAirBalance
    Const CDescriptionExtractLed As String = "Sum extract air"

#Region "c'tor"
    Public Sub New(ByVal roomBalance As RoomBalanceHelper)
        MyBase.New(CDescriptionExtractLed, roomBalance)

        _TechnicalExtractAirBalance = New SumTechnicalExtractAirBalance(roomBalance)
        ' Resultant room air reads output devices under OUTPUT control and input devices
        ' otherwise, and it returns 0 for an empty list.
        _ResultantRoomExtractAirBalance = New ResultantRoomAirBalance(roomBalance)
    End Sub
#End Region


#Region "Properties"

    Public Overrides ReadOnly Property VIncreasedOperation() As Double
        Get
            Return _TechnicalExtractAirBalance.VIncreasedOperation + _ResultantRoomExtractAirBalance.VIncreasedOperation
        End Get
    End Property

    Public Overrides ReadOnly Property Vmax() As Double
        Get
            ' When exhaust balance optimization zeroes the resultant Vmax, this result is the
            ' technical extract Vmax alone.
            Return _TechnicalExtractAirBalance.Vmax + _ResultantRoomExtractAirBalance.Vmax
        End Get
    End Property

    Public Overrides ReadOnly Property Vmin() As Double
        Get
            Return _TechnicalExtractAirBalance.Vmin + _ResultantRoomExtractAirBalance.Vmin

        End Get
    End Property

    Public Overrides ReadOnly Property VReducedOperation() As Double
        Get
            Return _TechnicalExtractAirBalance.VReducedOperation + _ResultantRoomExtractAirBalance.VReducedOperation
        End Get
    End Property

#End Region

End Class
End Namespace
