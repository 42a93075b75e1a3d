''' <summary>
''' Wraps the air diffuser library calls in shared helpers used when sizing a diffuser with a filter
''' element. CalculateDP turns the library's six-slot acoustic result into read-only
''' AcousticResultSet entries, one per air direction and angle. CalculateVH1, CalculateVL,
''' CalculateDTH1 and CalculateDTL return NaN unless the direction is supply air; otherwise they
''' pass straight through to the aerodynamic library. VolumeFlowMinMaxValue reads the first legacy
''' aerodynamic record for a key and fills volume flow limits through ByRef arguments. No state is
''' kept between calls.
''' </summary>
Public Class AirDiffusersCalculationFacade
    ''' <summary>
    ''' Holds one row of acoustic output: air direction, angle in degrees (CalculateDP only builds
    ''' 0, 45 and 90), sound power level, noise criterion and pressure drop. The fields default to
    ''' supply air, 0 and NaN.
    ''' </summary>
    Public Class AcousticResultSet
        Private _AirDirection As Tools.Zalnero.eAirDirection = Tools.Zalnero.eAirDirection.SupplyAir
        Private _Angle As Integer = 0
        Private _LWA As Double = Double.NaN
        Private _NC As Double = Double.NaN
        Private _Dp As Double = Double.NaN

        Public ReadOnly Property AirDirection As Double
            Get
                Return _AirDirection
            End Get
        End Property
        Public ReadOnly Property Angle As Double
            Get
                Return _Angle
            End Get
        End Property
        Public ReadOnly Property LWA As Double
            Get
                Return _LWA
            End Get
        End Property
        Public ReadOnly Property NC As Double
            Get
                Return _NC
            End Get
        End Property
        ''' <summary>
        ''' Dp is the only writable value, so a caller can add further pressure drop, such as a
        ''' filter medium's, to an entry that is already built.
        ''' </summary>
        Public Property Dp As Double
            Get
                Return _Dp
            End Get
            Set(value As Double)
                _Dp = value
            End Set
        End Property

        ''' <summary>
        ''' Protected Friend limits construction to this assembly or derived types; here CalculateDP
        ''' is the producer.
        ''' </summary>
        Protected Friend Sub New(AirDirection As Tools.Zalnero.eAirDirection, Angle As Integer, LWA As Double, NC As Double, Dp As Double)
            _AirDirection = AirDirection
            _Angle = Angle
            _LWA = LWA
            _NC = NC
            _Dp = Dp
        End Sub

    End Class

    ''' <summary>
    ''' Returns Nothing for an empty dpKey or when the library yields no usable group. Otherwise it
    ''' returns three supply entries, three exhaust entries, or six, always in that order. modFactor
    ''' is passed to the library unchanged.
    ''' </summary>
    Public Shared Function CalculateDP(dpKey As String, ltKey As String, volumeFlow As Double, Optional modFactor As Double = 1.0) As ObjectModel.ReadOnlyCollection(Of AcousticResultSet)
        Dim result As New List(Of AcousticResultSet)

        If (dpKey.Length > 0) Then
            ' Each result array holds six slots. Slots 0 to 2 are supply air at 0, 45 and 90
            ' degrees, and slots 3 to 5 are exhaust air at the same angles.
            Dim acoustics As AirDiffuser.Lib.CalculateAcoustics.AcousticResultStructure = AirDiffuser.Lib.CalculateAcoustics.CalculateSeriesResult(ltKey, dpKey, volumeFlow, 1.0, 0, 0, modFactor)

            ' Only the first slot of each group is tested. A non-NaN drop at slot 0 admits slots 1
            ' and 2 as they are.
            If (Double.IsNaN(acoustics.PressureDrop(0)) = False) Then
                result.Add(New AcousticResultSet(Tools.Zalnero.eAirDirection.SupplyAir, 0, acoustics.LWA(0), acoustics.NoiseCriterion(0), acoustics.PressureDrop(0)))
                result.Add(New AcousticResultSet(Tools.Zalnero.eAirDirection.SupplyAir, 45, acoustics.LWA(1), acoustics.NoiseCriterion(1), acoustics.PressureDrop(1)))
                result.Add(New AcousticResultSet(Tools.Zalnero.eAirDirection.SupplyAir, 90, acoustics.LWA(2), acoustics.NoiseCriterion(2), acoustics.PressureDrop(2)))
            End If
            If (Double.IsNaN(acoustics.PressureDrop(3)) = False) Then
                result.Add(New AcousticResultSet(Tools.Zalnero.eAirDirection.ExhaustAir, 0, acoustics.LWA(3), acoustics.NoiseCriterion(3), acoustics.PressureDrop(3)))
                result.Add(New AcousticResultSet(Tools.Zalnero.eAirDirection.ExhaustAir, 45, acoustics.LWA(4), acoustics.NoiseCriterion(4), acoustics.PressureDrop(4)))
                result.Add(New AcousticResultSet(Tools.Zalnero.eAirDirection.ExhaustAir, 90, acoustics.LWA(5), acoustics.NoiseCriterion(5), acoustics.PressureDrop(5)))
            End If
            acoustics = Nothing
            ' An empty list becomes Nothing, so callers see a single "no result" value instead of
            ' an empty collection.
            If (result.Count = 0) Then
                result = Nothing
            End If
        Else
            result = Nothing
        End If

        If (result Is Nothing) Then
            Return Nothing
        Else
            ' ToList copies the list before wrapping it, so the collection cannot change, though
            ' each entry's Dp stays writable.
            Return New ObjectModel.ReadOnlyCollection(Of AcousticResultSet)(result.ToList)
        End If
    End Function

    ''' <summary>
    ''' This method takes singleRowArrangement before ceilingEffect, while CalculateVL and
    ''' CalculateDTH1 take them the other way round. Positional callers must match each order.
    ''' </summary>
    Public Shared Function CalculateVH1(ltKey As String, volumeflow As Double, distanceA As Double, distanceB As Double, distanceH1 As Double, singleRowArrangement As Boolean, ceilingEffect As Boolean, AirDirection As Tools.Zalnero.eAirDirection) As Double
        Dim result As Double = Double.NaN
        If AirDirection = Tools.Zalnero.eAirDirection.SupplyAir Then
            result = AirDiffuser.Lib.CalculateAeroDynamics.GetVelocityH1(ltKey, volumeflow, distanceA, distanceB, distanceH1, singleRowArrangement, ceilingEffect, Nothing)
        End If
        Return result
    End Function

    Public Shared Function CalculateVL(ltKey As String, volumeflow As Double, distanceA As Double, distanceB As Double, distanceX As Double, distanceH1 As Double, ceilingEffect As Boolean, singleRowArrangement As Boolean, AirDirection As Tools.Zalnero.eAirDirection) As Double
        Dim result As Double = Double.NaN
        If AirDirection = Tools.Zalnero.eAirDirection.SupplyAir Then
            result = AirDiffuser.Lib.CalculateAeroDynamics.GetVolumeFlowLow(ltKey, volumeflow, distanceA, distanceB, distanceX, distanceH1, ceilingEffect, singleRowArrangement)
        End If
        Return result
    End Function

    Public Shared Function CalculateDTH1(ltKey As String, distanceA As Double, distanceB As Double, distanceH1 As Double, deltaT As Double, ceilingEffect As Boolean, singleRowArrangement As Boolean, AirDirection As Tools.Zalnero.eAirDirection) As Double
        Dim result As Double = Double.NaN
        ' Unlike the other three helpers, this one also returns NaN for an empty ltKey without
        ' calling the library.
        If AirDirection = Tools.Zalnero.eAirDirection.SupplyAir AndAlso ltKey <> String.Empty Then
            result = AirDiffuser.Lib.CalculateAeroDynamics.GetTemperatureDifferenceH1(ltKey, distanceA, distanceB, distanceH1, deltaT, ceilingEffect, singleRowArrangement)
        End If
        Return result
    End Function

    Public Shared Function CalculateDTL(ltKey As String, distanceX As Double, distanceH1 As Double, deltaT As Double, ceilingEffect As Boolean, AirDirection As Tools.Zalnero.eAirDirection) As Double
        Dim result As Double = Double.NaN
        If AirDirection = Tools.Zalnero.eAirDirection.SupplyAir Then
            result = AirDiffuser.Lib.CalculateAeroDynamics.GetTemperatureDifferenceLow(ltKey, distanceX, distanceH1, deltaT, ceilingEffect)
        End If
        Return result
    End Function

    ''' <summary>
    ''' Results come back through dVmin and dVmax. For product groups other than Diffuser and
    ''' LinearDiffuser, both are left as the caller passed them.
    ''' </summary>
    Public Shared Sub VolumeFlowMinMaxValue(LTKey As String, sDPKey As String, productGroup As Tools.Interchange.OrderCode.eProductGroupType, ByRef dVmin As Double, ByRef dVmax As Double)
        Dim thisAerodynamicData = Tools.Zalnero.GetLegacy_AeroDynamicData(LTKey).FirstOrDefault()

        Select Case productGroup
            Case Tools.Interchange.OrderCode.eProductGroupType.Diffuser, Tools.Interchange.OrderCode.eProductGroupType.LinearDiffuser
                'Volumeflow: minimum volumeflow and maxmimum volumeflow
                If Not thisAerodynamicData.V_MIN.HasValue Then
                    ' Without a stored V_MIN, the minimum is A_EFF times VP_MIN times 1000; for
                    ' example, 0.02 and 2.5 give 50.
                    dVmin = (thisAerodynamicData.A_EFF.Value * thisAerodynamicData.VP_MIN.Value * 1000.0R)
                Else
                    dVmin = thisAerodynamicData.V_MIN.Value
                End If
                dVmax = thisAerodynamicData.V_MAX_S.Value

        End Select
    End Sub

End Class
