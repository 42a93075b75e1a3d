' Reports the extract air delivered by the room's output devices in a supply-led room, one value
' per operating state, taken from the helper's output-device aggregates.
Namespace RoomBalance.SupplyLed.Exhaust
    Public Class ResultantRoomExtractAirBalance
        Inherits Balance
        Private _RequiredRoomExtractAir As RequiredRoomExtractAirBalance
        Private Const CDescription As String = "Resultant room extract air"

        Public Sub New(roomBalance As RoomBalanceHelper)
            MyBase.New(CDescription, roomBalance)
            _RequiredRoomExtractAir = New RequiredRoomExtractAirBalance(roomBalance)
        End Sub

        Public Overrides ReadOnly Property Vmin As Double
            Get
                ' An empty output-device collection returns 0 without querying the helper's
                ' aggregate. A room with no output devices therefore reports 0 in all four states,
                ' and SumExtractAirBalanceInput then equals the technical extract sum alone.
                If _RoomBalance.OutputDevices.Count() = 0 Then
                    Return 0
                Else
                    Return _RoomBalance.VminOutputDevices()
                End If
            End Get
        End Property

        Public Overrides ReadOnly Property Vmax As Double
            Get
                If _RoomBalance.OutputDevices.Count() = 0 Then
                    Return 0
                Else
                    Return _RoomBalance.VmaxOutputDevices()
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reduced operation reads VredOutputDevices and increased operation reads
        ''' VincOutputDevices, each behind the same empty-collection check.
        ''' </summary>
        Public Overrides ReadOnly Property VReducedOperation As Double
            Get
                If _RoomBalance.OutputDevices.Count() = 0 Then
                    Return 0
                Else
                    Return _RoomBalance.VredOutputDevices()
                End If
            End Get
        End Property

        Public Overrides ReadOnly Property VIncreasedOperation As Double
            Get
                If _RoomBalance.OutputDevices.Count() = 0 Then
                    Return 0
                Else
                    Return _RoomBalance.VincOutputDevices()
                End If
            End Get
        End Property
    End Class
End Namespace
