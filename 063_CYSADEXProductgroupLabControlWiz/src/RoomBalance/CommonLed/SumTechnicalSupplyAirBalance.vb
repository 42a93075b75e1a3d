' Adds up the technical supply air of a room for each operating state. The total is the sum of
' variable, constant and additional devices queried from the shared RoomBalanceHelper with the
' SUPPLY air type. Unlike the extract sum it has no fume cupboard term and does not depend on the
' control type, so all four properties follow one pattern.
Namespace RoomBalance.CommonLed
''' <summary>
'''     Calculates the sum technical supply air according to the specifications of [LC] RoomBalance specs V3.0-20140821.doc
''' </summary>
''' <remarks></remarks>
Public Class SumTechnicalSupplyAirBalance
    Inherits Balance

    Const CDescription As String = "Sum technical supply air"
    ''' <summary>
    ''' This field is shared and fixed to SUPPLY, and every query in this class passes it, so
    ''' extract devices never enter these totals.
    ''' </summary>
    Private Shared _airType As SupplyExtractAirTypeData = SupplyExtractAirTypeData.SUPPLY

#Region "c'tor"
    Public Sub New(ByVal roomBalance As RoomBalanceHelper)
        MyBase.New(CDescription, roomBalance)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Vmin sums the three helper minima; the other properties differ only in which operating state
    ''' they query.
    ''' </summary>
    Public Overrides ReadOnly Property Vmin() As Double
        Get
            Return _RoomBalance.VminVariableSupplyExtractAirDevices(_airType) +
                _RoomBalance.VminConstantSupplyExtractAirDevices(_airType) +
                _RoomBalance.VminAdditionalSupplyExtractAirDevices(_airType)
        End Get
    End Property

    Public Overrides ReadOnly Property Vmax() As Double
        Get
            Return _RoomBalance.VmaxVariableSupplyExtractAirDevices(_airType) +
                _RoomBalance.VmaxConstantSupplyExtractAirDevices(_airType) +
                _RoomBalance.VmaxAdditionalSupplyExtractAirDevices(_airType)
        End Get
    End Property

    Public Overrides ReadOnly Property VReducedOperation() As Double
        Get
            Return _RoomBalance.VreducedVariableSupplyExtractAirDevices(_airType) +
               _RoomBalance.VreducedConstantSupplyExtractAirDevices(_airType) +
               _RoomBalance.VreducedAdditionalSupplyExtractAirDevices(_airType)
        End Get
    End Property

    Public Overrides ReadOnly Property VIncreasedOperation() As Double
        Get
            Return _RoomBalance.VincreasedVariableSupplyExtractAirDevices(_airType) +
               _RoomBalance.VincreasedConstantSupplyExtractAirDevices(_airType) +
               _RoomBalance.VincreasedAdditionalSupplyExtractAirDevices(_airType)
        End Get
    End Property

#End Region

End Class
End Namespace
