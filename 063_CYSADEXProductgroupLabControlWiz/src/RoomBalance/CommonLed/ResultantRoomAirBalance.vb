' Reports the air volume of the room's controlled devices for each operating state. It reads
' output devices under an OUTPUT control type and input devices otherwise, and returns 0 when that
' device list is empty. Only the extract path builds a technical extract sum, which Vmax consults
' when exhaust balance optimization is on. The control type is read once in the constructor and
' kept in a flag, so this instance does not follow later changes to the helper's control type.
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance.SupplyLed

Namespace RoomBalance.CommonLed
''' <summary>
''' Calculates the resultant room extract air according to the specifications of [LC] RoomBalance specs V3.0-20140821.doc
''' </summary>
''' <remarks></remarks>
Public Class ResultantRoomAirBalance
    Inherits Balance

    Private _SumTechnicalAir As SumTechnicalExtractAirBalance
    ''' <summary>
    ''' The constructor sets this flag and nothing changes it afterwards. It decides which device
    ''' list every property reads and whether _SumTechnicalAir exists.
    ''' </summary>
    Private _isControlTypeOutput As Boolean
    Const CDescriptionExtractLed As String = "Resultant room extract air"
    Const CDescriptionSupplyLed As String = "Resultant room supply air"
    ''' <summary>
    ''' Shared margin that widens the optimization threshold in Vmax.
    ''' </summary>
    Private Shared _SecurityFactor As Double = 1.1

#Region "c'tor"
    Public Sub New(ByVal roomBalance As RoomBalanceHelper)
        MyBase.New(CDescriptionExtractLed, roomBalance)
        _isControlTypeOutput = False

        If _RoomBalance.ControlTyp.Equals(ControlTypeData.OUTPUT) Then
            InitExtractLed()
            _isControlTypeOutput = True
        Else
            InitSupplyLed()
            _isControlTypeOutput = False
        End If
    End Sub

#End Region

    Private Sub InitExtractLed()
        SetDescription(CDescriptionExtractLed)
        ' _SumTechnicalAir is created only here and stays Nothing on the supply path, so only the
        ' output branch of Vmax may touch it.
        _SumTechnicalAir = New SumTechnicalExtractAirBalance(_RoomBalance)
    End Sub

    Private Sub InitSupplyLed()
        SetDescription(CDescriptionSupplyLed)
    End Sub


#Region "Properties"
    Public Overrides ReadOnly Property Vmin As Double
        Get
            If _isControlTypeOutput Then
                'check if there are any output devices
                If _RoomBalance.OutputDevices.Count = 0 Then
                    Return 0
                End If

                Return _RoomBalance.VminOutputDevices

            Else
                'check if there are any input devices
                If _RoomBalance.InputDevices.Count = 0 Then
                    Return 0
                End If

                Return _RoomBalance.VminInputDevices
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property Vmax As Double
        Get
            If _isControlTypeOutput Then
                'check if there are any output devices
                If _RoomBalance.OutputDevices.Count = 0 Then
                    Return 0
                End If

                Dim sum As Double = _RoomBalance.VmaxOutputDevices()

                ' With optimization on, the controlled extract devices' Vmax is dropped entirely
                ' once technical extract alone is large enough.
                If _RoomBalance.ExhaustBalanceOptimization Then
                    Dim vminSwitchedOutput As Double = _RoomBalance.VminSwitchedOutputDevices()
                    Dim SumExhaustAir As Double = _SumTechnicalAir.Vmax
                    ' The threshold is (planned exhaust + minimum of the switched output devices)
                    ' * 1.1. With 500 and 100 that is 660, so a technical Vmax of 700 sets sum to
                    ' 0, while 650 keeps the device total.
                    If (SumExhaustAir > ((_RoomBalance.PlannedRoomExhaust + vminSwitchedOutput) * _SecurityFactor)) Then
                        sum = 0.0
                    End If
                End If
                Return sum
            Else
                'check if there are any input devices
                If _RoomBalance.InputDevices.Count = 0 Then
                    Return 0
                End If

                Return _RoomBalance.VmaxInputDevices
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property VReducedOperation As Double
        Get
            If _isControlTypeOutput Then
                If _RoomBalance.OutputDevices.Count = 0 Then
                    Return 0
                End If

                ' Reduced and increased operation read the device totals directly, with no
                ' optimization step.
                Return _RoomBalance.VredOutputDevices
            Else
                'check if there are any input devices
                If _RoomBalance.InputDevices.Count = 0 Then
                    Return 0
                End If

                Return _RoomBalance.VredInputDevices
            End If
        End Get
    End Property

    Public Overrides ReadOnly Property VIncreasedOperation As Double
        Get
            If _isControlTypeOutput Then
                'check if there are any output devices
                If _RoomBalance.OutputDevices.Count = 0 Then
                    Return 0
                End If

                Return _RoomBalance.VincOutputDevices
            Else
                'check if there are any input devices
                If _RoomBalance.InputDevices.Count = 0 Then
                    Return 0
                End If

                Return _RoomBalance.VincInputDevices
            End If
        End Get
    End Property
#End Region

End Class
End Namespace
