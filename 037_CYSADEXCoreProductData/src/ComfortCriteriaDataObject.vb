Imports System.Runtime.Serialization

''' <summary>
''' comfort Criteria
''' </summary>
<DataContract, Serializable()> _
Public Class ComfortCriteriaDataObject
    Implements IDeserializationCallback

#Region "Properties"

    ''' <summary>
    ''' The Values for the Air change rate range, include a Default value.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DataMember()> Protected _AirChangeRate As MinMaxValue
    ''' <summary>
    ''' The target Value for the  air velocity
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DataMember()> Protected _AirVelocityTargetValue As MinMaxValue

    ''' <summary>
    ''' Determine, if the comfort criteria corresponds to the EN15251 Standard.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DataMember()> Protected _EN15251 As Boolean

    ''' <summary>
    ''' The Category of the EN15251 Standard
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DataMember()> Protected _EN15251_Category As String

    ''' <summary>
    ''' The height of the room
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DataMember()> Protected _Height As MinMaxValue

    ''' <summary>
    ''' The length of the room
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DataMember()> Protected _Length As MinMaxValue

    ''' <summary>
    '''     The room absorption , which is used to compute a sound pressure level
    '''     accordurly to the sound power level
    ''' </summary>
    <DataMember()> Protected _RoomAbsorption As MinMaxValue

    ''' <summary>
    '''     the current room temperature
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DataMember()> Protected _RoomAirTemperature As MinMaxValue

    ''' <summary>
    ''' room temperature changes
    ''' </summary>
    <DataMember()> Protected _SupplyAirTemperature As MinMaxValue

    ''' <summary>
    '''     express the target value of the sound pressure level at an empty room
    ''' </summary>
    ''' <value></value>
    <DataMember()> Protected _SoundPressureLevelTargetValue As MinMaxValue

    ''' <summary>
    ''' Type of Space
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DataMember()> Protected _TypeOfSpace As String

    ''' <summary>
    ''' The room width
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    <DataMember()> Protected _Width As MinMaxValue

    ''' <summary>
    ''' At most one of these three flags ends up True through the setters below. Setting one to
    ''' False leaves the others unchanged, so all three may be False.
    ''' </summary>
    <DataMember()> Protected _IsAirChangeRatePrimaryInput As Boolean
    <DataMember()> Protected _IsAirVolumeFlowPrimaryInput As Boolean
    <DataMember()> Protected _IsCoolingHeatingLoadPrimaryInput As Boolean

#End Region

#Region "Constructors"

    ''' <summary>
    ''' InitData fills only height, length, width, supply air temperature and sound pressure target
    ''' with zero values. Air change rate, air velocity, room absorption and room air temperature
    ''' stay Nothing until set.
    ''' </summary>
    Public Sub New()
        InitData()
    End Sub
    Sub New(ByVal height As MinMaxValue, _
                   ByVal length As MinMaxValue, _
                   ByVal width As MinMaxValue, _
                   ByVal airChangeRate As MinMaxValue, _
                   ByVal airVelocityTargetValue As MinMaxValue, _
                   ByVal en15251 As Boolean, _
                   ByVal en15251_Category As String, _
                   ByVal roomAbsorption As MinMaxValue, _
                   ByVal roomAirTemperature As MinMaxValue, _
                   ByVal soundPressureLevelTargetValue As MinMaxValue, _
                   ByVal supplyAirTemperature As MinMaxValue, _
                   ByVal typeOfSpace As String)

        _Height = height
        _Length = length
        _Width = width
        ' Order matters here. The category setter below runs while room air temperature is still
        ' Nothing, so it does not recompute the air velocity. The RoomAirTemperature setter
        ' further down does, and only when en15251 is True.
        Me.AirChangeRate = airChangeRate
        Me.AirVelocityTargetValue = airVelocityTargetValue
        Me.EN15251 = en15251
        Me.EN15251_Category = en15251_Category
        Me.RoomAbsorption = roomAbsorption
        ' When en15251 is True this setter reads airVelocityTargetValue.Value, so that argument
        ' must not be Nothing in that case.
        Me.RoomAirTemperature = roomAirTemperature
        Me.SoundPressureLevelTargetValue = soundPressureLevelTargetValue
        Me.SupplyAirTemperature = supplyAirTemperature
        Me.TypeOfSpace = typeOfSpace

    End Sub

#End Region

#Region "Private Methods"


    Private Sub InitData()

        ' Existing values are kept and only members still Nothing get a zero default, which lets
        ' the same method serve construction and deserialization.
        If _Height Is Nothing Then _Height = New MinMaxValue(0)
        If _Length Is Nothing Then _Length = New MinMaxValue(0)
        If _Width Is Nothing Then _Width = New MinMaxValue(0)

        If _SupplyAirTemperature Is Nothing Then _SupplyAirTemperature = New MinMaxValue(0)

        If _SoundPressureLevelTargetValue Is Nothing Then _SoundPressureLevelTargetValue = New MinMaxValue(0)
    End Sub

    Private Sub OnDeserializing(context As StreamingContext)

        InitData()

    End Sub
#End Region

    ''' <summary>
    ''' Runs after the whole object graph has been deserialized, so members read from the stream are
    ''' already in place and only missing ones are defaulted.
    ''' </summary>
    Public Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
        OnDeserializing(Nothing)
    End Sub

    ''' <value></value>
    ''' <remarks></remarks>
    Public Property AirChangeRate() As MinMaxValue
        Get
            Return _AirChangeRate
        End Get
        Set(ByVal value As MinMaxValue)
            _AirChangeRate = value
        End Set
    End Property

    ''' <value></value>
    ''' <remarks></remarks>
    Public Property AirVelocityTargetValue() As MinMaxValue
        Get
            Return _AirVelocityTargetValue
        End Get
        Set(ByVal value As MinMaxValue)
            _AirVelocityTargetValue = value
        End Set
    End Property

    ''' <summary>
    ''' Differnce between Supply Air Temperature and Room Air Temperature;
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property DeltaT() As Double
        Get
            ' Supply minus room, so a cooling case is negative: supply 16 and room 24 give -8.
            ' Room air temperature is not defaulted, so this throws a NullReferenceException until
            ' it is set.
            Return (_SupplyAirTemperature.Value - _RoomAirTemperature.Value)
        End Get
    End Property

    ''' <value></value>
    ''' <remarks></remarks>
    Public Property EN15251() As Boolean
        Get
            Return _EN15251
        End Get
        Set(ByVal value As Boolean)
            _EN15251 = value
        End Set
    End Property

    ''' <value></value>
    ''' <remarks></remarks>
    Public Property EN15251_Category() As String
        Get
            Return _EN15251_Category
        End Get
        Set(ByVal value As String)
            _EN15251_Category = value

            'to update air velocity
            If _RoomAirTemperature IsNot Nothing Then
                ' Replaces the whole target, Value included, and does so even when EN15251 is
                ' False. The RoomAirTemperature setter keeps the current Value instead.
                _AirVelocityTargetValue = CalcVh1ftr2(_RoomAirTemperature, _EN15251_Category)
            End If

        End Set
    End Property

    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Height() As MinMaxValue
        Get
            Return _Height
        End Get
        Set(ByVal value As MinMaxValue)
            _Height = value
        End Set
    End Property

    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Length() As MinMaxValue
        Get
            Return _Length
        End Get
        Set(ByVal value As MinMaxValue)
            _Length = value
        End Set
    End Property

    ''' <summary>
    '''     Gets or sets the Room absorption
    ''' </summary>
    ''' <value>The room absorption.</value>
    Public Property RoomAbsorption() As MinMaxValue
        Get
            Return _RoomAbsorption
        End Get
        Set(ByVal value As MinMaxValue)
            _RoomAbsorption = value
        End Set
    End Property

    ''' <value></value>
    ''' <remarks></remarks>
    Public Property RoomAirTemperature() As MinMaxValue
        Get
            Return _RoomAirTemperature
        End Get
        Set(ByVal value As MinMaxValue)

            _RoomAirTemperature = value

            'to update air velocity
            If _EN15251 Then
                Dim Vh1ftr2 As MinMaxValue = CalcVh1ftr2(_RoomAirTemperature, _EN15251_Category)
                _AirVelocityTargetValue = New MinMaxValue(_AirVelocityTargetValue.Value, Vh1ftr2)
            End If

        End Set
    End Property


    ''' <summary>
    '''     Gets the sound power level target value Brüel/Kjâer
    ''' </summary>
    ''' <value>The sound power level target value.</value>
    Public ReadOnly Property SoundPowerLevelTargetValue() As MinMaxValue
        Get

            ' Each part is the pressure part plus the absorption value, e.g. a target of 35 with
            ' absorption 5 gives 40. RoomAbsorption is not defaulted, so it must be set before
            ' this is read.
            Return New MinMaxValue(SoundPressureLevelTargetValue.Value + RoomAbsorption.Value, _
                                   If(Double.IsNaN(SoundPressureLevelTargetValue.MinValue), SoundPressureLevelTargetValue.MinValue, SoundPressureLevelTargetValue.MinValue + RoomAbsorption.Value), _
                                   If(Double.IsNaN(SoundPressureLevelTargetValue.MaxValue), SoundPressureLevelTargetValue.MaxValue, SoundPressureLevelTargetValue.MaxValue + RoomAbsorption.Value), _
                                   If(Double.IsNaN(SoundPressureLevelTargetValue.DefaultValue), SoundPressureLevelTargetValue.DefaultValue, SoundPressureLevelTargetValue.DefaultValue + RoomAbsorption.Value))

        End Get
    End Property


    ''' <value></value>
    ''' <remarks></remarks>
    Public Property SoundPressureLevelTargetValue() As MinMaxValue
        Get
            Return _SoundPressureLevelTargetValue
        End Get
        Set(ByVal value As MinMaxValue)
            _SoundPressureLevelTargetValue = value
        End Set
    End Property

    ''' <value></value>
    ''' <remarks></remarks>
    Public Property SupplyAirTemperature() As MinMaxValue
        Get
            Return _SupplyAirTemperature
        End Get
        Set(ByVal value As MinMaxValue)
            _SupplyAirTemperature = value
        End Set
    End Property

    ''' <value></value>
    ''' <remarks></remarks>
    Public Property TypeOfSpace() As String
        Get
            Return _TypeOfSpace
        End Get
        Set(ByVal value As String)
            _TypeOfSpace = value
        End Set
    End Property

    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Width() As MinMaxValue
        Get
            Return _Width
        End Get
        Set(ByVal value As MinMaxValue)
            _Width = value
        End Set
    End Property

    ''' <value></value>
    ''' <remarks></remarks>
    <Obsolete("REFACTOR", True)> Public Property IsAirChangeRatePrimaryInput() As Boolean
        Get
            Return _IsAirChangeRatePrimaryInput
        End Get
        Set(ByVal value As Boolean)
            _IsAirChangeRatePrimaryInput = value
            If _IsAirChangeRatePrimaryInput = True Then
                _IsAirVolumeFlowPrimaryInput = False
                _IsCoolingHeatingLoadPrimaryInput = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' Marked obsolete as an error, like its two neighbours, so code that reads or writes it does
    ''' not compile. The backing fields are still data members.
    ''' </summary>
    <Obsolete("REFACTOR", True)> Public Property IsAirVolumeFlowPrimaryInput() As Boolean
        Get
            Return _IsAirVolumeFlowPrimaryInput
        End Get
        Set(ByVal value As Boolean)
            _IsAirVolumeFlowPrimaryInput = value
            If _IsAirVolumeFlowPrimaryInput = True Then
                _IsAirChangeRatePrimaryInput = False
                _IsCoolingHeatingLoadPrimaryInput = False
            End If
        End Set
    End Property

    <Obsolete("REFACTOR", True)> Public Property IsCoolingHeatingLoadPrimaryInput() As Boolean
        Get
            Return _IsCoolingHeatingLoadPrimaryInput
        End Get
        Set(ByVal value As Boolean)
            _IsCoolingHeatingLoadPrimaryInput = value
            If _IsCoolingHeatingLoadPrimaryInput = True Then
                _IsAirChangeRatePrimaryInput = False
                _IsAirVolumeFlowPrimaryInput = False
            End If
        End Set
    End Property

#Region "Hilfsmethoden"

    ''' <summary>
    ''' Gibt den Volumenstrom pro m² in ldt/s und qm zwischen MinWert anf DefaultWert und DefaultWert und MaxWert in Abhängigkeit von Temp. und E15251zurück
    ''' </summary>
    ''' <param name="t">Temperatur in °C</param>
    ''' <param name="Standard">EN15251</param>
    ''' <returns>Luftgeschwindigkeit in m2/s</returns>
    ''' <remarks></remarks>
    Private Shared Function CalcVh1ftr2(ByVal t As MinMaxValue, ByVal Standard As String) As MinMaxValue

        Dim ReturnValue As MinMaxValue

        ' Category names are matched exactly, case included. Category IV is evaluated on the
        ' Category III curve with NaN as the third part, so the fixed 0.5 of the scalar overload
        ' is never reached from here. Any other name yields zeros.
        Select Case Standard
            Case "EN15251 Category IV"
                ReturnValue = New MinMaxValue(CalcVh1ftr2(t.Value, "EN15251 Category III"), CalcVh1ftr2(t.Value, "EN15251 Category III"), Double.NaN)
            Case Else
                ' The minimum temperature feeds the second part; if t.MinValue is NaN, that part
                ' is NaN as well.
                ReturnValue = New MinMaxValue(CalcVh1ftr2(t.Value, Standard), CalcVh1ftr2(t.MinValue, Standard), CalcVh1ftr2(t.Value, Standard))
        End Select

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Gibt den Volumenstrom pro m² in ldt/(s*m²) in Abhängigkeit von Temp. und E15251zurück
    ''' </summary>
    ''' <param name="t">Temperatur in °C</param>
    ''' <param name="Standard">EN15251 Kategorie</param>
    ''' <returns>Volumenstrom in l/(s*m²)</returns>
    ''' <remarks></remarks>
    Private Shared Function CalcVh1ftr2(ByVal t As Double, ByVal Standard As String) As Double

        Select Case Standard
            Case "EN15251 Category I"
                Return 6.771343248459 + -1.982568735564 * t ^ 1 + 0.242172717673 * t ^ 2 + -0.015627811003 * t ^ 3 + 0.000563134 * t ^ 4 + -1.07549E-05 * t ^ 5 + 8.53113E-08 * t ^ 6
            Case "EN15251 Category II"
                Return 10.508552531963 + -3.043919717274 * t ^ 1 + 0.367917814553 * t ^ 2 + -0.023523489092 * t ^ 3 + 0.000840786 * t ^ 4 + -1.5941E-05 * t ^ 5 + 1.25603E-07 * t ^ 6
            Case "EN15251 Category III"
                Return 5.541897767019 + -1.662440129336 * t ^ 1 + 0.211021464886 * t ^ 2 + -0.014145578631 * t ^ 3 + 0.000530256 * t ^ 4 + -1.05448E-05 * t ^ 5 + 8.72845E-08 * t ^ 6
            Case "EN15251 Category IV"
                Return 0.5
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Berechnet die Leistung auf Basis der Wärmekapazität
    ''' </summary>
    ''' <param name="AirChangeRate">Luftwechselrate</param>
    ''' <param name="RoomDimensionHeight">Raumhöhe</param>
    ''' <returns>Leistung in kW</returns>
    Private Function QLast(ByVal AirChangeRate As Double, _
                           ByVal RoomDimensionHeight As Double, _
                           ByVal SupplyAirTemperature As Double, _
                           ByVal RoomAirTemperature As Double) As Double

        ' Ideal-gas density at 100000 Pa with a gas constant of 287.2, divided by 1000. At a
        ' supply temperature of 20 this is about 0.001188.
        Dim Dichte As Double = (100000.0#) / (287.2 * (273.15 + SupplyAirTemperature)) / 1000.0#
        ' Room minus supply, the opposite sign of the DeltaT property, so a cooling case gives a
        ' positive result.
        Dim deltaT As Double = RoomAirTemperature - SupplyAirTemperature
        ' Air change rate times height is the volume flow per unit of floor area; dividing by 3.6
        ' turns m³/h into l/s, and 1006 is the specific heat. Example: rate 4, height 3, supply 20
        ' and room 26 give about 23.9.
        QLast = (AirChangeRate * (RoomDimensionHeight)) / 3.6 * 1006.0# * deltaT * Dichte

    End Function

    Private Function QLast(ByVal AirChangeRate As MinMaxValue, _
                           ByVal DefaultAirChangeRate As MinMaxValue, _
                           ByVal RoomDimensionHeight As Double, _
                           ByVal SupplyAirTemperature As Double, _
                           ByVal RoomAirTemperature As Double) As MinMaxValue

        Dim returnvalue As New MinMaxValue

        ' Only Value uses the actual rate; MinValue and MaxValue come from the bounds of
        ' DefaultAirChangeRate.
        returnvalue.Value = QLast(AirChangeRate.Value, RoomDimensionHeight, SupplyAirTemperature, RoomAirTemperature)


        ' With supply warmer than room, deltaT is negative, so a higher rate gives a lower load.
        ' The default bounds are swapped to keep MinValue at or below MaxValue. Equal temperatures
        ' give zero throughout.
        If SupplyAirTemperature > RoomAirTemperature Then
            returnvalue.MinValue = QLast(DefaultAirChangeRate.MaxValue, RoomDimensionHeight, SupplyAirTemperature, RoomAirTemperature)
            returnvalue.MaxValue = QLast(DefaultAirChangeRate.MinValue, RoomDimensionHeight, SupplyAirTemperature, RoomAirTemperature)
        Else
            returnvalue.MinValue = QLast(DefaultAirChangeRate.MinValue, RoomDimensionHeight, SupplyAirTemperature, RoomAirTemperature)
            returnvalue.MaxValue = QLast(DefaultAirChangeRate.MaxValue, RoomDimensionHeight, SupplyAirTemperature, RoomAirTemperature)
        End If

        Return returnvalue

    End Function

    ''' <summary>
    ''' Tool zur Berechnung der Luftwechselrate über eine gegebene Heizlast
    ''' </summary>
    ''' <param name="QLast">Last in kW </param>
    ''' <returns>Luftwechselrate in 1/h</returns>
    ''' <remarks></remarks>
    Private Function QLast2AirChangerate(ByVal QLast As Double, _
                                         ByVal RoomDimensionHeight As Double, _
                                         ByVal SupplyAirTemperature As Double, _
                                         ByVal RoomAirTemperature As Double) As Double

        Dim Dichte As Double = (100000.0#) / (287.2 * (273.15 + SupplyAirTemperature)) / 1000.0#
        Dim deltaT As Double = RoomAirTemperature - SupplyAirTemperature
        ' Inverse of QLast: a load of 23.9 with height 3, supply 20 and room 26 gives back about
        ' 4. Equal temperatures or zero height divide by zero, which on Double yields Infinity or
        ' NaN rather than an exception.
        QLast2AirChangerate = QLast / (RoomDimensionHeight / 3.6 * 1006.0# * deltaT * Dichte)

    End Function

#End Region

End Class
