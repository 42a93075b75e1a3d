' Formulas for sizing supply-air diffusers: outlet and nozzle-frame geometry, nozzle layout,
' velocities, flows, heat loads, a vertical room temperature profile, pressure drop, comfort
' grades and sound ratings. Inputs arrive as arguments, and composite methods call the simpler
' ones: CalcEffectiveOutletArea calls CalcEffectiveWidth and CalcEffectiveHeight, CalcNozzleCount
' calls the two count methods, the exhaust-temperature search calls CalcTemperatureFloor and
' CalcTemperatureRoom, and LWLin combines two regressions read through Tools.Zalnero. Many methods
' wrap their arithmetic in a Try whose empty Catch keeps the starting result, usually 0. Double
' division by zero gives Infinity or NaN rather than throwing, so it never reaches that Catch.
Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces

''' <summary>
''' The class holds two pieces of state, the Serie property and IndicatorPercent. Only
''' CalcIndicatorValues touches either one, and it only writes IndicatorPercent. Every other method
''' works purely on its arguments.
''' </summary>
Public Class DisplacementFlowDiffuserCalculator
    Implements Core.Math.Calculators.ICalculator


    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
#Region "private members"
    ''' <summary>
    ''' Holds the raw 0..1 scores from the most recent CalcIndicatorValues call, in the parameter
    ''' order Height, tzl, trtb, v0, Lw. It is Nothing until that method has run.
    ''' </summary>
    Private m_IndicatorPercent As List(Of Double)
#End Region
#Region "public properties"
    ''' <summary>
    ''' The setter stores the caller's list reference as it is. CalcIndicatorValues replaces that
    ''' reference with a new list on each call.
    ''' </summary>
    Public Property IndicatorPercent As List(Of Double)
        Get
            Return m_IndicatorPercent
        End Get
        Set(value As List(Of Double))
            m_IndicatorPercent = value
        End Set
    End Property

    ''' <summary>
    ''' Exists to satisfy the calculator interface. CalcVolumeFlowMaxDiffuser and
    ''' CalcVolumeFlowMaxRoom take their own Serie parameter, which shadows this property inside
    ''' them.
    ''' </summary>
    Public Property Serie As String Implements Core.Math.Calculators.ICalculator.Serie

    ''' <summary>
    ''' Collects the Serie value of each legacy aerodynamics row that Tools.Zalnero returns for a
    ''' Nothing condition. Distinct uses default string equality, which is case-sensitive.
    ''' </summary>
    Public Function GetAvailableSeries() As ICollection(Of String) Implements Core.Math.Calculators.ICalculator.GetAvailableSeries
        Return Tools.Zalnero.GetLegacy_QLD_AeroDynamicsData(Nothing).Select(Function(row) row.Serie).Distinct().ToList()
    End Function

#End Region
    ''' <summary>
    ''' Computes air changes per hour. Multiplying the flow by 3.6 turns litres per second into
    ''' m³/h, and the result is divided by the room volume. Example: 100 l/s in a 5 × 4 × 3 room
    ''' gives 360 / 60 = 6.0. Math.Round uses its default to-even rule at midpoints. A zero room
    ''' side makes the Double division return Infinity, which reaches the caller as it is.
    ''' </summary>
    Friend Function CalcAirChangeRate(ByVal VolumeflowRoom As Double,
                                      ByVal RoomSide1 As Double,
                                      ByVal RoomSide2 As Double,
                                      ByVal RoomHeight As Double) As Double
        Dim result As Double = 0
        Try
            result = Math.Round(VolumeflowRoom * 3.6 / (RoomSide1 * RoomSide2 * RoomHeight), 1)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Gives the mean velocity over the effective outlet area. The area is scaled by 1000 so that a
    ''' flow in l/s over an area in m² comes out in m/s. Example: 200 l/s through 0.5 gives 200 /
    ''' 500 = 0.4.
    ''' </summary>
    Friend Function CalcDischargeVelocity(ByVal VolumeFlow As Double,
                                          ByVal EffectiveOutletArea As Double) As Double
        Dim result As Double = 0
        Try
            Dim l_EffectiveOutletArea_mm = EffectiveOutletArea * 1000
            result = VolumeFlow / (l_EffectiveOutletArea_mm)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Caps the flow at a fixed face velocity times the area scaled by 1000. The velocity is 0.5
    ''' for series starting with QL-WQT or QL-WFT and 0.4 otherwise. Example: an area of 0.5 gives
    ''' 250 or 200. StartsWith(String) is case- and culture-sensitive. Serie must not be Nothing,
    ''' because this method has no Try.
    ''' </summary>
    Friend Function CalcVolumeFlowMaxDiffuser(ByVal Serie As String,
                                             ByVal EffectiveOutletArea As Double) As Double
        Dim result As Double = 0
        If Serie.StartsWith("QL-WQT") OrElse Serie.StartsWith("QL-WFT") Then
            result = 0.5 * (EffectiveOutletArea * 1000)
        Else
            result = 0.4 * (EffectiveOutletArea * 1000)
        End If
        Return result
    End Function
    ''' <summary>
    ''' The room cap is the per-diffuser cap times the unit count. A Quantity of 0 therefore gives
    ''' 0.
    ''' </summary>
    Friend Function CalcVolumeFlowMaxRoom(ByVal Serie As String,
                                          ByVal EffectiveOutletArea As Double,
                                          ByVal Quantity As Integer) As Double
        Return CalcVolumeFlowMaxDiffuser(Serie, EffectiveOutletArea) * Quantity
    End Function
    ''' <summary>
    ''' Divides the velocity by PerforatedPlateCrossSection times a fixed 0.7. Example: 0.4 with a
    ''' cross-section of 0.2 gives 0.4 / 0.14 ≈ 2.86. A zero cross-section gives Infinity.
    ''' </summary>
    Friend Function CalcDischargeVelocityEffective(ByVal DischargeVelocity As Double,
                                                    ByVal PerforatedPlateCrossSection As Double) As Double
        Dim CorrectionFactorPerforatedPlate As Double = 0.7
        Return DischargeVelocity / (PerforatedPlateCrossSection * CorrectionFactorPerforatedPlate)
    End Function

    ''' <summary>
    ''' Subtracts the inactive frame band from the height. Nothing clamps the result, so it turns
    ''' negative when the frame band is larger than the height.
    ''' </summary>
    Friend Function CalcEffectiveHeight(ByVal Height As Double,
                                        ByVal InactivFrameHeight As Double) As Double
        Return Height - InactivFrameHeight
    End Function
    ''' <summary>
    ''' Multiplies the developed active width for the geometry by the active height.
    ''' CalcEffectiveWidth returns 0 for a Geometrie it has no case for, so this overload then
    ''' returns 0 as well.
    ''' </summary>
    Friend Function CalcEffectiveOutletArea(ByVal Height As Double,
                                            ByVal Width As Double,
                                            ByVal Depth As Double,
                                            ByVal InactivFrameHeight As Double,
                                            ByVal InactivFrameWidth As Double,
                                            ByVal Geometrie As GeometrieCode) As Double
        Dim result As Double = 0
        Dim EffectiveWidth As Double = 0
        Dim EffectiveHeight As Double = 0
        Try
            EffectiveWidth = CalcEffectiveWidth(Width, Depth, InactivFrameWidth, Geometrie)
            EffectiveHeight = CalcEffectiveHeight(Height, InactivFrameHeight)
            result = CalcEffectiveOutletArea(EffectiveWidth, EffectiveHeight)
        Catch ex As Exception

        End Try
        Return result
    End Function
    Friend Function CalcEffectiveOutletArea(ByVal EffectiveWidth As Double,
                                        ByVal EffectiveHeight As Double) As Double
        Dim result As Double = 0
        Try
            result = EffectiveWidth * EffectiveHeight
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns the developed length of the active face for each outline. InactivFrameWidth is
    ''' subtracted once for single-face and curved shapes, and once per straight face for the
    ''' multi-sided outlets. A Geometrie without a case leaves the result at 0.
    ''' </summary>
    Friend Function CalcEffectiveWidth(ByVal Width As Double,
                           ByVal Depth As Double,
                           ByVal InactivFrameWidth As Double,
                           ByVal Geometrie As GeometrieCode) As Double
        Dim result As Double = 0
        Try
            Select Case Geometrie
                Case GeometrieCode.Plain
                    result = Width - InactivFrameWidth
                Case GeometrieCode.Quarter
                    ' Quarter: a quarter-turn arc of radius 0.6 × Width plus 0.8 × Width of
                    ' straight run. Example: Width 1 with inactive 0.1 gives 0.942 + 0.8 − 0.1 ≈
                    ' 1.642.
                    result = (Width - 0.4 * Width) * (Math.PI / 2) + (0.8 * Width) - InactivFrameWidth
                Case GeometrieCode.Semicircular
                    ' Semicircular: half the circumference of a circle with diameter Width, plus
                    ' two straight flanks of Depth − Width/2 each. Example: Width 0.6 and Depth
                    ' 0.5 give 0.942 + 0.4 = 1.342 before the inactive part is removed.
                    result = Width * Math.PI / 2 + (2 * (Depth - (Width / 2))) - InactivFrameWidth
                Case GeometrieCode.Circular
                    ' Circular: the full circumference of a circle with diameter Width.
                    result = Width * Math.PI - InactivFrameWidth
                Case GeometrieCode.Segmented
                    ' Segmented: the arc length of a circular segment with chord Width and rise
                    ' Depth. It follows from radius (4D² + W²)/(8D) times the subtended angle
                    ' 4·atan(2D/W). A Depth of 0 gives 0 × Infinity, which is NaN, not an
                    ' exception.
                    result = (Math.Atan((2 * Depth) / Width)) * (4 * Depth * Depth + Width * Width) / (2 * Depth) - InactivFrameWidth
                Case GeometrieCode.Outlet2Sided
                    ' Multi-sided outlets add up their straight faces: one width plus one depth,
                    ' one width plus two depths, or two of each. Each face is reduced by the
                    ' inactive frame width.
                    result = Width - InactivFrameWidth + (Depth - InactivFrameWidth)
                Case GeometrieCode.Outlet3Sided
                    result = Width - InactivFrameWidth + (2 * (Depth - InactivFrameWidth))
                Case GeometrieCode.Outlet4Sided
                    result = (2 * (Width - InactivFrameWidth)) + (2 * (Depth - InactivFrameWidth))
            End Select
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Scores five inputs on a 0..1 scale and buckets each score into a grade from 0 to 4. Each
    ''' score is fixed at 1 or 0 beyond two limits and follows a quadratic fit between them. Height,
    ''' trtb, v0 and Lw score higher when smaller; tzl scores higher when larger. The grades come
    ''' back in parameter order, and the raw scores go to IndicatorPercent.
    ''' </summary>
    Public Function CalcIndicatorValues(Height As Double,
                                        tzl As Double,
                                        trtb As Double,
                                        v0 As Double,
                                        Lw As Double) As List(Of Integer)
        Dim indicatorValues As New List(Of Integer)
        Dim Indicators As New List(Of Double)

        'Raumhöhe
        Select Case True
            ' Height is compared with 700 and 2000 but divided by 1000 inside the fit, so it is
            ' taken in millimetres. Example: 1000 gives −0.646 + 0.980 + 0.627 ≈ 0.961, which is
            ' grade 4.
            Case Height < 700
                Indicators.Add(1)
            Case Height >= 2000
                Indicators.Add(0)
            Case Else
                Indicators.Add(-0.645784 * (Height / 1000) ^ 2 + 0.980261 * Height / 1000 + 0.626909)
        End Select

        'Zulufttemperatur
        Select Case True
            Case tzl <= 16
                Indicators.Add(0)
            Case tzl >= 19
                Indicators.Add(1)
            Case Else
                ' Example: tzl 17.5 gives −16.235 + 35.965 − 18.910 ≈ 0.820, which is grade 3.
                Indicators.Add(-0.053012 * tzl ^ 2 + 2.055136 * tzl - 18.909693)
        End Select

        'Temperaturdifferenz Raum/Referenzhöhe
        Select Case True
            Case trtb <= 1.5
                Indicators.Add(1)
            Case trtb >= 3
                Indicators.Add(0)
            Case Else
                ' Example: trtb 2 gives −2.077 + 3.389 − 0.385 ≈ 0.927, which is grade 4.
                Indicators.Add(-0.519296 * (trtb) ^ 2 + 1.694587 * (trtb) - 0.384683)
        End Select

        'Nozzle velocity
        Select Case True
            Case v0 <= 0.15
                Indicators.Add(1)
            Case v0 >= 0.4
                Indicators.Add(0)
            Case Else
                ' Example: v0 0.25 gives −0.882 + 0.971 + 0.732 ≈ 0.821, which is grade 3.
                Indicators.Add(-14.105154 * (v0) ^ 2 + 3.883486 * (v0) + 0.731829)
        End Select

        'primary sound power level
        Select Case True
            Case Lw <= 35
                Indicators.Add(1)
            Case Lw >= 50
                Indicators.Add(0)
            Case Else
                ' Example: Lw 40 gives −8.226 + 14.801 − 5.658 ≈ 0.917, which is grade 4.
                Indicators.Add(-0.005141 * (Lw) ^ 2 + 0.370021 * (Lw) - 5.657763)
        End Select

        ' Adds five zero placeholders so the grading loop can assign by index. A score that fits
        ' no bucket (below 0, above 1, or NaN) keeps grade 0.
        For index = 0 To 4 Step 1
            indicatorValues.Add(0)
        Next
        'Zuordung zum Indikatorwert 0 - 4
        For index = 0 To 4 Step 1
            Select Case True
                ' The buckets include their upper bound: exactly 0.9 is grade 3, and exactly 0.25
                ' is grade 0.
                Case Indicators(index) > 0.9 And Indicators(index) <= 1
                    indicatorValues(index) = 4
                Case Indicators(index) > 0.75 And Indicators(index) <= 0.9
                    indicatorValues(index) = 3
                Case Indicators(index) > 0.5 And Indicators(index) <= 0.75
                    indicatorValues(index) = 2
                Case Indicators(index) > 0.25 And Indicators(index) <= 0.5
                    indicatorValues(index) = 1
                Case Indicators(index) >= 0 And Indicators(index) <= 0.25
                    indicatorValues(index) = 0
            End Select
        Next

        ' Replaces the stored list with this call's scores, so IndicatorPercent(i) lines up with
        ' returned grade i.
        Me.IndicatorPercent = Indicators
        Return indicatorValues
    End Function
    ''' <summary>
    ''' Returns the none-comfort-zone figure from a power law in the width term b1, the unit term n,
    ''' the side count s1, Height, discharge velocity and DeltaT, rounded to one decimal. Every
    ''' factor equals 1, giving a result of 0.3, at n = 1, b1 = 0.52 × s1, Height 0.282, velocity
    ''' 0.1 and DeltaT 3.
    ''' </summary>
    Friend Function CalcNoneComfortZone(ByVal Width As Double,
                                        ByVal Height As Double,
                                        ByVal DischargeVelocity As Double,
                                        ByVal DeltaT As Double,
                                        ByVal Geometrie As GeometrieCode,
                                        ByVal Quantity As Double,
                                        ByVal SideBySide As Boolean) As Double
        Dim result As Double = 0
        Dim s1 As Double = 0
        Dim b1 As Double = 0
        Dim n As Double = 0
        Try
            ' s1 counts the discharging sides of each outline. A Geometrie without a case leaves
            ' s1 and b1 at 0, so b1 / (s1 × 0.52) is 0/0 and the result is NaN.
            Select Case Geometrie
                Case GeometrieCode.Plain
                    s1 = 1
                    If SideBySide = True Then
                        ' Plain units placed side by side count as one strip, capped at a width of
                        ' 3, with n scaled to how many units fit. Example: Width 1.2 and Quantity
                        ' 4 give 4.8 > 3, so b1 = 3 and n = 2.5. Quantity 2 gives b1 = 2.4 and n =
                        ' 2.
                        If (Quantity * Width > 3) Then
                            b1 = 3
                            n = 3 / Width
                        Else
                            b1 = Width * Quantity
                            n = Quantity
                        End If
                    Else
                        b1 = Width
                        n = 1
                    End If
                Case GeometrieCode.Quarter, GeometrieCode.Segmented, GeometrieCode.Outlet2Sided
                    s1 = 2
                    b1 = Width
                    n = 1
                Case GeometrieCode.Semicircular, GeometrieCode.Outlet3Sided
                    s1 = 3
                    b1 = Width
                    n = 1

                Case GeometrieCode.Circular, GeometrieCode.Outlet4Sided
                    s1 = 4
                    b1 = Width
                    n = 1
            End Select
            ' DeltaT and the other bases must be non-negative. In Double arithmetic a negative
            ' base raised to a fractional power is NaN, and Math.Round passes NaN through
            ' unchanged.
            result = Math.Round(0.3 * (n ^ 0.3) * ((b1 / (s1 * 0.52)) ^ 0.3) * (Height / 0.282) ^ 0.4 * (DischargeVelocity / 0.1) ^ 1 * (DeltaT / 3) ^ 0.7, 1)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Computes the nozzle grid size as the count across the width times the count across the
    ''' height. X30 uses half of BNozzle and HNozzle as the pitch, while X60 uses them in full. At
    ''' the same frame size, X30 therefore fits about twice as many nozzles in each direction.
    ''' </summary>
    Friend Function CalcNozzleCount(ByVal NozzleType As NozzleTypeCode,
                                    ByVal EffectiveNozzleFrameWidths As List(Of Double),
                                    ByVal EffectiveNozzleFrameHeight As Double,
                                    ByVal BNozzle As Double,
                                    ByVal HNozzle As Double,
                                    ByVal XNozzle As Double,
                                    ByVal Geometrie As GeometrieCode) As Double
        Dim result As Double = 0
        Dim NozzleWidthOrDiameter As Double = 0
        Dim NozzleCountInWidth As Double = 0
        Dim NozzleCountInHeight As Double = 0
        Try
            Select Case NozzleType
                Case NozzleTypeCode.X30
                    NozzleWidthOrDiameter = BNozzle / 2
                Case NozzleTypeCode.X60
                    NozzleWidthOrDiameter = BNozzle
            End Select
            NozzleCountInWidth = CalcNozzleCountInWidth(EffectiveNozzleFrameWidths, XNozzle, NozzleWidthOrDiameter, Geometrie)
            ' The pitch variable is reused for the height direction. This second Select must
            ' therefore come after the width count has been taken.
            Select Case NozzleType
                Case NozzleTypeCode.X30
                    NozzleWidthOrDiameter = HNozzle / 2
                Case NozzleTypeCode.X60
                    NozzleWidthOrDiameter = HNozzle
            End Select
            ' CalcNozzleCountInHeight does not use its Geometrie argument, so the height count is
            ' the same for every outline.
            NozzleCountInHeight = CalcNozzleCountInHeight(EffectiveNozzleFrameHeight, XNozzle, NozzleWidthOrDiameter, Geometrie)
            result = NozzleCountInWidth * NozzleCountInHeight
        Catch ex As Exception

        End Try
        Return result
    End Function
    Friend Function CalcNozzleCountInHeight(ByVal EffectiveNozzleFrameHeight As Double,
                                            ByVal XNozzle As Double,
                                            ByVal HNozzle As Double,
                                            ByVal Geometrie As GeometrieCode) As Double
        Dim result As Double = 0
        Try
            ' Leaves a margin of XNozzle at each end and computes floor((H − 2X) / pitch) + 1,
            ' where the +1 counts the first nozzle. Example: H 1.0, X 0.04 and pitch 0.1 give
            ' floor(9.2) + 1 = 10. A zero pitch gives Infinity, not an exception.
            result = Math.Floor(((EffectiveNozzleFrameHeight - (2 * XNozzle)) / HNozzle)) + 1
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Single-face outlines use only the first entry of the width list. Multi-sided outlines call
    ''' this method again for each entry as Plain and add the counts. Example: widths 0.9, 0.5 and
    ''' 0.5 with X 0.04 and pitch 0.1 give 9 + 5 + 5 = 19. An empty list yields 0 in both branches:
    ''' the indexer's exception is caught, and the loop body never runs.
    ''' </summary>
    Friend Function CalcNozzleCountInWidth(ByVal EffectiveNozzleFrameWidths As List(Of Double),
                                           ByVal XNozzle As Double,
                                           ByVal Bnozzle As Double,
                                           ByVal Geometrie As GeometrieCode) As Double
        Dim result As Double = 0
        Dim SingleNozzleFrameWidth As Double = 0
        Try
            Select Case Geometrie
                Case GeometrieCode.Quarter, GeometrieCode.Plain, GeometrieCode.Semicircular, GeometrieCode.Segmented, GeometrieCode.Circular
                    result = (Math.Floor(((EffectiveNozzleFrameWidths(0) - (2 * XNozzle)) / Bnozzle))) + 1
                Case GeometrieCode.Outlet2Sided, GeometrieCode.Outlet3Sided, GeometrieCode.Outlet4Sided
                    For Each SingleNozzleFrameWidth In EffectiveNozzleFrameWidths
                        result += CalcNozzleCountInWidth(New List(Of Double)({SingleNozzleFrameWidth}), XNozzle, Bnozzle, GeometrieCode.Plain)
                    Next
            End Select
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Works the same way as CalcEffectiveHeight, applied to the nozzle frame.
    ''' </summary>
    Friend Function CalcNozzleFrameEffectiveHeight(ByVal Height As Double,
                                                   ByVal InactivNozzleFrameHeight As Double) As Double
        Dim result As Double = 0
        Try
            result = Height - InactivNozzleFrameHeight
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Returns one active nozzle-frame length per face. Single-face shapes give one entry;
    ''' Outlet2Sided, Outlet3Sided and Outlet4Sided give two, three or four, in the order width,
    ''' depth, depth, width. Circular has no case here and yields an empty list, which
    ''' CalcNozzleCountInWidth turns into 0.
    ''' </summary>
    Friend Function CalcNozzleFrameEffectiveWidth(ByVal Width As Double,
                                                  ByVal Depth As Double,
                                                  ByVal InactiveNozzleFrameWidth As Double,
                                                  ByVal DistanceNozzleFrame As Double,
                                                  ByVal Geometrie As GeometrieCode) As List(Of Double)
        Dim result As New List(Of Double)
        Dim EffectiveNozzleFrameWidth As Double = 0
        Try
            Select Case Geometrie
                Case GeometrieCode.Plain
                    EffectiveNozzleFrameWidth = (Width - InactiveNozzleFrameWidth)
                    result.Add(EffectiveNozzleFrameWidth)
                Case GeometrieCode.Quarter
                    ' Quarter: follows CalcEffectiveWidth, except that DistanceNozzleFrame is
                    ' subtracted once from the arc's radius term.
                    EffectiveNozzleFrameWidth = ((Width - DistanceNozzleFrame - (0.4 * Width)) * (Math.PI / 2) + 0.8 * Width - InactiveNozzleFrameWidth)
                    result.Add(EffectiveNozzleFrameWidth)
                Case GeometrieCode.Semicircular
                    ' Semicircular: DistanceNozzleFrame is subtracted twice from the diameter,
                    ' which shortens the arc from both ends.
                    EffectiveNozzleFrameWidth = (Width - 2 * DistanceNozzleFrame) * Math.PI / 2 + (2 * (Depth - (Width / 2))) - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
                Case GeometrieCode.Segmented
                    Dim la As Double = 0
                    Dim lb As Double = 0
                    Dim ln As Double = 0
                    ' Segmented: uses the same arc-length formula as CalcEffectiveWidth, with the
                    ' rise reduced by DistanceNozzleFrame and the chord reduced by a fixed 0.08.
                    ' la is the angle term, lb the squared-length term, and ln the divisor.
                    la = Math.Atan(2 * (Depth - DistanceNozzleFrame) / (Width - 0.08))
                    lb = (4 * Math.Pow((Depth - DistanceNozzleFrame), 2) + Math.Pow((Width - 0.08), 2))
                    ln = 2 * (Depth - DistanceNozzleFrame)
                    EffectiveNozzleFrameWidth = la * lb / ln - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
                Case GeometrieCode.Outlet2Sided
                    EffectiveNozzleFrameWidth = Width - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
                    EffectiveNozzleFrameWidth = Depth - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
                Case GeometrieCode.Outlet3Sided
                    EffectiveNozzleFrameWidth = Width - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
                    EffectiveNozzleFrameWidth = Depth - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
                    EffectiveNozzleFrameWidth = Depth - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
                Case GeometrieCode.Outlet4Sided
                    EffectiveNozzleFrameWidth = Width - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
                    EffectiveNozzleFrameWidth = Depth - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
                    EffectiveNozzleFrameWidth = Depth - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
                    EffectiveNozzleFrameWidth = Width - InactiveNozzleFrameWidth
                    result.Add(EffectiveNozzleFrameWidth)
            End Select
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Gives the circumference of the spigot diameter minus the inactive width. This is the
    ''' Circular case that CalcNozzleFrameEffectiveWidth has no branch for.
    ''' </summary>
    Friend Function CalcNozzleFrameEffectiveWidthForCircularGeometrie(ByVal SpigotDiameter As Double,
                                                   ByVal InactiveNozzleFrameWidth As Double) As Double
        Dim result As Double = 0
        Try
            result = SpigotDiameter * Math.PI - InactiveNozzleFrameWidth
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' A Height below 1 gives X30. Otherwise the value |(width − 0.08) / Bnozzle| + 1 decides:
    ''' below 4 keeps X30, and 4 or more picks X60. Example: width 0.5 with Bnozzle 0.1 gives 5.2,
    ''' so X60; width 0.3 gives 3.2, so X30.
    ''' </summary>
    Friend Function CalcNozzleType(ByVal Height As Double,
                                   ByVal NozzleFrameEffectiveWidth As Double,
                                   ByVal Bnozzle As Double) As NozzleTypeCode
        Dim result As NozzleTypeCode = NozzleTypeCode.X30
        Try
            Select Case True
                Case Height < 1
                    result = NozzleTypeCode.X30
                Case Height >= 1
                    Select Case Math.Abs((NozzleFrameEffectiveWidth - 0.08) / Bnozzle) + 1
                        Case Is < 4
                            result = NozzleTypeCode.X30
                        Case Else
                            result = NozzleTypeCode.X60
                    End Select
            End Select
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Divides the flow by a fixed per-nozzle area for the type times the nozzle count, scaled by
    ''' 1000. Example: 100 through 50 X60 nozzles gives 100 / 116.43 ≈ 0.86. A zero count gives
    ''' Infinity.
    ''' </summary>
    Friend Function CalcNozzleVelocity(ByVal Nozzle As NozzleTypeCode,
                                       ByVal VolumeFlow As Double,
                                       ByVal NozzleCount As Double) As Double
        Dim result As Double = 0
        Dim NozzleArea As Double = 0
        Try
            Select Case Nozzle
                Case NozzleTypeCode.X30
                    NozzleArea = 0.000561322
                Case NozzleTypeCode.X60
                    NozzleArea = 0.0023286
            End Select
            result = VolumeFlow / (NozzleArea * NozzleCount * 1000)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Multiplies the flow by 3.6 / 3600 to turn l/s into m³/s, then by Rho, by 1000 and by the
    ''' temperature difference. Example: 100, Rho 1.2 and a difference of 5 give 0.1 × 1200 × 5 =
    ''' 600.
    ''' </summary>
    Friend Function CalcPowerDiffuser(ByVal VolumeFlow As Double,
                                      ByVal TemperatureDifferenceSupplyExhaustAir As Double,
                                      ByVal Rho As Double) As Double
        Dim result As Double = 0
        Try
            result = VolumeFlow * 3.6 / 3600 * Rho * 1000 * TemperatureDifferenceSupplyExhaustAir
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Uses the same formula as CalcPowerDiffuser, applied to the whole room's flow.
    ''' </summary>
    Friend Function CalcPowerRoom(ByVal VolumeFlowRoom As Double,
                                  ByVal TemperatureDifferenceSupplyExhaustAir As Double,
                                  ByVal Rho As Double) As Double
        Dim result As Double = 0
        Try
            result = VolumeFlowRoom * 3.6 / 3600 * Rho * 1000 * TemperatureDifferenceSupplyExhaustAir
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Scales a per-area value back to a room total using the floor area RoomSide1 × RoomSide2. It
    ''' is the inverse of CalcSpecificPower.
    ''' </summary>
    Friend Function CalcPowerRoom(ByVal SpecificPower As Double,
                         ByVal RoomSide1 As Double,
                         ByVal RoomSide2 As Double,
                         ByVal Rho As Double) As Double
        Dim result As Double = 0
        Try
            result = SpecificPower * (RoomSide1 * RoomSide2) 'room area
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Adds two dynamic pressures ρv²/2, weighted 2 for the corrected spigot velocity and 2.5 for
    ''' the nozzle velocity. Example: spigot 3 and nozzle 2 at Rho 1.2 give 5.4 × 2 + 2.4 × 2.5 =
    ''' 16.8.
    ''' </summary>
    Friend Function CalcPressureDrop(ByVal SpigotVelocityCorrected As Double,
                                     ByVal Rho As Double,
                                     ByVal NozzleVelocity As Double) As Double
        Dim result As Double = 0
        Dim pressureDrop_One As Double = 0
        Dim pressureDrop_Two As Double = 0
        Try
            pressureDrop_One = (SpigotVelocityCorrected ^ 2 * Rho / 2) * 2
            pressureDrop_Two = (NozzleVelocity ^ 2 * Rho / 2) * 2.5
            result = pressureDrop_One + pressureDrop_Two
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Divides by the floor area. Zero sides give Infinity or NaN rather than an exception.
    ''' </summary>
    Friend Function CalcSpecificPower(ByVal Power As Double,
                              ByVal RoomSide1 As Double,
                              ByVal RoomSide2 As Double) As Double
        Dim result As Double = 0
        Try
            result = Power / (RoomSide1 * RoomSide2) 'room area
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Searches for the load at which the modelled rise from the floor to the ResidentialHeight
    ''' level equals DeltaT_Should. It starts from Power and adjusts it on each pass in proportion
    ''' to the error. It returns False only on the early exit and True otherwise: after converging,
    ''' after hitting the lower power limit, or after all 5000 passes. The return value cannot tell
    ''' these cases apart. SpecificPowerResult holds the chosen power divided by RoomArea.
    ''' </summary>
    Friend Function TryCalcSpecificPowerIteration(ByVal Power As Double,
                                  ByVal VolumeFlow As Double,
                                  ByVal Rho As Double,
                                  ByVal TemperatureSupplyAir As Double,
                                  ByVal RoomArea As Double,
                                  ByVal RoomHeight As Double,
                                  ByVal ResidentialHeight As Double,
                                  ByVal DeltaT_Should As Double,
                                  ByRef SpecificPowerResult As Double) As Boolean
        Dim TestIsOkay As Boolean = False
        Dim LastPower = Power
        Dim TemperatureDifferenceSupplyExhaustAir As Double = 0
        Dim TempTempVolumeFlowPerVary As Double = 0
        Dim RealDeltaT As Double = 0
        Dim DeltaT_Difference As Double = 0
        Dim Trdb_Calculated As Double = 0
        Dim ResultsCount As Integer

        ' Heights above 4 are capped at 4, so the ratio ResidentialHeight / RoomHeight never falls
        ' below ResidentialHeight / 4.
        If RoomHeight > 4 Then
            RoomHeight = 4
        End If
        SpecificPowerResult = 0
        ' Check if SpecificPower is greater than 100 W/qm
        ' ... go out if that happens...
        If ((VolumeFlow * 3.6 / RoomArea) > 100) Then
            ' If the flow per floor area (flow × 3.6 / RoomArea) is above 100, the method stops
            ' before iterating. It reports the starting power per area and returns False.
            SpecificPowerResult = LastPower / RoomArea
            Return TestIsOkay
        End If

        'Loop a fixed times... just to be sure!
        For ResultsCount = 1 To 5000 Step 1

            ' Each pass recomputes the supply-to-exhaust difference from the current Power and the
            ' fixed VolumeFlow. It then computes the residential-level temperature with the same
            ' relation as CalcTemperatureRoom.
            TemperatureDifferenceSupplyExhaustAir = Power / (VolumeFlow * 3.6 / 3600 * Rho * 1000)
            'Calculate Trdb
            Trdb_Calculated = TemperatureSupplyAir + TemperatureDifferenceSupplyExhaustAir / 2 * (1 + ResidentialHeight / RoomHeight)
            TempTempVolumeFlowPerVary = VolumeFlow * 3.6 / RoomArea

            ' The flow per area is floored at 10, as in CalcTemperatureFloor, so F = 7.2765 ×
            ' q^−0.8762 stays at or below about 0.968. The next line places the floor at supply +
            ' ΔT × F / (1 + F).
            If (TempTempVolumeFlowPerVary < 10) Then TempTempVolumeFlowPerVary = 10
            'Delta from Floor to Room
            RealDeltaT = TemperatureSupplyAir + (TemperatureDifferenceSupplyExhaustAir * 7.2765 * TempTempVolumeFlowPerVary ^ -0.8762) / (1 + (7.2765 * TempTempVolumeFlowPerVary ^ -0.8762))

            'Current calculated TrTb
            DeltaT_Difference = Trdb_Calculated - RealDeltaT
            'Temperature Difference from wanted DeltaT and real DeltaT
            Trdb_Calculated = DeltaT_Should - DeltaT_Difference

            ' Trdb_Calculated now holds the error, DeltaT_Should minus the modelled room-to-floor
            ' difference. When its magnitude is below 0.0005, the current power is accepted.
            If Math.Abs(Trdb_Calculated) < 0.0005 Then
                SpecificPowerResult = Power / RoomArea
                Exit For
            End If

            ' With the flow fixed, the room-to-floor difference is a fixed positive share of ΔT. A
            ' positive error therefore raises Power, and with it ΔT and the difference. Example:
            ' an error of 0.2 multiplies Power by 1.002.
            Power = Power * (1 + 0.01 * Trdb_Calculated)

            ' If Power falls below 50, the search stops, falls back to the starting power per
            ' area, and still returns True.
            If Power < 50 Then
                SpecificPowerResult = LastPower / RoomArea
                Exit For
            End If

            SpecificPowerResult = Power / RoomArea

        Next
        TestIsOkay = True

        Return TestIsOkay
    End Function
    ''' <summary>
    ''' Computes the velocity through SpigotQuantity circular spigots. Each spigot's diameter is
    ''' reduced by 0.005 before applying π d²/4. Example: one spigot of 0.2 at 30 gives 30 / (0.195²
    ''' × 0.7854 × 1000) ≈ 1.00.
    ''' </summary>
    Friend Function CalcSpigotVelocityCircular(ByVal SpigotDiameter As Double,
                                               ByVal SpigotQuantity As Integer,
                                               ByVal VolumeFlow As Double) As Double
        Dim result As Double = 0
        Try
            result = VolumeFlow / (((SpigotDiameter - 0.005) ^ 2 * (Math.PI / 4)) * SpigotQuantity * 1000)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Multiplies SpigotVelocity by the RootExponent-th root of Width divided by the total spigot
    ''' width, with the spigot sizes divided by 1000. E uses SpigotWidth, RO and RU use quantity ×
    ''' diameter, and O uses a ratio of 1. Example: Width 1.0 with one spigot of 250 and
    ''' RootExponent 2 gives v × √4 = 2v. A SpigotType without a case leaves the ratio at 0, so the
    ''' result is 0.
    ''' </summary>
    Friend Function CalcSpigotVelocityCorrected(ByVal Width As Double,
                                                ByVal Spigot As SpigotData,
                                                ByVal SpigotVelocity As Double,
                                                ByVal NozzleVelocity As Double,
                                                ByVal RootExponent As Double) As Double
        Dim result As Double = 0
        Dim Exponent As Double = 0
        Try
            ' The DirectCast needs SpigotType to match the runtime subclass. A mismatch throws
            ' InvalidCastException, which the Catch turns into 0.
            Select Case Spigot.SpigotType
                Case SpigotTypeCode.E
                    Dim RectangularSpigot = DirectCast(Spigot, SpigotDataRectangular)
                    Exponent = Width / (RectangularSpigot.SpigotWidth / 1000)
                Case SpigotTypeCode.RO, SpigotTypeCode.RU
                    Dim CircularSpigot = DirectCast(Spigot, SpigotDataCircular)
                    Exponent = Width / (CircularSpigot.SpigotQuantity * (CircularSpigot.SpigotDiameter / 1000))
                Case SpigotTypeCode.O
                    Exponent = 1
            End Select
            result = SpigotVelocity * Exponent ^ (1 / RootExponent)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Computes the velocity over a rectangular spigot, with depth and width each reduced by 0.005.
    ''' Example: 0.3 × 0.2 at 30 gives 30 / (0.295 × 0.195 × 1000) ≈ 0.52.
    ''' </summary>
    Friend Function CalcSpigotVelocityRectangular(ByVal SpigotDepth As Double,
                                                  ByVal SpigotWidth As Double,
                                                  ByVal VolumeFlow As Double) As Double
        Dim result As Double = 0
        Try
            result = VolumeFlow / ((SpigotDepth - 0.005) * (SpigotWidth - 0.005) * 1000)
        Catch ex As Exception

        End Try
        Return result
    End Function
    Friend Function CalcSpigotVelocitySegmented(ByVal SpigotDiameter As Double,
                                                ByVal SpigotQuantity As Integer,
                                                ByVal VolumeFlow As Double,
                                                ByVal Width As Double,
                                                ByVal Depth As Double) As Double
        Dim result As Double = 0
        Dim SegmentArea As Double = 0
        Dim FreeArea As Double = 0

        Try
            ' The free area depends only on Width and Depth. A Depth of 0 makes SegmentArea 0 and
            ' the divisor 16 × Depth² also 0, so FreeArea is NaN and the result is NaN.
            SegmentArea = 0.5 * (Math.Atan((2 * Depth) / Width)) * (4 * Depth ^ 2 + Width ^ 2) ^ 2 + (Depth * Width * (4 * Depth ^ 2 - Width ^ 2))

            'Nettofreie Ausströmfläche der Düse
            FreeArea = 0.3 * (SegmentArea / (16 * Depth ^ 2))

            result = VolumeFlow / (FreeArea * 1000)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Divides by the floor area without the × 3.6 factor that the temperature methods apply, so
    ''' the result keeps VolumeFlow's unit per unit of floor area.
    ''' </summary>
    Friend Function CalcSpecificVolumeFlow(ByVal VolumeFlow As Double,
                                       ByVal RoomSide1 As Double,
                                       ByVal RoomSide2 As Double) As Double
        Dim result As Double = 0
        Try
            result = VolumeFlow / (RoomSide1 * RoomSide2) 'room area
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Subtracts the floor temperature from the residential-level temperature, so the result is
    ''' positive when the residential level is warmer.
    ''' </summary>
    Friend Function CalcTemperatureDifferenceFloorRoom(ByVal TemperatureFloor As Double,
                                                       ByVal TemperatureResidentialHeight As Double) As Double
        Dim result As Double = 0
        Try
            result = TemperatureResidentialHeight - TemperatureFloor
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Inverts the stratification model. The room-to-floor difference equals ΔT × (0.5 × (1 + h/H)
    ''' − F / (1 + F)), with F computed from the flow per area floored at 10. ΔT is therefore the
    ''' given difference divided by that bracket. Example: with q ≤ 10, h 1.1 and H 3, the bracket
    ''' is 0.683 − 0.492 = 0.191, so a difference of 1 needs ΔT ≈ 5.2.
    ''' </summary>
    Friend Function CalcTemperatureDifferenceSupplyExhaustAir(ByVal VolumeFlow As Double,
                                                              ByVal ResidentialHeight As Double,
                                                              ByVal RoomHeight As Double,
                                                              ByVal RoomSide1 As Double,
                                                              ByVal RoomSide2 As Double,
                                                              ByVal TemperatureDifferenceFloorRoom As Double) As Double
        Dim result As Double = 0
        Dim VolumeflowPerArea As Double = 0
        Dim Febv As Double = 0
        If RoomHeight > 4 Then
            RoomHeight = 4
        End If
        Try
            VolumeflowPerArea = VolumeFlow * 3.6 / (RoomSide1 * RoomSide2)
            VolumeflowPerArea = If(VolumeflowPerArea < 10, 10, VolumeflowPerArea)
            Febv = (7.2765 * VolumeflowPerArea ^ -0.8762)
            result = TemperatureDifferenceFloorRoom / (0.5 * (1 + ResidentialHeight / RoomHeight) - Febv / (1 + Febv))

        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Derives ΔT from a per-area load: SpecificPower × RoomArea divided by the same air flow term
    ''' used in CalcPowerRoom. It is the inverse of that method.
    ''' </summary>
    Friend Function CalcTemperatureDifferenceSupplyExhaustAir(ByVal VolumeFlowRoom As Double,
                                                      ByVal SpecificPower As Double,
                                                      ByVal RoomArea As Double,
                                                      ByVal Rho As Double) As Double
        Dim result As Double = 0
        Try
            result = SpecificPower * RoomArea / (VolumeFlowRoom * 3.6 / 3600 * Rho * 1000)
        Catch ex As Exception

        End Try
        Return result

    End Function
    ''' <summary>
    ''' Subtracts supply from exhaust. Supply comes first in the argument list, so swapping the
    ''' arguments flips the sign.
    ''' </summary>
    Friend Function CalcTemperatureDifferenceSupplyExhaustAir(ByVal TemperatureSupplyAir As Double,
                                                        ByVal TemperatureExhaustAir As Double) As Double
        Dim result As Double = 0
        Try
            result = TemperatureExhaustAir - TemperatureSupplyAir
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Gives the rise from supply to the ResidentialHeight level. It is linear in h/H, from ΔT/2 at
    ''' h = 0 to ΔT at h = H. Example: ΔT 6, h 1.1 and H 3 give 3 × 1.367 ≈ 4.1.
    ''' </summary>
    Friend Function CalcTemperatureDifferenceSupplyRoomAir(ByVal TemperatureDifferenceSupplyExhaustAir As Double,
                                                           ByVal ResidentialHeight As Double,
                                                           ByVal RoomHeight As Double) As Double
        Dim result As Double = 0
        If RoomHeight > 4 Then
            RoomHeight = 4
        End If
        Try
            result = TemperatureDifferenceSupplyExhaustAir / 2 * (1 + ResidentialHeight / RoomHeight)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Finds the exhaust temperature whose modelled floor-to-residential-level difference matches
    ''' TemperatureDifferenceRoomResidenceLevel. It scans from supply + 1 to supply + 12 and
    ''' evaluates CalcTemperatureFloor and CalcTemperatureRoom at each step. Near matches are kept
    ''' and the closest one wins. If nothing in the range comes within ±0.01, the result stays 0.
    ''' </summary>
    Friend Function CalcTemperatureExhaustAir(ByVal TemperatureDifferenceRoomResidenceLevel As Double,
                                        ByVal TemperatureSupplyAir As Double,
                                        ByVal VolumeFlowRoom As Double,
                                        ByVal RoomSide1 As Double,
                                        ByVal RoomSide2 As Double,
                                        ByVal RoomHeight As Double,
                                        ByVal ResidentialHeight As Double) As Double
        Dim result As Double = 0
        Dim TemperatureMax As Double = 0
        Dim TemperatureMin As Double = 0
        Dim TemperatureStep As Double = 0
        Dim tempTemperatureExhaustAir As Double = 0
        Dim TemperatureRoomResidenceLevel As Double = 0
        Dim TemperatureDifferenceRoomResidence As Double = 0
        Dim TemperatureDifferenceSupplyExhaustAir As Double = 0
        Dim TemperatureFloor As Double = 0
        Dim TemperatureRoom As Double = 0
        Dim ErrorOfTemperatureDifference As Double = 0
        ' Keyed by absolute error. A later candidate with exactly the same error is skipped, so
        ' the first one scanned is kept.
        Dim MyCalcTempStructList As New Dictionary(Of Double, TempCalcValues)
        Dim MyCalcTempStructItem As TempCalcValues
        If RoomHeight > 4 Then
            RoomHeight = 4
        End If
        Try
            TemperatureRoomResidenceLevel = TemperatureDifferenceRoomResidenceLevel
            TemperatureMin = TemperatureSupplyAir + 1
            TemperatureMax = TemperatureSupplyAir + 12 'resultierender wert mtl heizstufe und sd lueftungsstufe
            ' The step size accumulates by repeated addition, so Double rounding can move the last
            ' tested value slightly away from TemperatureMax.
            TemperatureStep = 0.01
            tempTemperatureExhaustAir = TemperatureMin
            Do While tempTemperatureExhaustAir <= TemperatureMax
                'Temperature Difference
                TemperatureDifferenceSupplyExhaustAir = CalcTemperatureDifferenceSupplyExhaustAir(TemperatureSupplyAir, tempTemperatureExhaustAir)
                'Temperature Floor
                TemperatureFloor = CalcTemperatureFloor(TemperatureSupplyAir, TemperatureDifferenceSupplyExhaustAir, VolumeFlowRoom, RoomSide1, RoomSide2)
                'Temperature Room
                TemperatureRoom = CalcTemperatureRoom(TemperatureSupplyAir, TemperatureDifferenceSupplyExhaustAir, ResidentialHeight, RoomHeight)
                'Temperature Diff Floor/Room
                TemperatureDifferenceRoomResidence = CalcTemperatureDifferenceFloorRoom(TemperatureFloor, TemperatureRoom)
                ' Inside the ±0.01 window the step drops to 0.001, so more candidates near the
                ' target are tested. Leaving the window restores the 0.01 step.
                If (TemperatureDifferenceRoomResidence > (TemperatureRoomResidenceLevel) - 0.01 AndAlso TemperatureDifferenceRoomResidence < (TemperatureRoomResidenceLevel) + 0.01) Then
                    TemperatureStep = 0.001
                    ErrorOfTemperatureDifference = Math.Abs(TemperatureRoomResidenceLevel - TemperatureDifferenceRoomResidence)

                    If MyCalcTempStructList.ContainsKey(ErrorOfTemperatureDifference) = False Then

                        MyCalcTempStructItem = New TempCalcValues(TemperatureSupplyAir, _
                                                                  TemperatureFloor, _
                                                                  TemperatureRoom, _
                                                                  tempTemperatureExhaustAir, _
                                                                  TemperatureDifferenceSupplyExhaustAir, _
                                                                  TemperatureRoomResidenceLevel, _
                                                                  TemperatureDifferenceRoomResidence, _
                                                                  ErrorOfTemperatureDifference)
                        MyCalcTempStructList.Add(ErrorOfTemperatureDifference, MyCalcTempStructItem)
                    End If
                Else
                    TemperatureStep = 0.01
                End If

                tempTemperatureExhaustAir += TemperatureStep
            Loop
            If MyCalcTempStructList.Count > 0 Then
                'Berechne .. den Kleinsten Wert...!
                MyCalcTempStructItem = MyCalcTempStructList(MyCalcTempStructList.Keys.Min(Function(d) d))
                ' Keys.Min finds the smallest error. The method returns the variable member of
                ' that entry.
                result = MyCalcTempStructItem.variable
            End If
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' The algebraic inverse of CalcTemperatureRoom: te = ts + 2 (tr − ts) / (1 + h/H). RoomHeight
    ''' is used as given, without the cap at 4. Example: ts 18, tr 22, h 1.1 and H 3 give 18 + 8 /
    ''' 1.367 ≈ 23.85.
    ''' </summary>
    Friend Function CalcTemperatureExhaustAir(ByVal TemperatureRoom As Double,
                                        ByVal TemperatureSupplyAir As Double,
                                        ByVal RoomHeight As Double,
                                        ByVal ResidentialHeight As Double) As Double
        Dim result As Double = 0
        Try
            result = TemperatureSupplyAir + 2 * (TemperatureRoom - TemperatureSupplyAir) / (1 + ResidentialHeight / RoomHeight)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Computes the floor temperature of the stratification model as supply + ΔT × F / (1 + F),
    ''' with F = 7.2765 × q^−0.8762. Here q is flow × 3.6 per floor area, floored at 10. A larger q
    ''' makes F smaller and pulls the floor toward the supply temperature. Example: q 10 gives F ≈
    ''' 0.968, so the floor is supply + 0.492 ΔT.
    ''' </summary>
    Friend Function CalcTemperatureFloor(ByVal TemperatureSupplyAir As Double,
                                         ByVal TemperatureDifferenceSupplyExhaustAir As Double,
                                         ByVal VolumeFlowRoom As Double,
                                         ByVal RoomSide1 As Double,
                                         ByVal RoomSide2 As Double) As Double

        Dim result As Double = 0
        Dim VolumeflowPerArea As Double = 0
        Dim Enumerator As Double = 0
        Dim Denominator As Double = 0
        Try
            VolumeflowPerArea = VolumeFlowRoom * 3.6 / (RoomSide1 * RoomSide2)
            VolumeflowPerArea = If(VolumeflowPerArea < 10, 10, VolumeflowPerArea)
            Enumerator = TemperatureDifferenceSupplyExhaustAir * (7.2765 * VolumeflowPerArea ^ -0.8762)
            Denominator = (1 + 7.2765 * VolumeflowPerArea ^ -0.8762)
            result = TemperatureSupplyAir + Enumerator / Denominator


        Catch ex As Exception

        End Try

        Return result
    End Function
    ''' <summary>
    ''' Computes the temperature at ResidentialHeight as supply + ΔT/2 × (1 + h/H), with H capped at
    ''' 4. Both iteration methods use the same expression inline.
    ''' </summary>
    Friend Function CalcTemperatureRoom(ByVal TemperatureSupplyAir As Double,
                                        ByVal TemperatureDifferenceSupplyExhaustAir As Double,
                                        ByVal ResidentialHeight As Double,
                                        ByVal RoomHeight As Double) As Double
        Dim result As Double = 0
        If RoomHeight > 4 Then
            RoomHeight = 4
        End If
        Try
            result = TemperatureSupplyAir + TemperatureDifferenceSupplyExhaustAir / 2 * (1 + ResidentialHeight / RoomHeight)
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Splits the room flow evenly over Quantity units. A Quantity of 0 gives Infinity.
    ''' </summary>
    Friend Function CalcVolumeFlowDiffuser(ByVal VolumeFlowRoom As Double,
                                           ByVal Quantity As Double) As Double
        Dim result As Double = 0
        Try
            result = VolumeFlowRoom / Quantity
        Catch ex As Exception

        End Try
        Return result
    End Function
    Friend Function CalcVolumeFlowRoom(ByVal EffectiveOutletArea As Double,
                                       ByVal Quantity As Double) As Double
        Dim result As Double = 0
        Try
            ' Computes the room flow at a fixed face velocity of 0.2: area × 0.2 × 1000 per unit,
            ' written as × 3600 ÷ 3.6, times Quantity. Example: an area of 0.5 with 2 units gives
            ' 200.
            result = EffectiveOutletArea * 3600 * 0.2 * Quantity / 3.6
        Catch ex As Exception

        End Try
        Return result
    End Function
    ''' <summary>
    ''' Works like TryCalcSpecificPowerIteration, but keeps Power fixed and adjusts VolumeFlowRoom
    ''' until the modelled floor-to-residential-level difference equals tRtB_Should. It returns
    ''' False only on the early exit and True otherwise, including when the flow limit is hit or all
    ''' 5000 passes run without converging. VolumeFlowRoomResult holds the last flow tried, or the
    ''' starting flow.
    ''' </summary>
    Friend Function TryCalcVolumeFlowRoomIteration(ByVal Power As Double,
                           ByVal VolumeFlowRoom As Double,
                           ByVal Rho As Double,
                           ByVal TemperatureSupplyAir As Double,
                           ByVal RoomArea As Double,
                           ByVal RoomHeight As Double,
                           ByVal ResidentialHeight As Double,
                           ByVal tRtB_Should As Double,
                           ByRef VolumeFlowRoomResult As Double) As Boolean
        Dim TestIsOkay As Boolean = False
        Dim LastVolumeFlowRoom = VolumeFlowRoom
        Dim TemperatureDifferenceSupplyExhaustAir As Double = 0
        Dim TempTempVolumeFlowPerVary As Double = 0
        Dim RealTrTb As Double = 0
        Dim TrTbDifference As Double = 0
        Dim Trdb_Calculated As Double = 0
        Dim ResultsCount As Integer

        If RoomHeight > 4 Then
            RoomHeight = 4
        End If
        VolumeFlowRoomResult = 0
        ' Check if SpecificPower is greater than 100 W/qm
        ' ... go out if that happens...
        If ((Power / RoomArea) > 100) Then
            ' A load above 100 per unit floor area stops the method before iterating. It reports
            ' the starting flow and returns False.
            VolumeFlowRoomResult = LastVolumeFlowRoom
            Return TestIsOkay
        End If

        'Loop a fixed times... just to be sure!
        For ResultsCount = 1 To 5000 Step 1

            ' ΔT follows from the fixed Power and the current flow. Lowering the flow raises ΔT
            ' and also raises F, which changes how ΔT splits between floor and residential level.
            TemperatureDifferenceSupplyExhaustAir = Power / (VolumeFlowRoom * 3.6 / 3600 * Rho * 1000)
            'Calculate Trdb
            Trdb_Calculated = TemperatureSupplyAir + TemperatureDifferenceSupplyExhaustAir / 2 * (1 + ResidentialHeight / RoomHeight)
            TempTempVolumeFlowPerVary = VolumeFlowRoom * 3.6 / RoomArea

            If (TempTempVolumeFlowPerVary < 10) Then TempTempVolumeFlowPerVary = 10
            'Delta from Floor to Room
            RealTrTb = TemperatureSupplyAir + (TemperatureDifferenceSupplyExhaustAir * 7.2765 * TempTempVolumeFlowPerVary ^ -0.8762) / (1 + (7.2765 * TempTempVolumeFlowPerVary ^ -0.8762))

            'Current calculated TrTb
            TrTbDifference = Trdb_Calculated - RealTrTb
            'Temperature Difference from wanted DeltaT and real DeltaT
            Trdb_Calculated = tRtB_Should - TrTbDifference

            ' Trdb_Calculated now holds the error between the target and the modelled difference.
            ' When its magnitude is below 0.0005, the current flow is accepted.
            If Math.Abs(Trdb_Calculated) < 0.0005 Then
                VolumeFlowRoomResult = VolumeFlowRoom
                Exit For
            End If

            ' A positive error lowers the flow by 1 % per unit of error, and a negative error
            ' raises it. Example: an error of 0.5 at 200 gives 200 − 2 × 0.5 = 199.
            VolumeFlowRoom = VolumeFlowRoom - (VolumeFlowRoom * 0.01) * Trdb_Calculated

            ' If the flow falls below 50 after multiplying by 3.6, the search stops, reports the
            ' starting flow, and still returns True.
            If VolumeFlowRoom * 3.6 < 50 Then
                VolumeFlowRoomResult = LastVolumeFlowRoom
                Exit For
            End If

            VolumeFlowRoomResult = VolumeFlowRoom

        Next
        TestIsOkay = True
        Return TestIsOkay
    End Function
    ''' <summary>
    ''' For each frequency band, adds the LWLinS level (from v1korr) and the LWLinD level (from v2)
    ''' as energies: 10 log10(10^(a/10) + 10^(b/10)). Example: 40 and 40 give about 43.0, and 40 and
    ''' 30 give about 40.4. v1korr and v2 are only read here.
    ''' </summary>
    Friend Function LWLin(arrFrequency() As Integer,
                          ByRef v1korr As Double,
                          ByRef v2 As Double) As List(Of Double)
        Dim result As New List(Of Double)
        Dim restLWLinS As List(Of Double)
        Dim restLWLinD As List(Of Double)
        Dim i As Integer

        restLWLinS = LWLinS(arrFrequency, v1korr)
        restLWLinD = LWLinD(arrFrequency, v2)
        result.Clear()
        For i = 0 To restLWLinS.Count - 1
            ' Dividing by Math.Log10(10), which is 1, leaves the base-10 logarithm unchanged. Both
            ' lists hold one entry per frequency in the same order.
            result.Add(10 * Math.Log10((10 ^ (restLWLinS(i) / 10)) + (10 ^ (restLWLinD(i) / 10))) / Math.Log10(10))
        Next

        Return result
    End Function
    ''' <summary>
    ''' Rates each band level against a fixed table of rows. It finds the first row at or above the
    ''' level and interpolates within the step of 5 between that row and the one before. The highest
    ''' band rating is returned, rounded up. A level above every row rates 999. The arrays are used
    ''' from index 1, so they hold at most 8 bands.
    ''' </summary>
    Friend Function NC(arrFrequency() As Integer,
                        LWLin As List(Of Double)) As Integer
        Dim arrLWLin(8) As Double
        Dim f As Integer
        Dim strFrequency As String
        Dim arrFrequency_int(8) As Double
        Dim fmax_i As Integer
        Dim j As Integer
        Dim i As Integer
        Dim fktFrequency As Integer
        Dim arrL(12) As String
        Dim arrL_number(12, 8) As Double
        Dim arrNC(8) As Double
        Dim NC_Value As Double

        i = 0
        For Each item In arrFrequency
            i += 1
            arrFrequency_int(i) = item
            ' Band values below 11 are read as thousands, so 1, 2, 4 and 8 become 1000 to 8000,
            ' matching strFrequency.
            If arrFrequency_int(i) < 11 Then arrFrequency_int(i) = arrFrequency_int(i) * 1000
        Next
        f = i
        i = 0
        For Each item In LWLin
            i += 1
            arrLWLin(i) = item
        Next

        ' A band's column is its InStr position / 5 + 1, rounded when converted to Integer.
        ' Example: 63 sits at position 1, giving 1.2 → 1; 500 sits at 15, giving 4; 8000 sits at
        ' 35, giving 8. A value not found in the string has position 0 and so maps to column 1.
        strFrequency = "63  125  250  500  1000 2000 4000 8000"

        'Werte für L =10 bis L=70:
        arrL(1) = "479 354 275 223 182 150 120 092"
        arrL(2) = "512 394 319 269 230 200 171 146"
        arrL(3) = "544 435 362 315 278 250 223 199"
        arrL(4) = "577 475 406 360 327 300 275 253"
        arrL(5) = "610 515 450 406 375 350 327 306"
        arrL(6) = "643 555 494 452 423 400 378 359"
        arrL(7) = "676 595 537 498 472 450 430 413"
        arrL(8) = "709 635 581 544 520 500 482 466"
        arrL(9) = "742 675 625 590 568 550 534 520"
        arrL(10) = "775 716 669 636 616 600 585 573"
        arrL(11) = "808 756 712 682 665 650 637 626"
        arrL(12) = "840 796 756 728 713 700 689 680"
        For i = 1 To 12 Step 1
            For j = 1 To 8 Step 1
                ' Each row string is cut with Mid into eight three-character fields starting at
                ' offsets 1, 5, 9 and onward. Each field is read with Val and divided by 10.
                arrL_number(i, j) = (Val(Mid(arrL(i), (j - 1) * 4 + 1, 3))) / 10
            Next
        Next
        ' strLWLinContains ab hier die Frequenzbereichswerte von arrFrequency aus strFrequency!!
        For i = 1 To f Step 1
            fktFrequency = (InStr(strFrequency, arrFrequency_int(i).ToString) / 5 + 1)
            ' Each band's rating is reset before its rows are scanned. Two inputs that map to the
            ' same column overwrite each other.
            arrNC(fktFrequency) = 0
            For j = 1 To 12 Step 1
                ' The first row at or above the level sets a non-zero rating, which blocks later
                ' rows from setting it again. Row 1 gives 15 directly. Row j above 1 interpolates
                ' as 5j + 5 + (L − Lj−1) / ((Lj − Lj−1) / 5). Example: rows of 40 and 45 at j = 3
                ' with L = 42 give 20 + 2 / 1 = 22.
                If arrL_number(j, fktFrequency) >= arrLWLin(i) And arrNC(fktFrequency) = 0 Then
                    arrNC(fktFrequency) = 5 * j + 10
                    If arrNC(fktFrequency) > 15 Then
                        arrNC(fktFrequency) = arrNC(fktFrequency) - 5 + ((arrLWLin(i) - arrL_number(j - 1, fktFrequency)) / ((arrL_number(j, fktFrequency) - arrL_number(j - 1, fktFrequency)) / 5))
                    End If
                Else
                    ' Only a level above the last row reaches 999, and it is set again on each
                    ' later row.
                    If arrLWLin(i) > arrL_number(12, fktFrequency) Then
                        arrNC(fktFrequency) = 999
                    End If
                End If
            Next j
        Next i

        ' Keeps the largest band rating. NC_Value starts at 0, so with no bands the result is 0.
        For i = 1 To f Step 1
            fmax_i = (InStr(strFrequency, CStr(arrFrequency_int(i))) / 5 + 1)
            If NC_Value <= arrNC(fmax_i) Then NC_Value = arrNC(fmax_i)
        Next i

        Return Math.Ceiling(NC_Value)
    End Function
    ''' <summary>
    ''' Computes an A-weighted total. Each band level gets the fixed correction for its exact
    ''' frequency, and the bands are added as energies: 10 log10 Σ 10^((L + k)/10). Unlike NC, this
    ''' method does not scale small band values, so arrFrequency must hold full frequencies such as
    ''' 1000 to match a key. Example: one band at 1000 with level 50 and correction 0 gives 50; two
    ''' such bands give about 53.0.
    ''' </summary>
    Friend Function dB_A(arrFrequency() As Integer,
                         LWLin As List(Of Double)) As Double
        Dim result As Double = 0
        Dim i As Integer
        Dim dblLOUT As Double
        Dim dblWerte() As Integer = New Integer() {40, 50, 63, 80, 100, 125, 160, 200, 250, 315, 400, 500, 630, 800, 1000, 1250, 1600, 2000, 2500, 3150, 4000, 5000, 6300, 8000, 10000}
        Dim dblKorr() As Double = New Double() {-99.9, -30.2, -26.1, -22.4, -19.1, -16.1, -13.4, -10.9, -8.6, -6.6, -4.8, -3.2, -1.9, -0.8, 0, 0.6, 1, 1.2, 1.3, 1.2, 1, 0.5, -0.1, -1.1, -2.5}
        Dim dicKorr As New Dictionary(Of Integer, Double)

        ' Pairs each frequency with the correction at the same index, so the two arrays must stay
        ' equal in length and order.
        For i = 0 To dblWerte.GetUpperBound(0)
            dicKorr.Add(dblWerte(i), dblKorr(i))
        Next

        dblLOUT = 0
        For i = 0 To arrFrequency.GetUpperBound(0)
            Dim restDicKorr = (From entry In dicKorr
                                Where entry.Key = arrFrequency(i)
                                Select entry.Value)

            ' LWLin(i) must line up with arrFrequency(i), and LWLin must have at least as many
            ' entries as arrFrequency.
            dblLOUT = dblLOUT + 10 ^ ((LWLin(i) + restDicKorr(0)) / 10)
        Next

        ' An empty frequency array leaves the sum at 0. The result is then 0 rather than the
        ' logarithm of 0.
        If dblLOUT > 0 Then
            result = 10 * (Math.Log10(dblLOUT) / Math.Log10(10))
        Else
            result = 0
        End If
        Return result
    End Function
    ''' <summary>
    ''' For each band, reads the first regression row for that frequency through Tools.Zalnero,
    ''' matching the frequency as a string. It then evaluates mD × ln(v2) + nD, which is linear in
    ''' the natural logarithm of v2. v2 must be positive: Math.Log gives −Infinity for 0 and NaN for
    ''' negative values.
    ''' </summary>
    Private Function LWLinD(arrFreqency() As Integer, v2 As Double) As List(Of Double)
        Dim result As New List(Of Double)
        Dim arrDate As CYSADEX.Data.Models.QLD_Regression_octavebandLegacy
        Dim i As Integer

        For i = 0 To arrFreqency.GetUpperBound(0)
            arrDate = Tools.Zalnero.GetLegacy_QLD_Regression_octaveband(
                            New AndCondition(
                                    New EqualCondition(CYSADEX.Data.Models.QLD_Regression_octavebandLegacy.Column.Frequency,
                                                        arrFreqency(i).ToString)
                                )
                            ).FirstOrDefault()
            result.Add((arrDate.mD * Math.Log(v2)) + arrDate.nD)
        Next
        Return result
    End Function
    ''' <summary>
    ''' Uses the same per-band lookup as LWLinD, but with the mS and nS coefficients and v1korr in
    ''' place of v2.
    ''' </summary>
    Private Function LWLinS(arrFreqency() As Integer, v1korr As Double) As List(Of Double)
        Dim result As New List(Of Double)
        Dim arrDate As CYSADEX.Data.Models.QLD_Regression_octavebandLegacy
        Dim i As Integer
        For i = 0 To arrFreqency.GetUpperBound(0)
            arrDate = Tools.Zalnero.GetLegacy_QLD_Regression_octaveband(
                            New AndCondition(
                                    New EqualCondition(CYSADEX.Data.Models.QLD_Regression_octavebandLegacy.Column.Frequency,
                                                        arrFreqency(i).ToString)
                                )).FirstOrDefault()
            result.Add((arrDate.mS * Math.Log(v1korr)) + arrDate.nS)
        Next
        Return result
    End Function
End Class
