Namespace RoomBalance.ExtractLed.Supply
''' <summary>
''' Calculates the resultant room supply air according to the specifications of [LC] RoomBalance specs V3.0-20140821.doc
''' </summary>
''' <remarks></remarks>
Public Class ResultantRoomSupplyAirBalance
    Inherits Balance

    Private _RequiredRoomSupplyAir As RequiredRoomSupplyAirBalance
    Private Const CDescription As String = "Resultant room supply air"

#Region "c'tor"
    Public Sub New(ByVal roomBalance As RoomBalanceHelper)

        MyBase.New(CDescription, roomBalance)

        _RequiredRoomSupplyAir = New RequiredRoomSupplyAirBalance(roomBalance)
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Always taken from input devices, whatever ControlTyp is. With no input devices every
    ''' operating state is 0, and the helper's aggregate is never called.
    ''' </summary>
    Public Overrides ReadOnly Property Vmin() As Double
        Get
            'check if there are any input devices
            If _RoomBalance.InputDevices.Count = 0 Then
                Return 0
            End If

            Return _RoomBalance.VminInputDevices()
        End Get
    End Property

    ''' <summary>
    ''' Same input-device rule as Vmin.
    ''' </summary>
    Public Overrides ReadOnly Property Vmax() As Double
        Get
            'check if there are any input devices
            If _RoomBalance.InputDevices.Count = 0 Then
                Return 0
            End If

            Return _RoomBalance.VmaxInputDevices()
        End Get
    End Property

    Public Overrides ReadOnly Property VReducedOperation() As Double
        Get
            'check if there are any input devices
            If _RoomBalance.InputDevices.Count = 0 Then
                Return 0
            End If

            Return _RoomBalance.VredInputDevices()
        End Get
    End Property

    Public Overrides ReadOnly Property VIncreasedOperation() As Double
        Get
            'check if there are any input devices
            If _RoomBalance.InputDevices.Count = 0 Then
                Return 0
            End If

            Return _RoomBalance.VincInputDevices()
        End Get
    End Property

#End Region

End Class
End Namespace
