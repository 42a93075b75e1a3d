' Adds up the technical extract air of a room for each operating state. The total is fume
' cupboards plus variable, constant and additional devices, each queried from the shared
' RoomBalanceHelper with the EXTRACT air type. Only Vmax depends on the control type, choosing
' between fume cupboard totals with or without simultaneousness. Values are recomputed from the
' helper on every read, and this class keeps no state beyond the control-type flag taken in the
' constructor.
Namespace RoomBalance.CommonLed
''' <summary>
'''     Calculates the sum technical extract air according to the specifications of [LC] RoomBalance specs V3.0-20140821.doc
''' </summary>
''' <remarks></remarks>
Public Class SumTechnicalExtractAirBalance
    Inherits Balance

    Const CDescription As String = "Sum technical extract air"
    Private _isControlTypeOutput As Boolean
    ''' <summary>
    ''' This field is shared and fixed to EXTRACT, so every device query here asks the helper for
    ''' extract-side devices only.
    ''' </summary>
    Private Shared _airType As SupplyExtractAirTypeData = SupplyExtractAirTypeData.EXTRACT

#Region "c'tor"
    Public Sub New(ByVal roomBalance As RoomBalanceHelper)
        MyBase.New(CDescription, roomBalance)

        ' The flag is fixed at construction, so Vmax does not reflect a later change of the
        ' helper's control type.
        _isControlTypeOutput = False
        If _RoomBalance.ControlTyp.Equals(ControlTypeData.OUTPUT) Then
            _isControlTypeOutput = True
        End If
    End Sub
#End Region

#Region "Properties"

    Public Overrides ReadOnly Property VIncreasedOperation() As Double
        Get
            Return _RoomBalance.VincreasedFumeCupboards() +
                   _RoomBalance.VincreasedVariableSupplyExtractAirDevices(_airType) +
                   _RoomBalance.VincreasedConstantSupplyExtractAirDevices(_airType) +
                   _RoomBalance.VincreasedAdditionalSupplyExtractAirDevices(_airType)
        End Get
    End Property

    Public Overrides ReadOnly Property Vmax() As Double
        Get
            ' OUTPUT control uses the fume cupboard maximum with simultaneousness and any other
            ' control type uses it without. The three device terms are the same in both branches.
            If _isControlTypeOutput Then
                Return _RoomBalance.VmaxFumeCupboardsWithSimultaneousness() +
                    _RoomBalance.VmaxVariableSupplyExtractAirDevices(_airType) +
                    _RoomBalance.VmaxConstantSupplyExtractAirDevices(_airType) +
                    _RoomBalance.VmaxAdditionalSupplyExtractAirDevices(_airType)
            Else
                Return _RoomBalance.VmaxFumeCupboardsWithoutSimultaneousness() +
                    _RoomBalance.VmaxVariableSupplyExtractAirDevices(_airType) +
                    _RoomBalance.VmaxConstantSupplyExtractAirDevices(_airType) +
                    _RoomBalance.VmaxAdditionalSupplyExtractAirDevices(_airType)
            End If


        End Get
    End Property

    Public Overrides ReadOnly Property Vmin() As Double
        Get
            Return _RoomBalance.VminFumeCupboards +
                _RoomBalance.VminVariableSupplyExtractAirDevices(_airType) +
                _RoomBalance.VminConstantSupplyExtractAirDevices(_airType) +
                _RoomBalance.VminAdditionalSupplyExtractAirDevices(_airType)
        End Get
    End Property

    Public Overrides ReadOnly Property VReducedOperation() As Double
        Get
            Return _RoomBalance.VreducedFumeCupboards() +
                _RoomBalance.VreducedVariableSupplyExtractAirDevices(_airType) +
                _RoomBalance.VreducedConstantSupplyExtractAirDevices(_airType) +
                _RoomBalance.VreducedAdditionalSupplyExtractAirDevices(_airType)
        End Get
    End Property

#End Region

End Class
End Namespace
