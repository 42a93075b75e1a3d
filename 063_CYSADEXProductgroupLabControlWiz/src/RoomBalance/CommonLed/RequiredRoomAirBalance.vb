' Derives the room air still needed after technical devices. For the room balance's control type
' it picks either an extract pair or a supply pair of balances. For each operating state it then
' subtracts the technical sum from the minimum required value. The constructor always runs one
' Init routine, so both inner balances exist before any property is read. Every property
' recomputes from the shared RoomBalanceHelper on each read and clamps negative results to zero.
Namespace RoomBalance.CommonLed
''' <summary>
''' Calculates the required room air according to the specifications of [LC] RoomBalance specs V3.0-20140821.doc
''' </summary>
''' <remarks></remarks>
Public Class RequiredRoomAirBalance
    Inherits Balance

    ''' <summary>
    ''' Exactly one Init routine sets both fields in the constructor, and the properties rely on
    ''' neither being Nothing.
    ''' </summary>
    Private _MinimumRequiredAirBalance As IBalance
    Private _TechnicalAirBalance As IBalance

    Const CDescriptionExtractLed As String = "Required room extract air"
    Const CDescriptionSupplyLed As String = "Required room supply air"

#Region "c'tor"
    Public Sub New(ByVal roomBalance As RoomBalanceHelper)
        MyBase.New(CDescriptionExtractLed, roomBalance)

        ' OUTPUT selects the extract pair; any other control type falls through to the supply
        ' pair.
        If _RoomBalance.ControlTyp.Equals(ControlTypeData.OUTPUT) Then
            InitExtractLed()
        Else
            InitSupplyLed()
        End If
    End Sub

#End Region

    Private Sub InitExtractLed()
        SetDescription(CDescriptionExtractLed)

        _TechnicalAirBalance = New SumTechnicalExtractAirBalance(_RoomBalance)
        _MinimumRequiredAirBalance = New ExtractLed.Exhaust.MinimumRequiredExtractAirBalance(_RoomBalance)
    End Sub

    Private Sub InitSupplyLed()
        SetDescription(CDescriptionSupplyLed)

        _TechnicalAirBalance = New SumTechnicalSupplyAirBalance(_RoomBalance)
        _MinimumRequiredAirBalance = New SupplyLed.Supply.MinimumRequiredSupplyAirBalance(_RoomBalance)
    End Sub

#Region "Properties"

    Public Overrides ReadOnly Property VIncreasedOperation() As Double
        Get
            Dim value As Double = _MinimumRequiredAirBalance.VIncreasedOperation - _TechnicalAirBalance.VIncreasedOperation

            ' If technical air already exceeds the requirement, the result is clamped: 800 - 900 =
            ' -100 gives 0 rather than a negative demand.
            Return If(value < 0, 0, value)
        End Get
    End Property

    Public Overrides ReadOnly Property Vmax() As Double
        Get
            Dim value As Double = _MinimumRequiredAirBalance.Vmax - _TechnicalAirBalance.Vmax

            Return If(value < 0, 0, value)
        End Get
    End Property

    Public Overrides ReadOnly Property Vmin() As Double
        Get
            ' Only Vmin and VReducedOperation add VolumeflowShear before clamping, so 300 - 250 +
            ' 40 gives 90.
            Dim value As Double = _MinimumRequiredAirBalance.Vmin - _TechnicalAirBalance.Vmin + _RoomBalance.VolumeflowShear

            Return If(value < 0, 0, value)
        End Get
    End Property

    Public Overrides ReadOnly Property VReducedOperation() As Double
        Get
            Dim value As Double = _MinimumRequiredAirBalance.VReducedOperation - _TechnicalAirBalance.VReducedOperation + _RoomBalance.VolumeflowShear

            Return If(value < 0, 0, value)
        End Get
    End Property

#End Region

End Class
End Namespace
