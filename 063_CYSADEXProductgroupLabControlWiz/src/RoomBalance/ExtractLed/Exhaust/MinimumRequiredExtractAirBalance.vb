' Works out the minimum extract air a room requires. For Vmin and Vmax it compares a helper value
' with its own technical extract sum. It then either adds the room minimum exhaust to that sum or
' falls back to the planned room exhaust. Reduced and increased operation come straight from the
' helper and ignore the technical sum.
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.CommonLed

Namespace RoomBalance.ExtractLed.Exhaust
''' <summary>
''' Calculates the minimum required extract air according to the specifications of [LC] RoomBalance specs V3.0-20140821.doc
''' </summary>
''' <remarks></remarks>
Public Class MinimumRequiredExtractAirBalance
    Inherits Balance

    Private _TechnicalExtractAirBalance As SumTechnicalExtractAirBalance
    Const CDescription As String = "Minimum required extract air"
    Private Shared _airType As SupplyExtractAirTypeData = SupplyExtractAirTypeData.EXTRACT


#Region "c'tor"
    Public Sub New(ByVal roomBalance As RoomBalanceHelper)
        MyBase.New(CDescription, roomBalance)
        ' A private technical extract sum built on the same helper, which Vmax and Vmin read
        ' afresh each time.
        _TechnicalExtractAirBalance = New SumTechnicalExtractAirBalance(roomBalance)
    End Sub
#End Region

#Region "Properties"

    Public Overrides ReadOnly Property VIncreasedOperation() As Double
        Get
            Return _RoomBalance.IncreastExhaust
        End Get
    End Property

    Public Overrides ReadOnly Property Vmax() As Double
        Get
            ' With DiffPlannedExhaustMinExhaust 300 and a technical Vmax of 400, 300 < 400, so the
            ' result is 400 + MinRoomExhaust. With a technical Vmax of 250 the result is
            ' PlannedRoomExhaust.
            If _RoomBalance.DiffPlannedExhaustMinExhaust < _TechnicalExtractAirBalance.Vmax Then
                Return _TechnicalExtractAirBalance.Vmax + _RoomBalance.MinRoomExhaust
            Else
                Return _RoomBalance.PlannedRoomExhaust
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property Vmin() As Double
        Get
            If _RoomBalance.DiffPlannedExhaustMinExhaust < _TechnicalExtractAirBalance.Vmin Then
                Return _TechnicalExtractAirBalance.Vmin + _RoomBalance.MinRoomExhaust
            Else
                Return _RoomBalance.PlannedRoomExhaust
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property VReducedOperation() As Double
        Get
            Return _RoomBalance.ReducedExhaust
        End Get
    End Property

#End Region

End Class
End Namespace
