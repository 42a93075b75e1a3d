' Computes performance figures for a family of air-water terminal units: air pressure drop, sound
' power, jet velocities and temperature differences, water pressure drop, Reynolds number, heat
' output, water flow and return temperature. Each public property switches on the series string in
' cOptions and applies a fitted formula, with geometry and coefficients read from
' AirWaterSystemsDataProvider and AirWaterSystemsDataManager. Private helpers supply shared
' pieces: nozzle diameter, effective nozzle area, the coil characteristic fWater and the pipe-mode
' mapping State. Results chain: SoundPowerLevel first calls AirPressureDrop, QWaterVwConst calls
' DTRoomWaterAverageVwConst, TWaterReturn calls QWaterVwConst, and QWaterDTConst calls VWater,
' which bisects over DTRoomWaterAverageVwConst. The formulas treat air flow as l/s, so ×3.6 gives
' m³/h and /1000 gives m³/s, and they treat water flow as l/h together with the factor 4186/3600.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.AirWaterSystems.[Lib].AirWaterSystemsDataManager
Imports CYSADEX.Productgroup.AirWaterSystems.[Lib].enums

''' <summary>
''' Keeps no mutable module state: every member works only from its arguments, the two constants and
''' provider lookups, so calls can be made in any order and repeated with the same result.
''' </summary>
Friend Module AirWaterSystemsCalculations

#Region "Constants"

    ''' <summary>
    ''' Lower limit for the effective nozzle velocity that dvEffectivNozzle computes; CheckWarnings
    ''' returns False below it when there is air flow.
    ''' </summary>
    Private Const cVeffMin As Integer = 7
    ''' <summary>
    ''' Upper limit for the same effective nozzle velocity; a value above 30 with positive air flow
    ''' makes CheckWarnings return False.
    ''' </summary>
    Private Const cVeffMax As Integer = 30

#End Region

#Region "Public Properties (calculations without iterations)"

    ''' <summary>
    ''' Estimates the jet penetration depth in heating mode from the heat output, the air flow, the
    ''' nominal nozzle count and the discharge length. Supply and room temperatures come from the
    ''' heating entries of the data manager, not from the caller, so the result depends on the
    ''' series and nozzle type and not on the actual operating point.
    ''' </summary>
    Public ReadOnly Property PenetrationDepth(ByVal cOptions As OrderCodeOptions, ByVal dVAir As Double,
                                              ByVal WaterCapacity_Heat As Double, ByVal dDischarge As Double) _
        As Double
        Get
            Dim dVAirm3h As Double
            ' Converts the air flow from l/s to m³/h; for example 100 l/s gives 360 m³/h, which
            ' feeds both the energy balance and the final power law.
            dVAirm3h = dVAir * 3.6
            Dim dNozzlesNominal As Double
            ' The nozzle table is keyed by series and coil amount joined with a hyphen, for
            ' example series IDH with CoilAmount1 2 gives the key "IDH-2", plus length, coil type
            ' and nozzle type.
            dNozzlesNominal =
                AirWaterSystemsDataProvider.NozzlesNominal(String.Format("{0}-{1}", cOptions.Serie, cOptions.CoilAmount1),
                                                               cOptions.LengthN, cOptions.CoilType, cOptions.NozzleType)

            Dim deltaTemp, deltaTempMitte As Double
            Dim dAirTemperature, dAirTemperatureRoom As Double

            ' The heating-mode supply air temperature is always used here, whatever mode the
            ' caller is in.
            dAirTemperature = AirWaterSystemsDataManager.TAir(cOptions.Serie, eCoolHeat.Heat).Value

            ' The room temperature lookup also depends on the nozzle type, so two nozzle types of
            ' the same series can yield different depths at equal flow.
            dAirTemperatureRoom =
                AirWaterSystemsDataManager.TAirRoom(cOptions.Serie, eCoolHeat.Heat, cOptions.NozzleType).Value

            ' Temperature rise from an energy balance: heat divided by air specific heat (cL in
            ' kJ/kgK times 1000), air volume flow in m³/s scaled by 3, and air density at supply
            ' temperature. Example at 20 °C with 500 heat and 100 l/s: 360·3/3600 = 0.3, cL ≈
            ' 1.0048, RhoL ≈ 1.205, so the rise is 500/(1004.8·0.3·1.205) ≈ 1.38.
            deltaTemp = WaterCapacity_Heat / (cL(dAirTemperature) * 1000 * (dVAirm3h * 3 / 3600) * RhoL(dAirTemperature))

            ' Weighted mean with one part supply-to-room difference and three parts temperature
            ' rise over four; supply 30, room 20 and rise 2 give (10+6)/4 = 4. This value is
            ' raised to −0.35 below, so a mean of 0 gives an infinite depth and a negative mean
            ' gives NaN.
            deltaTempMitte = (dAirTemperature - dAirTemperatureRoom + 3 * deltaTemp) / 4

            ' The discharge length enters the final power law as Length^0.823; the last division
            ' by 100 scales the result to the unit the caller expects.
            Dim Length As Double = dDischarge

            ' Eindringtiefe m
            Return 0.004105866618505296 * deltaTempMitte ^ -0.35 *
                   (dVAirm3h * (dNozzlesNominal * 0.0014522012041218817) ^ -0.6275) ^ 0.917 *
                   (2.47 * Length ^ 0.823) / 100
        End Get
    End Property

    ''' <summary>
    ''' Die ermittelte Pressure Drop in [Pa]
    ''' </summary>
    Public ReadOnly Property AirPressureDrop(ByVal dVAir As Double, ByVal cOptions As OrderCodeOptions) As Double
        Get
            ' Holds the pressure drop; it stays 0 for PKV and for any series that no inner case
            ' matches, so such series return 0 rather than raising an error.
            Dim dL As Double

            ' Two levels of dispatch: DID604 works from fixed housing geometry, and every other
            ' series first gathers nozzle and spigot data, then applies its own fit in the inner
            ' Select.
            Select Case cOptions.Serie
                ' PKV has no air-side formula, so AirPressureDrop, and through it SoundPowerLevel,
                ' yields 0 for it.
                Case "PKV"

                Case "DID604"
                    ' A fixed diameter of 123, divided by 1000 to metres, gives the circular
                    ' housing cross-section used for the housing velocity w.
                    Dim HexaL As Double = 123
                    Dim HexaA As Double = Math.PI / 4 * (HexaL / 1000) ^ 2
                    Dim AV As Double
                    ' Housing velocity in m/s: flow in l/s divided by 1000 for m³/s, then by the
                    ' area in m².
                    Dim w As Double = dVAir / 1000 / HexaA
                    Dim AVL As Double

                    ' The empty first array entry shifts IndexOf so that Z, M and G give 1, 2 and
                    ' 3, which pick 3.4, 4.2 and 5.8 as the nozzle diameter in mm from the Choose
                    ' list.
                    Dim AVD As Double = CDbl(VBLang.Choose(
                        CInt(
                            Array.IndexOf(Of String)({"", "Z", "M", "G"}, cOptions.NozzleType)),
                        3.4, 4.2, 5.8))

                    ' Total nozzle area is the area of one nozzle times a count chosen by length:
                    ' 600 picks 76 and 1200 picks 124. For M at 600: π/4·0.0042²·76 ≈ 1.053e-3 m².
                    AV = Math.PI / 4 * (AVD / 1000) ^ 2 * CInt(
                        VBLang.Choose(
                            CInt(
                                Array.IndexOf(Of Integer)(
                                    {0, 600, 1200},
                                    cOptions.LengthNInt)), 76, 124))

                    ' Mean nozzle outlet velocity in m/s; with 50 l/s and the M/600 area above it
                    ' is 0.05/1.053e-3 ≈ 47.5.
                    AVL = dVAir / 1000 / AV

                    ' Fitted drop: weighted squares of housing and nozzle velocities times 0.6,
                    ' which is half the 1.2 kg/m³ air density used in QAir, so velocity² becomes
                    ' dynamic pressure in Pa; a constant offset is then subtracted.
                    dL = (2.137 * w ^ 2 + 1.082 * AVL ^ 2) * 0.6 - 0.38
                ' Shared preparation for all other series: nozzle inner diameter, nominal length
                ' and, in the inner Select, nozzle count, spigot count and spigot diameter.
                Case Else
                    Dim di As Double
                    Dim Length As Integer

                    ' dNozzleDi reads the two-pipe cooling row, so the diameter does not depend on
                    ' the operating mode.
                    di = dNozzleDi(cOptions)

                    ' Length is an Integer copy of the nominal length; the DID300B/DID600B fits
                    ' and the AKV long-unit branch use it as the base of their power and
                    ' exponential terms.
                    Length = cOptions.LengthNInt

                    Dim nozzles As Integer
                    Dim aT As Integer
                    Dim di_T As Integer

                    ' IDH looks up its counts with the composite "Serie-CoilAmount1" key, BID
                    ' takes its spigot diameter from the order options, and every other series
                    ' uses the plain series key for all three values.
                    Select Case cOptions.Serie
                        Case "IDH"
                            ' CInt rounds the table values to whole counts with VB's
                            ' round-half-to-even rule before they enter the formulas.
                            nozzles =
                                CInt(
                                    AirWaterSystemsDataProvider.NozzlesNominal(
                                        String.Format("{0}-{1}", cOptions.Serie, cOptions.CoilAmount1),
                                        cOptions.LengthN,
                                        cOptions.CoilType, cOptions.NozzleType))

                            aT =
                                CInt(
                                    AirWaterSystemsDataProvider.SpigotNumber(
                                        String.Format("{0}-{1}", cOptions.Serie, cOptions.CoilAmount1),
                                        cOptions.LengthN,
                                        cOptions.CoilType))

                            di_T =
                                CInt(
                                    AirWaterSystemsDataProvider.SpigotDiameter(
                                        String.Format("{0}-{1}", cOptions.Serie, cOptions.CoilAmount1),
                                        cOptions.LengthN,
                                        cOptions.CoilType))
                        ' For BID the spigot diameter is a user-chosen order option rather than a
                        ' table value, so a changed option changes the drop directly.
                        Case "BID"
                            nozzles =
                                CInt(
                                    AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                   cOptions.NozzleType))
                            aT = CInt(AirWaterSystemsDataProvider.SpigotNumber(cOptions.Serie, cOptions.LengthN, cOptions.CoilType))
                            di_T = cOptions.SpigotDiameter
                        Case Else
                            nozzles =
                                CInt(
                                    AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                   cOptions.NozzleType))
                            aT = CInt(AirWaterSystemsDataProvider.SpigotNumber(cOptions.Serie, cOptions.LengthN, cOptions.CoilType))
                            di_T = CInt(AirWaterSystemsDataProvider.SpigotDiameter(cOptions.Serie, cOptions.LengthN, cOptions.CoilType))
                    End Select

                    ' Second dispatch: each series has its own empirical fit that uses the counts
                    ' and diameters gathered above.
                    Select Case cOptions.Serie
                        Case "AKV"
                            ' Row 0 holds the coefficients for long units (exponent, exponential
                            ' offset and decay), row 1 holds those of the power law for shorter
                            ' units; both rows are indexed by position below.
                            Dim DPParameters As Double(,) = {{0.00289, -202.41675, 0.48593, 454.41256, 1.8},
                                                             {10366, 1.855, 1.8, 0, 0}}

                            ' Units of 2100 or more use the exponential fit, shorter ones the
                            ' power law. Example for 1200 and 50 l/s (180 m³/h):
                            ' 10366·1200^−1.855·180^1.8 ≈ 0.0201·11470 ≈ 231 Pa.
                            If cOptions.LengthNInt >= 2100 Then
                                dL = ((dVAir * 3.6) ^ DPParameters(0, 4)) * (DPParameters(0, 0) + DPParameters(0, 2) *
                                      (Math.E ^ (-(Length - DPParameters(0, 1)) / DPParameters(0, 3))))
                            Else
                                ' The power law falls with length (exponent −1.855) and rises with
                                ' flow (exponent 1.8), so halving the flow cuts the drop by a
                                ' factor of about 3.5.
                                dL = DPParameters(1, 0) * cOptions.LengthNInt ^ -DPParameters(1, 1) * (dVAir * 3.6) ^
                                     DPParameters(1, 2)
                            End If

                        ' DID-E combines the spigot velocity w, from the spigot diameter, with the
                        ' nozzle velocity w0, from the effective nozzle area, in a quadratic fit.
                        Case "DID-E"
                            Dim Luk As Double = dVAir * 3.6
                            Dim di_Luk As Double = di_T

                            ' dAeffNozzles gives nominal nozzle count times single nozzle area in
                            ' m².
                            Dim An As Double = dAeffNozzles(cOptions)

                            ' Nozzle velocity in m/s: m³/h divided by area and by 3600.
                            Dim w0 As Double = Luk / An / 3600

                            ' Spigot velocity in m/s through a circle with the spigot diameter
                            ' given in mm.
                            Dim w As Double = Luk / 3600 / (Math.PI / 4 * (di_Luk / 1000) ^ 2)

                            ' Weighted squared velocities times 0.6, minus a small offset; at very
                            ' low flow the result can fall below zero.
                            dL = (1.58 * w ^ 2 + 1.164 * w0 ^ 2) * 0.6 - 0.175

                        ' DID-R uses a two-parameter power law, coefficient and exponent in m³/h,
                        ' from a table keyed by series and nozzle type.
                        Case "DID-R" 'Siehe Kapitel 8 WA Formel Seite 78
                            Dim DPParameters As Double() = AirWaterSystemsDataProvider.DPParameters(cOptions.Serie, cOptions.NozzleType)
                            dL = DPParameters(0) * (dVAir * 3.6) ^ DPParameters(1)

                        Case "DID300"
                            ' DID300 rises with the square of the flow and falls with total nozzle
                            ' size expressed as nominal count times di², raised to 1.722.
                            dL = 144500 * dVAir ^ 2 *
                                 (1 / (AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                      cOptions.NozzleType) * di ^ 2)) ^ 1.722

                        ' DID612 follows the same shape as DID300 with a larger coefficient and
                        ' exponent, and it is further divided by spigot diameter^0.6.
                        Case "DID612"
                            dL = 9423902.2 * dVAir ^ 2 * (1 / di_T ^ 0.6) *
                                 (1 / (AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                      cOptions.NozzleType) * di ^ 2)) ^
                                 1.91662

                        ' Unlike DID-E, here w0 is the spigot velocity and w the nozzle velocity;
                        ' both are in m/s.
                        Case "DID312"
                            Dim Luk As Double = dVAir * 3.6
                            Dim di_Luk As Double = di_T
                            Dim Ad As Double
                            ' Dividing by d², by π and multiplying by 4 equals dividing by the
                            ' circle area πd²/4, then /3600 converts m³/h to m³/s.
                            Dim w0 As Double = Luk / (di_Luk / 1000) ^ 2 / Math.PI * 4 / 3600

                            ' Total nozzle area in m²: nominal count times the single nozzle area
                            ' from di in mm.
                            Ad = AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                cOptions.NozzleType) * (di / 1000) ^ 2 * Math.PI / 4
                            Dim w As Double = Luk / Ad / 3600
                            ' DID312 adds a positive offset, unlike DID-E and DID604, which
                            ' subtract one.
                            dL = (5.002 * w0 ^ 2 + 0.946 * w ^ 2) * 0.6 + 0.225

                        ' DID632 repeats the DID312 computation with different velocity weights
                        ' and offset; the two must be changed together if the geometry handling
                        ' changes.
                        Case "DID632"
                            Dim Luk As Double = dVAir * 3.6
                            Dim di_Luk As Double = di_T
                            Dim Ad As Double
                            Dim w0 As Double = Luk / (di_Luk / 1000) ^ 2 / Math.PI * 4 / 3600

                            Ad = AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                cOptions.NozzleType) * (di / 1000) ^ 2 * Math.PI / 4
                            Dim w As Double = Luk / Ad / 3600
                            dL = (1.241 * w0 ^ 2 + 1.108 * w ^ 2) * 0.6 + 0.437

                        ' DID300B and DID600B-L share a loss coefficient m that depends on nozzle
                        ' type and length; a nozzle type outside K, Z, M and G leaves m at 0 and
                        ' the drop at 0.
                        Case "DID300B", "DID600B-L"
                            Dim m As Double

                            ' Each nozzle type has its own power law in length; for K at 1200 m =
                            ' 0.5504·1200^0.0966 ≈ 1.09.
                            If cOptions.NozzleType = "K" Then
                                m = 0.5504 * Length ^ 0.0966
                            End If
                            If cOptions.NozzleType = "Z" Then
                                m = 0.5588 * Length ^ 0.0996
                            End If
                            If cOptions.NozzleType = "M" Then
                                m = 0.621 * Length ^ 0.0933
                            End If
                            If cOptions.NozzleType = "G" Then
                                m = 0.6504 * Length ^ 0.0949
                            End If

                            ' Total nozzle area in m² from the nominal nozzle count and di in mm.
                            Dim Ad As Double = AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                              cOptions.NozzleType) * (di / 1000) ^ 2 * Math.PI / 4
                            ' Nozzle velocity in m/s; ×3.6 followed by /3600 is the same as
                            ' dividing l/s by 1000.
                            Dim w As Double = dVAir * 3.6 / 3600 / Ad

                            ' Only the nozzle dynamic pressure counts here: m·w²·0.6, with no
                            ' spigot term and no offset.
                            dL = m * w ^ 2 * 0.6

                        ' DID600B uses exactly the same coefficients and formula as the DID300B
                        ' group above, so an edit to one must be repeated in the other.
                        Case "DID600B"
                            Dim m As Double

                            If cOptions.NozzleType = "K" Then
                                m = 0.5504 * Length ^ 0.0966
                            End If
                            If cOptions.NozzleType = "Z" Then
                                m = 0.5588 * Length ^ 0.0996
                            End If
                            If cOptions.NozzleType = "M" Then
                                m = 0.621 * Length ^ 0.0933
                            End If
                            If cOptions.NozzleType = "G" Then
                                m = 0.6504 * Length ^ 0.0949
                            End If

                            Dim Ad As Double = AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                              cOptions.NozzleType) * (di / 1000) ^ 2 * Math.PI / 4
                            Dim w As Double = dVAir * 3.6 / 3600 / Ad

                            dL = m * w ^ 2 * 0.6

                        ' IDH adds a spigot term 1/(aT²·(di_T/1000)^4) and a nozzle term scaled by
                        ' 1/nozzles², both multiplied by the squared flow in m³/h; a nozzle count
                        ' of 0 makes the drop infinite.
                        Case "IDH"
                            dL = (dVAir * 3.6) ^ 2 / 13323966 *
                                 (1 / (aT ^ 2 * (di_T / 1000) ^ 4) + 279282 / nozzles ^ 2)

                        ' QLI uses the nozzle velocity and a second squared velocity through a
                        ' fixed cross-section constant, weights both, then subtracts an offset.
                        Case "QLI"
                            ' ×3.6/3.6/1000 leaves the flow in m³/s, so w is the nozzle velocity
                            ' in m/s through the total nozzle area.
                            Dim w As Double = dVAir * 3.6 / 3.6 / 1000 / (nozzles * (di / 1000) ^ 2 * Math.PI / 4)

                            dL = (1.107 * w ^ 2 + 3.798 * (dVAir * 3.6 / 3600 / 0.007853981633974483) ^ 2) * 0.6 - 1.364

                            ' Nozzle type M adds 6 % to the QLI drop.
                            If cOptions.NozzleType = "M" Then
                                dL *= 1.06
                            End If

                        ' TDE uses a nozzle-diameter and length dependent flow coefficient for the
                        ' first term and a spigot term for the second; both are squared ratios of
                        ' flow in m³/h.
                        Case "TDE"
                            Dim aTPL As Double = cOptions.LengthNInt
                            Dim Luk As Double = dVAir * 3.6
                            Dim ATDE As Double = di_T

                            ' The denominator grows linearly with length, with slope
                            ' 0.000372·di^1.933576, plus an offset linear in di, so longer units
                            ' have a smaller first term.
                            dL = (Luk / (0.000372 * di ^ 1.933576 * aTPL + (-0.032825 * di + 0.129925))) ^ 2
                            ' The spigot contribution is weighted by 0.6 and uses di_T in mm
                            ' converted to metres.
                            dL += 0.6 * (Luk / (2827.4333882308138 * (ATDE / 1000) ^ 2)) ^ 2

                        ' BID builds the nozzle outlet velocity from the nozzle area and the
                        ' spigot velocity from the spigot diameter, then applies three fixed
                        ' coefficients Z0 to Z2.
                        Case "BID"
                            Dim nozzleCount As Double = nozzles   'Anzahl Düsen

                            ' Total nozzle cross-section in m²: single area from di in mm times
                            ' the count.
                            Dim Ad As Double = (di / 1000) ^ 2 * Math.PI / 4 * nozzleCount  'Querschnitt Düsen

                            Dim wD As Double
                            Dim Luk As Double = dVAir * 3.6
                            ' Nozzle outlet velocity in m/s: m³/h divided by area and by 3600.
                            wD = Luk / Ad / 3600   'Ausblasgeschwindigkeit Düsen

                            ' The +2 added here is removed again inside the area term below, so
                            ' the spigot area uses di_T itself.
                            Dim di_Luk As Double = di_T + 2
                            Dim Z2 As Double = 1.201212607
                            Dim Z1 As Double = 1.187463615
                            Dim Z0 As Double = 0.141725849

                            ' Z1 weights the squared spigot velocity, Z2 the squared nozzle
                            ' velocity; the sum is turned into pressure with 0.6 and the constant
                            ' Z0 is added.
                            dL = (Z1 * (Luk / 3600 / (Math.PI / 4 * ((di_Luk - 2) / 1000) ^ 2)) ^ 2 +
                                  Z2 * wD ^ 2) * 0.6 + Z0

                    End Select
            End Select

            ' Returns the accumulated value; unmatched series give 0.
            AirPressureDrop = dL
        End Get
    End Property

    ''' <summary>
    ''' Temperature difference of the jet at penetration height H1. Every formula uses the distance
    ''' dDistA/2 + dDistH1 and scales with a mean coil or supply temperature difference. Series
    ''' without a case here (PKV, IDH, QLI, BID) fall through and return the Double default 0; DID-E
    ''' returns NaN.
    ''' </summary>
    Public ReadOnly Property AirTemperatureDiffH1(ByVal dDistA As Double, ByVal dDistH1 As Double,
                                                  ByVal dDTRoomWaterAverage As Double, ByVal dDT As Double,
                                                  ByVal dVAir As Double,
                                                  ByVal dQTotal As Double,
                                                  ByVal cOptions As OrderCodeOptions) As Double
        Get
            ' Most cases combine a mean body-to-room temperature difference with a distance decay
            ' of the form (√area / distance)^k; the coefficients differ by series.
            Select Case cOptions.Serie
                ' TDE uses its mean temperature difference, a diameter dependent factor and the
                ' square root of √Vna over the distance.
                Case "TDE"
                    Dim Vna, deltaTMittelKoerper, faktor As Double

                    'Strömungsquerschnitt
                    Vna = dAeffNozzles(cOptions)

                    ' Weighted mean of the water-to-room and supply differences: ((8.2 − di/2 −
                    ' 1)·(−avg) − dDT)/(8.2 − di/2). With di 4, avg −8 and dDT −2: (5.2·8 + 2)/6.2
                    ' ≈ 7.03. A diameter of 16.4 would make the denominator 0.
                    deltaTMittelKoerper = (((8.2 - 0.5 * dNozzleDi(cOptions) - 1) * -dDTRoomWaterAverage) - dDT) /
                                          (8.2 - 0.5 * dNozzleDi(cOptions))

                    ' Quadratic correction in nozzle diameter; di 4 gives −0.2033 − 0.3952 +
                    ' 2.3170 ≈ 1.718.
                    faktor = -0.012708 * dNozzleDi(cOptions) ^ 2 - 0.098806 * dNozzleDi(cOptions) + 2.316997

                    ' Same expression as the TDE case of AirTemperatureDiffL but with the extra
                    ' factor 0.5 and the halved room distance.
                    AirTemperatureDiffH1 =
                        -Math.Sqrt(Math.Sqrt(Vna) / (dDistA / 2 + dDistH1)) * deltaTMittelKoerper * faktor * 0.5

                ' DID604 takes the nozzle diameter m and nozzle count from the same Choose mapping
                ' as AirPressureDrop (Z, M, G → 3.4, 4.2, 5.8 mm; 600 → 76 and 1200 → 124
                ' nozzles).
                Case "DID604"
                    Dim m As Double
                    Dim Hexa_A As Double

                    ' Here m holds the nozzle diameter in mm, which is used both in the area and
                    ' as a power-law base below.
                    m = CDbl(VBLang.Choose(
                        CInt(
                            Array.IndexOf(Of String)({"", "Z", "M", "G"},
                                                     cOptions.NozzleType)), 3.4, 4.2, 5.8))

                    ' Total nozzle area in m²: single nozzle area times the count chosen by
                    ' nominal length.
                    Hexa_A = Math.PI / 4 * (m / 1000) ^ 2 * CInt(
                        VBLang.Choose(
                            CInt(
                                Array.IndexOf(Of Integer)(
                                    {0, 600, 1200},
                                    cOptions.LengthNInt)), 76, 124))

                    ' Half of (avg − dDT), scaled by 36.376·m^−0.9168 and by √area divided by the
                    ' distance; the leading minus flips the sign to the convention of the other
                    ' cases.
                    AirTemperatureDiffH1 =
                        -(-dDT + dDTRoomWaterAverage) / 2 * 36.376 * m ^ -0.9168 * Math.Sqrt(Hexa_A) / (dDistA / 2 + dDistH1)

                ' DID312 scales directly with dDT, a nozzle-diameter power law and the fourth-root
                ' style distance decay, weighted by 0.15 (0.5 in AirTemperatureDiffL).
                Case "DID312"
                    Dim Aeff As Double = dAeffNozzles(cOptions)
                    Dim di As Double = dNozzleDi(cOptions)

                    ' Math.Sqrt(Math.Sqrt(Aeff)/dist) gives (√Aeff/dist)^0.5, the decay law shared
                    ' by most series.
                    AirTemperatureDiffH1 =
                        dDT * 2.966 * di ^ -0.5314 * Math.Sqrt(Math.Sqrt(Aeff) / (dDistA / 2 + dDistH1)) * 0.15

                ' DID632 uses the common mean body temperature difference with a diameter power
                ' law 7.6331·di^−0.9456, weighted by 0.4.
                Case "DID632"
                    Dim deltaTMittelKoerper, Vna As Double
                    Dim di As Double = dNozzleDi(cOptions)

                    deltaTMittelKoerper = (((8.2 - 0.5 * di - 1) * -dDTRoomWaterAverage) - dDT) /
                                          (8.2 - 0.5 * di)

                    Vna = dAeffNozzles(cOptions)

                    ' A larger nozzle diameter lowers the result through the negative exponent;
                    ' the 0.4 weight is absent from the matching AirTemperatureDiffL case.
                    AirTemperatureDiffH1 =
                        7.6331 * di ^ -0.9456 * Math.Sqrt(Math.Sqrt(Vna) / (dDistA / 2 + dDistH1)) *
                        deltaTMittelKoerper * 0.4

                ' The four B-type and DID300 series share one formula; deltaTMitte is declared but
                ' the result uses only the body difference and the area.
                Case "DID300", "DID300B", "DID600B", "DID600B-L"
                    Dim deltaTMittelKoerper, deltaTMitte, Vna As Double
                    Dim di As Double = dNozzleDi(cOptions)

                    deltaTMittelKoerper = (((8.2 - 0.5 * di - 1) * -dDTRoomWaterAverage) - dDT) /
                                          (8.2 - 0.5 * di)

                    Vna = dAeffNozzles(cOptions)

                    ' −0.4·0.5 = −0.2 times the decay term times the body difference;
                    ' AirTemperatureDiffL uses −1.6·0.5 for the same group.
                    AirTemperatureDiffH1 = -0.4 * Math.Sqrt(Math.Sqrt(Vna) / (dDistA / 2 + dDistH1)) * 0.5 *
                                           deltaTMittelKoerper

                ' DID612 derives a temperature difference from the total heat over air flow,
                ' nozzle diameter and 1.2, then applies a length-based decay.
                Case "DID612"
                    Dim di As Double = dNozzleDi(cOptions)
                    Dim L As Double = cOptions.LengthNInt
                    Dim deltaT As Double

                    ' A zero air flow or diameter makes this division infinite, and the result
                    ' follows.
                    deltaT = dQTotal / (dVAir * di * 1.2)

                    ' (0.00005·L)^0.5 stands in the place of the area root; for L 1200 it is √0.06
                    ' ≈ 0.245.
                    AirTemperatureDiffH1 =
                        0.241 * deltaT * ((0.00005 * L) ^ 0.5 / (dDistA / 2 + dDistH1)) ^ 0.5

                ' DID-R scales the supply difference dDT with (√Aeff/distance)^0.66.
                Case "DID-R"
                    Dim Aeff As Double = dAeffNozzles(cOptions)

                    ' The exponent 0.66 here is steeper than the 0.5 used by most other series.
                    AirTemperatureDiffH1 = -dDT * 1.234 * (Aeff ^ 0.5 / (dDistA / 2 + dDistH1)) ^ 0.66

                ' AKV uses the common mean body temperature difference with a fixed constant
                ' 0.00234 where other series put the effective nozzle area.
                Case "AKV"
                    Dim deltaTMittelKoerper As Double
                    Dim di As Double = dNozzleDi(cOptions)

                    deltaTMittelKoerper = (((8.2 - 0.5 * di - 1) * -dDTRoomWaterAverage) - dDT) /
                                          (8.2 - 0.5 * di)

                    ' −0.95 times the body difference times (√0.00234/distance)^0.5.
                    AirTemperatureDiffH1 = -0.95 * deltaTMittelKoerper * (0.00234 ^ 0.5 / (dDistA / 2 + dDistH1)) ^ 0.5

                ' DID-E has no H1 model; NaN lets callers tell "not available" apart from a real
                ' zero.
                Case "DID-E"
                    ' NaN propagates through any later arithmetic, so callers have to test for it
                    ' before combining results.
                    AirTemperatureDiffH1 = Double.NaN
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Temperature difference of the jet at horizontal distance: each case uses dist = dDistH1 +
    ''' dDistX. Compared with AirTemperatureDiffH1 it adds QLI and BID, gives DID-E a real formula
    ''' and drops the halved room distance. Series without a case (PKV, IDH) return 0.
    ''' </summary>
    Public ReadOnly Property AirTemperatureDiffL(ByVal dVAirValue As Double, ByVal dDistH1 As Double,
                                                 ByVal dDistX As Double, ByVal dQAir As Double,
                                                 ByVal dQWater As Double, ByVal dDTRoomWaterAverage As Double,
                                                 ByVal dDT As Double,
                                                 ByVal dTAirRoom As Double,
                                                 ByVal cOptions As OrderCodeOptions) As Double
        Get
            ' Branches match AirTemperatureDiffH1 for most series but with different weights; each
            ' branch computes its own distance sum.
            Select Case cOptions.Serie
                ' TDE: same mean body difference and diameter factor as in H1, without the 0.5
                ' weight.
                Case "TDE"
                    Dim Vna As Double
                    Vna = dAeffNozzles(cOptions)
                    Dim dist As Double = dDistH1 + dDistX
                    Dim deltaTMittelKoerper, faktor As Double

                    deltaTMittelKoerper = (((8.2 - 0.5 * dNozzleDi(cOptions) - 1) * -dDTRoomWaterAverage) - dDT) /
                                          (8.2 - 0.5 * dNozzleDi(cOptions))
                    faktor = -0.012708 * dNozzleDi(cOptions) ^ 2 - 0.098806 * dNozzleDi(cOptions) + 2.316997

                    ' Negative sign with a positive factor gives a result opposite in sign to
                    ' deltaTMittelKoerper.
                    AirTemperatureDiffL = -Math.Sqrt(Math.Sqrt(Vna) / dist) * deltaTMittelKoerper * faktor

                ' DID604 repeats the nozzle diameter and count mapping used elsewhere (Z, M, G →
                ' 3.4, 4.2, 5.8 mm; 600 → 76, 1200 → 124 nozzles).
                Case "DID604"
                    Dim m As Double
                    Dim Hexa_A As Double
                    Dim Am As Double

                    m = CDbl(VBLang.Choose(
                        CInt(
                            Array.IndexOf(Of String)({"", "Z", "M", "G"},
                                                     cOptions.NozzleType)), 3.4, 4.2, 5.8))

                    Hexa_A = Math.PI / 4 * (m / 1000) ^ 2 * CInt(
                        VBLang.Choose(
                            CInt(
                                Array.IndexOf(Of Integer)(
                                    {0, 600, 1200},
                                    cOptions.LengthNInt)), 76, 124))

                    Am = dVAirValue / 1000 / Hexa_A

                    ' Same as the H1 case but divided by the full distance dDistH1 + dDistX
                    ' instead of dDistA/2 + dDistH1.
                    AirTemperatureDiffL = -(-dDT + dDTRoomWaterAverage) / 2 * 36.376 * m ^ -0.9168 * Math.Sqrt(Hexa_A) /
                                          (dDistH1 + dDistX)

                ' DID312: weight 0.5 here against 0.15 at H1; the remaining terms are identical.
                Case "DID312"
                    Dim Aeff As Double = dAeffNozzles(cOptions)
                    Dim dist As Double
                    Dim di As Double = dNozzleDi(cOptions)
                    dist = dDistH1 + dDistX

                    ' A larger distance lowers the value as dist^−0.5.
                    AirTemperatureDiffL = dDT * 2.966 * di ^ -0.5314 *
                                          Math.Sqrt(Math.Sqrt(Aeff) / dist) * 0.5

                ' DID632 returns directly from inside the Select with the same expression as at
                ' H1, without the 0.4 weight.
                Case "DID632"
                    Dim deltaTMittelKoerper, Vna, dist As Double
                    Dim di As Double = dNozzleDi(cOptions)

                    deltaTMittelKoerper = (((8.2 - 0.5 * di - 1) * -dDTRoomWaterAverage) - dDT) /
                                          (8.2 - 0.5 * di)
                    Vna = dAeffNozzles(cOptions)
                    dist = dDistH1 + dDistX

                    ' Return ends the getter immediately, which for a property is equivalent to
                    ' assigning and falling out of the Select.
                    Return 7.6331 * di ^ -0.9456 * Math.Sqrt(Math.Sqrt(Vna) / dist) * deltaTMittelKoerper

                ' B-type group: −1.6·0.5 = −0.8 times the decay and the body difference, four
                ' times the H1 weight.
                Case "DID300", "DID300B", "DID600B", "DID600B-L"
                    Dim deltaTMittelKoerper As Double = (((8.2 - 0.5 * dNozzleDi(cOptions) - 1) * -dDTRoomWaterAverage) - dDT) /
                                                        (8.2 - 0.5 * dNozzleDi(cOptions))
                    Dim Vna As Double = dAeffNozzles(cOptions)
                    Dim dist As Double = dDistH1 + dDistX

                    ' With Vna 5e-4 m² and a distance of 2 m, √(√5e-4/2) ≈ 0.106, so the result is
                    ' about −0.085·deltaTMittelKoerper.
                    AirTemperatureDiffL = -1.6 * Math.Sqrt(Math.Sqrt(Vna) / dist) * deltaTMittelKoerper * 0.5

                ' DID612 uses water plus air heat over air flow·di·1.2 and a stronger weight of
                ' 0.964 instead of 0.241.
                Case "DID612"
                    Dim L, deltaT, dist As Double
                    Dim di As Double = dNozzleDi(cOptions)
                    L = cOptions.LengthNInt

                    ' The sum dQWater + dQAir replaces the single total heat used in the H1 case.
                    deltaT = (dQWater + dQAir) / (dVAirValue * di * 1.2)
                    dist = dDistH1 + dDistX

                    ' (0.00005·L)^0.5/dist raised to 0.5 gives the same length-based decay as at
                    ' H1.
                    AirTemperatureDiffL = 0.964 * deltaT * ((0.00005 * L) ^ 0.5 / dist) ^ 0.5

                ' DID-E builds an Archimedes-number style ratio (g·√A·temperature difference /
                ' (absolute temperature·w0²)) and scales dDT with the square root of that ratio
                ' over the distance.
                Case "DID-E"
                    Dim di, Aeff, w0, dTAirSupply, dTRoom, dAr, dist As Double
                    Dim fCoil As Double = 1

                    ' Coil type 320 reduces the result to 72 %; every other coil type keeps factor
                    ' 1.
                    If cOptions.CoilType = "320" Then
                        fCoil = 0.72
                    End If

                    di = dNozzleDi(cOptions)
                    Aeff = dAeffNozzles(cOptions)
                    ' Nozzle velocity in m/s from l/s: /1000 for m³/s, divided by the area in m².
                    w0 = dVAirValue / Aeff / 1000
                    ' The supply temperature is room plus the supply difference, so dTRoom −
                    ' dTAirSupply equals −dDT.
                    dTAirSupply = dTAirRoom + dDT
                    dTRoom = dTAirRoom

                    ' A log-diameter factor weights the water-to-room difference against the
                    ' supply difference; the denominator uses 273 + room temperature as the
                    ' absolute temperature. A negative ratio makes Math.Sqrt below return NaN.
                    dAr = 9.81 * Math.Sqrt(Aeff) *
                          ((-1.8314 * Math.Log(di / 1000) - 6.9871 - 1) * -dDTRoomWaterAverage + (dTRoom - dTAirSupply)) /
                          ((273 + dTRoom) * (-1.8314 * Math.Log(di / 1000) - 6.9871) * w0 ^ 2)
                    dist = dDistH1 + dDistX

                    ' The quadratic in Aeff scales the jet; for Aeff 5e-4 it is −0.61 + 4.72 +
                    ' 82.5 ≈ 86.6.
                    AirTemperatureDiffL = -dDT * (-2448583 * Aeff ^ 2 + 9437 * Aeff + 82.5) * Math.Sqrt(dAr / dist) * fCoil

                ' DID-R: same law as at H1 but with the distance dDistX + dDistH1.
                Case "DID-R"
                    Dim Aeff As Double
                    Aeff = dAeffNozzles(cOptions)

                    ' An exponent of 0.66 on the area-root-to-distance ratio: doubling the
                    ' distance lowers the value by about 37 %.
                    AirTemperatureDiffL = -dDT * 1.234 * (Aeff ^ 0.5 / (dDistX + dDistH1)) ^ 0.66

                ' AKV uses the fixed constant 0.00234 in the decay and the common mean body
                ' difference.
                Case "AKV"
                    Dim deltaTMittelKoerper As Double
                    Dim dNozzleDiameter As Double = dNozzleDi(cOptions)
                    Dim dist As Double = dDistH1 + dDistX

                    deltaTMittelKoerper = (((8.2 - 0.5 * dNozzleDiameter - 1) * -dDTRoomWaterAverage) - dDT) /
                                          (8.2 - 0.5 * dNozzleDiameter)

                    ' Same expression as at H1 with the full distance.
                    AirTemperatureDiffL = -0.95 * deltaTMittelKoerper * (0.00234 ^ 0.5 / dist) ^ 0.5

                ' QLI derives the supply temperature difference from AirTemperatureDiffSupply and
                ' applies a length-based power decay in the distance.
                Case "QLI"
                    Dim L As Double = cOptions.LengthNInt
                    Dim X As Double = dDistX
                    ' The supply difference depends on flow, water heat, dDT and nozzle type; an
                    ' unlisted nozzle type there makes the result non-finite.
                    Dim dTSupply As Double = AirTemperatureDiffSupply(dVAirValue, dQWater, dDT, cOptions.NozzleType)

                    ' For L 1200 and X 2: √(1.2·0.275) ≈ 0.574, /2 = 0.287, ^0.602 ≈ 0.472, so the
                    ' result is 0.236·dTSupply. dDistH1 is not used in this branch.
                    AirTemperatureDiffL = 0.5 * (Math.Sqrt(L / 1000 * 0.275) / X) ^ 0.602 * dTSupply

                ' BID mixes the water heat into the induced air by a per-nozzle-type induction
                ' coefficient, then applies the same decay law as QLI.
                Case "BID"
                    Dim VAs, VAd, t, dist As Double
                    ' The coefficient table is rebuilt on every call; a nozzle type not among M,
                    ' G, U and 2U makes the dictionary indexer throw KeyNotFoundException.
                    Dim KoeffMaxLuft As New Dictionary(Of String, Double)

                    KoeffMaxLuft.Add("M", 6.5)
                    KoeffMaxLuft.Add("G", 4.2)
                    KoeffMaxLuft.Add("U", 3)
                    KoeffMaxLuft.Add("2U", 3)

                    VAs = dVAirValue * 3.6
                    ' The water heat is negated here, whereas AirTemperatureDiffSupply uses
                    ' dQWater unchanged, so the two give opposite signs for the heat term.
                    VAd = -dQWater
                    dist = dDistH1 + dDistX

                    ' (VAs·K − VAs) cancels, leaving (dQWater/0.336 + VAs·dDT)/(VAs·K). With 50
                    ' l/s (VAs 180), dQWater −300, dDT −5 and K 6.5: (−892.9 − 900)/1170 ≈ −1.53.
                    t = ((VAs * KoeffMaxLuft(cOptions.NozzleType) - VAs) * -VAd /
                         (0.336 * (VAs * KoeffMaxLuft(cOptions.NozzleType) - VAs)) + VAs * dDT) /
                        VAs / KoeffMaxLuft(cOptions.NozzleType)

                    ' Decay uses the full distance and the nominal length as
                    ' (√(L/1000·0.275)/dist)^0.602, weighted by 0.5.
                    AirTemperatureDiffL = 0.5 * (Math.Sqrt(cOptions.LengthNInt / 1000 * 0.275) / dist) ^ 0.602 * t
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Ermittelt den DeltaT der Zuluft des Gerätes
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property AirTemperatureDiffSupply(ByVal dVAirValue As Double,
                                                      ByVal dQWater As Double, ByVal dDT As Double,
                                                      ByVal sNozzleType As String) As Double
        Get
            ' Induction ratio Am per nozzle type: K 5.5, Z 5.0, M 4.5, G 3.5, X 3.0. Any other
            ' type, U included, leaves Am at 0, and the final division then gives a non-finite
            ' Double rather than an exception.
            Dim Am As Double

            ' The If blocks are independent rather than ElseIf; since the types are distinct
            ' strings, at most one of them assigns.
            If sNozzleType = "K" Then
                Am = 5.5
            End If

            If sNozzleType = "Z" Then
                Am = 5.0
            End If

            If sNozzleType = "M" Then
                Am = 4.5
            End If

            If sNozzleType = "G" Then
                Am = 3.5
            End If

            If sNozzleType = "X" Then
                Am = 3.0
            End If

            ' VAs is air flow in m³/h; VAd carries the water heat with its sign unchanged.
            Dim VAs, VAd As Double
            VAs = dVAirValue * 3.6
            VAd = dQWater

            ' Algebraically (−VAd/0.336 + VAs·dDT)/(VAs·Am). With VAs 180, dQWater 300, dDT −5 and
            ' Am 4.5: (−892.9 − 900)/810 ≈ −2.21. A zero air flow makes the division non-finite.
            Return ((VAs * Am - VAs) * -VAd / (0.336 * (VAs * Am - VAs)) + VAs * dDT) / VAs / Am
        End Get
    End Property

    ''' <summary>
    ''' Public entry for the effective nozzle velocity used in checks and reports; it only forwards
    ''' to dvEffectivNozzle.
    ''' </summary>
    Public ReadOnly Property AirVelocityEff(ByVal nCH As eCoolHeat, ByVal dVAirValue As Double,
                                            ByVal cOptions As OrderCodeOptions) As Double
        Get
            ' The mode matters here because dvEffectivNozzle reads nozzle data for the State of
            ' nCH and the coil pipes.
            AirVelocityEff = dvEffectivNozzle(nCH, dVAirValue, cOptions)
        End Get
    End Property

    'Hier wird die Austrittsgeschwindigkeit an Eindringtiefe H1 in [m/s] kalkuliert
    Public ReadOnly Property AirVelocityH1(ByVal dVAirValue As Double, ByVal dDistA As Double,
                                           ByVal dDistH1 As Double,
                                           ByVal cOptions As OrderCodeOptions) As Double
        Get
            ' Velocity at penetration height H1. Most series compute a near-field velocity term
            ' over the halved room distance dDistA/2, raise it to 1.184 and divide by dDistH1.
            ' Unlisted series return 0 and DID-E returns NaN.
            Select Case cOptions.Serie
                Case "TDE"
                    Dim eta, Vna As Double

                    Dim di As Double = dNozzleDi(cOptions)

                    ' Strömungsquerschnitt
                    Vna = dAeffNozzles(cOptions)

                    Dim L As Double = CDbl(
                        AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType, cOptions.NozzleType))

                    ' Efficiency-like quadratic in nozzle diameter; di 4 gives −0.155 + 0.472 −
                    ' 0.066 ≈ 0.250.
                    eta = -0.009718 * di ^ 2 + 0.117914 * di - 0.066024
                    ' The nozzle outlet velocity (m³/h over Vna over 3600) times eta and the decay
                    ' term is raised to 1.184, then multiplied by 0.48·2/dDistH1.
                    AirVelocityH1 = (dVAirValue * 3.6 / Vna / 3600 * eta * Math.Sqrt(Math.Sqrt(Vna) / (dDistA / 2))) ^ 1.184 *
                                    0.48 / dDistH1 * 2

                ' DID604 reuses the nozzle diameter and count mapping, then chooses coefficients
                ' by length.
                Case "DID604"
                    Dim m As Double
                    Dim Hexa_A, v As Double

                    m = CDbl(VBLang.Choose(
                        CInt(
                            Array.IndexOf(Of String)({"", "Z", "M", "G"},
                                                     cOptions.NozzleType)), 3.4, 4.2, 5.8))

                    Hexa_A = Math.PI / 4 * (m / 1000) ^ 2 * CInt(
                        VBLang.Choose(
                            CInt(
                                Array.IndexOf(Of Integer)(
                                    {0, 600, 1200},
                                    cOptions.LengthNInt)), 76, 124))

                    ' Mean nozzle outlet velocity in m/s from l/s.
                    v = dVAirValue / 1000 / Hexa_A

                    ' Only lengths 600 and 1200 assign a value; any other length leaves the result
                    ' at 0.
                    Select Case cOptions.LengthNInt
                        Case 600
                            AirVelocityH1 = 0.48 / dDistH1 * (v * (0.1152 * m + 0.5671) * Math.Sqrt(Hexa_A) /
                                                              (dDistA / 2)) ^ 1.184

                        Case 1200
                            AirVelocityH1 = 0.48 / dDistH1 * (v * (0.0808 * m + 0.4272) * Math.Sqrt(Hexa_A) /
                                                              (dDistA / 2)) ^ 1.184
                    End Select

                ' DID312: nozzle outlet velocity times 0.0776·di^0.673 and the decay, raised to
                ' 1.184.
                Case "DID312"
                    Dim v As Double = dVAirValue * 3.6
                    Dim di As Double = dNozzleDi(cOptions)
                    Dim Aeff As Double = dAeffNozzles(cOptions)

                    ' Increasing dDistA lowers the velocity as (dDistA/2)^(−0.25·1.184).
                    AirVelocityH1 = (v / Aeff / 3600 * 0.0776 * di ^ 0.673 * Math.Sqrt(Math.Sqrt(Aeff) / (dDistA / 2))) ^
                                    1.184 / dDistH1 * 0.48

                ' DID632 uses the same scheme with coefficients 0.0936 and 0.4775 and a leading
                ' 0.6 instead of 0.48.
                Case "DID632"
                    Dim Luk As Double = dVAirValue * 3.6
                    Dim di As Double = dNozzleDi(cOptions)
                    Dim Vna As Double = dAeffNozzles(cOptions)
                    Dim w0 As Double

                    w0 = Luk / Vna / 3600
                    ' w0 is computed above, but the formula repeats the same quotient inline as
                    ' Luk/3600/Vna.
                    AirVelocityH1 = 0.6 / dDistH1 *
                                    (Luk / 3600 / Vna * 0.0936 * di ^ 0.4775 * Math.Sqrt(Math.Sqrt(Vna) / (dDistA / 2))) ^ 1.184

                ' DID300 uses a diameter power law and an area power law Vna^0.75, with the flow
                ' in m³/h.
                Case "DID300"
                    Dim Vna, di, Luk As Double

                    di = dNozzleDi(cOptions)
                    Vna = dAeffNozzles(cOptions)
                    Luk = dVAirValue * 3.6

                    ' Factor 0.55; the bracket scales flow/1000 by 0.28 and divides by Vna^0.75
                    ' and √(dDistA/2).
                    AirVelocityH1 =
                        0.166 * di ^ 0.919 * 0.55 * (0.28 * Luk / 1000 / Vna ^ 0.75 / (dDistA / 2) ^ 0.5) ^ 1.184 / dDistH1

                ' The B-type series pass dVAirValue in l/s without ×3.6 and weight by 0.9 instead
                ' of 0.55.
                Case "DID300B", "DID600B", "DID600B-L"
                    Dim Vna, di As Double
                    di = dNozzleDi(cOptions)
                    Vna = dAeffNozzles(cOptions)

                    ' The result scales with di^0.919 and inversely with dDistH1.
                    AirVelocityH1 =
                        0.166 * di ^ 0.919 * 0.9 * (0.28 * dVAirValue / 1000 / Vna ^ 0.75 / (dDistA / 2) ^ 0.5) ^ 1.184 / dDistH1

                ' DID612 uses length in place of the nozzle area, through (0.00005·L)^0.76.
                Case "DID612"
                    Dim L As Double
                    Dim di As Double = dNozzleDi(cOptions)
                    L = cOptions.LengthNInt

                    ' Flow/1000 times di over the length term and the root of the halved distance,
                    ' raised to 1.184, times 0.396/dDistH1.
                    AirVelocityH1 =
                        0.396 * (0.001 * dVAirValue * di / (0.00005 * L) ^ 0.76 / (dDistA / 2) ^ 0.5) ^ 1.184 / dDistH1

                ' DID-R: power law in m³/h over Vna^0.67 and dDistA^0.66, with dDistA not halved
                ' here.
                Case "DID-R"
                    Dim Vna As Double = dAeffNozzles(cOptions)
                    Dim Luk As Double = dVAirValue * 3.6

                    ' The small coefficient 0.00001101 balances the large base: 180 m³/h over
                    ' Vna^0.67 gives a bracket in the thousands.
                    AirVelocityH1 = 0.00001101 / dDistH1 * (Luk / (Vna ^ 0.67 * dDistA ^ 0.66)) ^ 1.184

                ' AKV: flow per metre of length and a fixed area constant in the decay.
                Case "AKV"
                    Dim L As Double = cOptions.LengthNInt
                    Dim Luk As Double = dVAirValue * 3.6

                    ' (L/1000) converts the nominal length to metres, so the bracket holds m³/h
                    ' per metre.
                    AirVelocityH1 =
                        0.0106 / dDistH1 *
                        (Luk / (L / 1000) * (0.00234 ^ 0.5 / dDistA) ^ 0.5) ^ 1.184

                ' DID-E has no H1 velocity model; NaN marks that.
                Case "DID-E"
                    AirVelocityH1 = Double.NaN

            End Select
        End Get
    End Property

    ''' <summary>
    ''' Jet velocity at horizontal distance dDistH1 + dDistX, one law per series. QLI and BID build
    ''' on the supply velocity of AirVelocitySupply instead of nozzle geometry. Unlisted series
    ''' return 0.
    ''' </summary>
    Public ReadOnly Property AirVelocityL(ByVal dVAirValue As Double, ByVal dDistH1 As Double,
                                          ByVal dDistX As Double,
                                          ByVal cOptions As OrderCodeOptions) As Double
        Get
            ' Each case turns the air flow into an outlet velocity and multiplies it by a distance
            ' decay; the decay exponents differ between series.
            Select Case cOptions.Serie
                Case "TDE"
                    Dim Luk As Double = dVAirValue * 3.6
                    Dim etaSumme As Double
                    Dim Vna As Double = dAeffNozzles(cOptions)
                    ' Nozzle outlet velocity in m/s from m³/h.
                    Dim w0 As Double = Luk / Vna / 3600

                    ' Same efficiency quadratic as TDE at H1, so with di 4 the factor is about
                    ' 0.250.
                    etaSumme = -0.009718 * dNozzleDi(cOptions) ^ 2 + 0.117914 * dNozzleDi(cOptions) - 0.066024
                    Dim dist As Double = dDistH1 + dDistX
                    ' The velocity falls as dist^−0.5 with the fourth root of Vna as length scale.
                    AirVelocityL = w0 * etaSumme * Math.Sqrt(Math.Sqrt(Vna) / dist)

                ' DID604: velocity at distance uses the length-dependent slope in m; other lengths
                ' leave 0.
                Case "DID604"
                    Dim m As Double
                    Dim Hexa_A, v As Double

                    m = CDbl(VBLang.Choose(
                        CInt(
                            Array.IndexOf(Of String)({"", "Z", "M", "G"},
                                                     cOptions.NozzleType)), 3.4, 4.2, 5.8))

                    Hexa_A = Math.PI / 4 * (m / 1000) ^ 2 * CInt(
                        VBLang.Choose(
                            CInt(
                                Array.IndexOf(Of Integer)(
                                    {0, 600, 1200},
                                    cOptions.LengthNInt)), 76, 124))

                    v = dVAirValue / 1000 / Hexa_A

                    ' Only 600 and 1200 are handled; other lengths return 0.
                    Select Case cOptions.LengthNInt
                        Case 600
                            AirVelocityL = v * (0.1152 * m + 0.5671) * Math.Sqrt(Hexa_A) / (dDistX + dDistH1)

                        Case 1200
                            AirVelocityL = v * (0.0808 * m + 0.4272) * Math.Sqrt(Hexa_A) / (dDistX + dDistH1)
                    End Select

                ' DID312: nozzle outlet velocity times 0.0776·di^0.673 and the decay, without the
                ' 1.184 power used at H1.
                Case "DID312"
                    Dim v As Double = dVAirValue * 3.6
                    Dim di As Double = dNozzleDi(cOptions)
                    Dim Vna As Double = dAeffNozzles(cOptions)

                    ' Vna is the total effective nozzle area in m²; flow here is in m³/h, so /3600
                    ' gives m/s.
                    AirVelocityL = v / Vna / 3600 * 0.0776 * di ^ 0.673 * Math.Sqrt(Math.Sqrt(Vna) / (dDistH1 + dDistX))

                ' DID632: the same form with coefficients 0.0936 and 0.4775.
                Case "DID632"
                    Dim Luk As Double = dVAirValue * 3.6
                    Dim di As Double = dNozzleDi(cOptions)
                    Dim Vna As Double = dAeffNozzles(cOptions)
                    Dim dist As Double = dDistH1 + dDistX
                    Dim w0 As Double

                    w0 = Luk / Vna / 3600

                    ' The inline quotient equals w0, the nozzle outlet velocity.
                    AirVelocityL = Luk / 3600 / Vna * 0.0936 * di ^ 0.4775 * Math.Sqrt(Math.Sqrt(Vna) / dist)

                ' DID300 and the B-type series share one law in l/s: 0.28·flow/1000 over Vna^0.75
                ' and √dist.
                Case "DID300", "DID300B", "DID600B", "DID600B-L"
                    Dim Luk As Double
                    Dim Vna As Double = dAeffNozzles(cOptions)
                    Luk = dVAirValue
                    Dim dist As Double = dDistH1 + dDistX

                    ' With 50 l/s, Vna 5e-4 and dist 2: 0.014/(0.00335·1.414) ≈ 2.95 m/s.
                    AirVelocityL = 0.28 * Luk / 1000 / Vna ^ 0.75 / dist ^ 0.5

                ' DID612: length-based form with (0.00005·L)^0.76 standing in for the area.
                Case "DID612"
                    Dim L, dist As Double
                    Dim di As Double = dNozzleDi(cOptions)
                    L = cOptions.LengthNInt
                    dist = dDistH1 + dDistX

                    ' Grows linearly with air flow and diameter, falls with √dist.
                    AirVelocityL = 0.001 * dVAirValue * di / (0.00005 * L) ^ 0.76 / dist ^ 0.5

                ' DID-E: outlet velocity times 1.319·Vna^0.2585 and the decay.
                Case "DID-E"
                    Dim Luk As Double = dVAirValue
                    Dim Vna As Double = dAeffNozzles(cOptions)
                    ' l/s over m² over 1000 gives m/s.
                    Dim w0 As Double = Luk / Vna / 1000
                    Dim dist As Double = dDistH1 + dDistX

                    ' The area enters twice: once in the power factor and once as the decay length
                    ' scale.
                    AirVelocityL = w0 * 1.319 * Vna ^ 0.2585 * Math.Sqrt(Math.Sqrt(Vna) / dist)

                    ' Coil type 320 raises the DID-E velocity by 5 %.
                    If cOptions.CoilType = "320" Then
                        AirVelocityL *= 1.05
                    End If

                ' DID-R: closed power law in m³/h over the area and distance powers.
                Case "DID-R"
                    Dim Luk As Double = dVAirValue
                    Dim Vna As Double = dAeffNozzles(cOptions)
                    Dim L As Double = dDistH1 + dDistX   'Länge von der Düse bis A

                    ' Luk·3.6 converts to m³/h; the constant 13091 scales it to the final
                    ' velocity.
                    AirVelocityL = Luk * 3.6 / (13091 * Vna ^ 0.67 * L ^ 0.66)

                ' AKV: flow per metre of length times 0.0332 and the fixed-area decay.
                Case "AKV"
                    Dim Luk As Double
                    Dim L As Double = cOptions.LengthNInt
                    Luk = dVAirValue
                    Dim dist As Double = dDistH1 + dDistX

                    ' With 50 l/s and length 1200: 180/1.2 = 150 m³/h per metre, times 0.0332 and
                    ' the decay.
                    AirVelocityL = 0.0332 * (Luk * 3.6 / (L / 1000)) * (0.00234 ^ 0.5 / dist) ^ 0.5

                ' QLI: the velocity falls linearly with distance from 1.8 times the supply
                ' velocity.
                Case "QLI"
                    Dim L As Double = cOptions.LengthNInt
                    Dim X As Double
                    Dim iaustritt As Double

                    ' A NaN distance is replaced by 2, so callers can omit dDistX; dDistH1 is not
                    ' used in this branch.
                    If Double.IsNaN(dDistX) Then
                        X = 2
                    Else
                        X = dDistX
                    End If

                    ' Supply velocity from air flow, nozzle type and length; an unlisted nozzle
                    ' type gives 0 there.
                    iaustritt = AirVelocitySupply(dVAirValue, cOptions)

                    ' For L 1200 and X 2: 1.8 − 0.28·2/0.574 ≈ 0.825 times the supply velocity;
                    ' beyond about X 3.7 the factor becomes negative.
                    AirVelocityL = (-0.28 * X / Math.Sqrt(L / 1000 * 0.275) + 1.8) * iaustritt

                ' BID: a supply-like velocity from the induction coefficient and length, with a
                ' power decay of 0.819.
                Case "BID"
                    ' Same per-call coefficient table as in AirTemperatureDiffL; an unknown nozzle
                    ' type throws.
                    Dim KoeffMaxLuft As New Dictionary(Of String, Double)

                    KoeffMaxLuft.Add("M", 6.5)
                    KoeffMaxLuft.Add("G", 4.2)
                    KoeffMaxLuft.Add("U", 3)
                    KoeffMaxLuft.Add("2U", 3)

                    ' The length string is converted with CDbl, so a non-numeric LengthN throws
                    ' InvalidCastException.
                    Dim LBID As Double = CDbl(cOptions.LengthN)
                    Dim dKoeff As Double = KoeffMaxLuft(cOptions.NozzleType)
                    Dim VAs As Double = dVAirValue * 3.6
                    Dim dist As Double = dDistH1 + dDistX
                    ' Flow times induction coefficient over 3600·L/1000·0.275; this matches
                    ' AirVelocitySupply with the BID coefficient.
                    Dim t As Double = VAs * dKoeff / (3600 * LBID / 1000 * 0.275)

                    ' Decay (√(L/1000·0.275)/dist)^0.819 weighted by 1.6.
                    AirVelocityL = 1.6 * (Math.Sqrt(LBID / 1000 * 0.275) / dist) ^ 0.819 * t
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Supply velocity in proportion to air flow and an induction ratio per nozzle type, spread
    ''' over the nominal length times 0.275. Example with 50 l/s, M (4.5) and length 1200:
    ''' 180·4.5/(3600·1.2·0.275) = 810/1188 ≈ 0.68.
    ''' </summary>
    Public ReadOnly Property AirVelocitySupply(ByVal dVAirValue As Double, ByVal cOptions As OrderCodeOptions) _
        As Double
        Get
            ' Am stays 0 for nozzle types not listed, so the velocity is 0 for them.
            Dim Am As Double

            If cOptions.NozzleType = "K" Then
                Am = 5.5
            End If

            If cOptions.NozzleType = "Z" Then
                Am = 5.0
            End If

            If cOptions.NozzleType = "M" Then
                Am = 4.5
            End If

            If cOptions.NozzleType = "G" Then
                Am = 3.5
            End If

            If cOptions.NozzleType = "X" Then
                Am = 3.0
            End If

            ' U shares the ratio 3.0 with X; AirTemperatureDiffSupply has no U entry.
            If cOptions.NozzleType = "U" Then
                Am = 3.0
            End If

            ' A length of 0 makes the denominator 0 and the result infinite or NaN.
            Return dVAirValue * 3.6 * Am / (3600 * cOptions.LengthNInt / 1000 * 0.275)
        End Get
    End Property

    ''' <summary>
    ''' Water-side pressure drop. DID604 uses power laws in water flow by length, pipe count and
    ''' mode. The other series compute a Reynolds number, choose laminar or turbulent pipe friction
    ''' and add the coil and connection losses through Formulas, or for PKV use explicit Darcy
    ''' formulas. The result is the summed loss divided by 1000.
    ''' </summary>
    Public ReadOnly Property DPWater(ByVal cOptions As OrderCodeOptions, ByVal nCH As eCoolHeat,
                                     ByVal dTWater As Double, ByVal dVWaterIn As Double, ByVal dTWaterReturn As Double, ByVal dTAir As Double) As Double
        Get
            ' DID604 is the only series handled without Reynolds number or pipe geometry.
            Select Case cOptions.Serie

                ' Coefficients differ by nominal length; lengths other than 600 and 1200 return 0.
                Case "DID604"
                    ' Within each length the first matching Select Case True branch wins; pipe
                    ' counts other than "2" and "4" assign nothing and return 0.
                    Select Case cOptions.LengthNInt
                        Case 600
                            ' Four-pipe units have separate cooling and heating coils, so the mode
                            ' picks the curve.
                            Select Case True
                                Case (cOptions.CoilPipes = "4" And nCH = eCoolHeat.Cool)
                                    DPWater = 0.0002098 * dVWaterIn ^ 1.7960276
                                Case (cOptions.CoilPipes = "4" And nCH = eCoolHeat.Heat)
                                    DPWater = 0.000137 * dVWaterIn ^ 1.879652
                                Case (cOptions.CoilPipes = "2")
                                    ' Two-pipe units share one coil, so the temperature decides:
                                    ' water colder than air uses the cooling curve, otherwise the
                                    ' heating curve.
                                    If dTWater < dTAir Then
                                        DPWater = 0.00025 * dVWaterIn ^ 1.785749
                                    Else
                                        DPWater = 0.000137 * dVWaterIn ^ 1.879652
                                    End If
                            End Select

                        Case 1200
                            Select Case True
                                Case (cOptions.CoilPipes = "4" And nCH = eCoolHeat.Cool)
                                    DPWater = 0.0001907 * dVWaterIn ^ 1.8472642
                                Case (cOptions.CoilPipes = "4" And nCH = eCoolHeat.Heat)
                                    DPWater = 0.000198 * dVWaterIn ^ 1.858008
                                Case (cOptions.CoilPipes = "2")
                                    If dTWater < dTAir Then
                                        DPWater = 0.000476 * dVWaterIn ^ 1.716595
                                    Else
                                        DPWater = 0.000198 * dVWaterIn ^ 1.858008
                                    End If
                            End Select
                    End Select

                ' General route: mode-dependent pipe state, Reynolds number, pipe count, loss
                ' coefficients and diameters, then the laminar or turbulent formula.
                Case Else
                    Dim iRe As Double
                    Dim zhf, lWaterLeitung As Double
                    Dim n, nk, nSp As Double
                    Dim diR, dL0 As Double
                    Dim cFaktor As Double
                    Dim nCoolHeat As eOperationPipes

                    ' State maps mode and pipe count to C2, H2, C4 or H4; the data tables are
                    ' keyed by that state.
                    nCoolHeat = State(nCH, cOptions.CoilPipes)

                    'Reynoldzahl
                    iRe = Re(cOptions, nCH, dTWater, dVWaterIn, dTWaterReturn)

                    'Anzahl der möglichen Rohre eines Registers
                    Select Case cOptions.Serie
                        ' PKV has no pipe-count table; the count comes from geometry.
                        Case "PKV"
                            ' 40 is deducted from the nominal length before the pipe count is
                            ' computed.
                            Dim dLength As Double = cOptions.LengthNInt - 40
                            Dim dPipeDistance As Double = AirWaterSystemsDataProvider.CoilCopperPipeDistanceT(cOptions.Serie, cOptions.CoilType)
                            Dim dDistanceX As Double = AirWaterSystemsDataProvider.CoilDistanceX(cOptions.Serie, cOptions.CoilType)
                            Dim dDistanceY As Double = AirWaterSystemsDataProvider.CoilDistanceY(cOptions.Serie, cOptions.CoilType)
                            ' Pipes that fit along the usable length: (length − X − Y)/pitch + 1,
                            ' rounded half to even by Math.Round. Example: 1240 gives 1200; with X
                            ' and Y 50 and pitch 100: 1100/100 + 1 = 12.
                            n = Math.Round((dLength - dDistanceX - dDistanceY) / dPipeDistance + 1, 0)

                        ' A two-pipe DID-E uses the C2 tables in both modes, and the switched
                        ' state also feeds the later PipeZeta and connection lookups.
                        Case "DID-E"
                            If IsTwoPipeDIDE(cOptions) Then
                                nCoolHeat = eOperationPipes.C2
                            End If
                            ' Pipe count from the provider for the series, coil type and state.
                            n = AirWaterSystemsDataProvider.PipeCount(cOptions.Serie, cOptions.CoilType, nCoolHeat)
                        Case Else
                            n = AirWaterSystemsDataProvider.PipeCount(cOptions.Serie, cOptions.CoilType, nCoolHeat)
                    End Select

                    'Spaltzahl der Rohre eines Registers
                    nSp = AirWaterSystemsDataProvider.PipeZeta(cOptions.Serie, cOptions.CoilType, nCoolHeat)

                    'Innendurchmesser der Rohre eines Registers
                    diR = AirWaterSystemsDataProvider.PipeDiameterInside(cOptions.Serie, cOptions.CoilType)

                    'Länge-Abzug eines Rohres eines Registers
                    dL0 = AirWaterSystemsDataProvider.PipeLenghtOffset(cOptions.Serie, cOptions.CoilType)

                    ' nk is the total of the bend and gap loss coefficients that the friction
                    ' formulas add to the straight-pipe loss.
                    Select Case cOptions.Serie
                        ' DID632 counts one bend loss per pipe.
                        Case "DID632"
                            nk = AirWaterSystemsDataProvider.ZetaPerBend(cOptions.Serie, cOptions.CoilType) * n
                        ' DID312 heating, in two- or four-pipe form, counts one bend per pipe;
                        ' every other DID312 state uses a fixed count of 7.
                        Case "DID312"
                            If cOptions.CoilPipes = "4" And nCH = eCoolHeat.Heat Then
                                nk = AirWaterSystemsDataProvider.ZetaPerBend(cOptions.Serie, cOptions.CoilType) * n
                            ElseIf cOptions.CoilPipes = "2" And nCH = eCoolHeat.Heat Then
                                nk = AirWaterSystemsDataProvider.ZetaPerBend(cOptions.Serie, cOptions.CoilType) * n
                            Else
                                ' Covers DID312 cooling, where the table pipe count is not used
                                ' for the bends.
                                nk = AirWaterSystemsDataProvider.ZetaPerBend(cOptions.Serie, cOptions.CoilType) * 7
                            End If
                        ' Default: two bends for each pipe after the first, plus nSp; n 12 gives
                        ' 22 bend losses plus nSp.
                        Case Else
                            nk = AirWaterSystemsDataProvider.ZetaPerBend(cOptions.Serie, cOptions.CoilType) * (n - 1) * 2 + nSp
                    End Select

                    'Spaltzahl des Anschlusses eines Registers
                    Dim aT As Double

                    ' A provider nozzle-type count above −1 selects this general coil and
                    ' connection calculation and leaves the property early; otherwise execution
                    ' continues to the PKV block below.
                    If AirWaterSystemsDataProvider.NozzlesTypeCount(cOptions.Serie) > -1 Then
                        Dim countRegister As Integer

                        ' Number of parallel registers the water flow is split across, looked up
                        ' for the current state.
                        countRegister =
                            AirWaterSystemsDataProvider.CoilAmount(cOptions.Serie, cOptions.CoilType, State(nCH, cOptions.CoilPipes))

                        Dim nSpA, ZK_A As Double
                        ' Index 0 holds the flow through the coil pipes, index 1 the flow through
                        ' the connection pipes.
                        Dim votWater(1) As Double
                        Dim dDeltaTWater, lA As Double
                        Dim diA As Double
                        Dim dLA As Double

                        'Temperaturunterschied
                        dDeltaTWater = dTWater - dTWaterReturn

                        'Spaltzahl der Anschlussrohre eines Registers
                        nSpA = AirWaterSystemsDataProvider.ConnectionCount(cOptions.Serie, cOptions.CoilType, nCoolHeat)

                        'Spaltzahl eines Anschlussrohres eines Registers
                        aT = AirWaterSystemsDataProvider.ConnectionZeta(cOptions.Serie, cOptions.CoilType, nCoolHeat)

                        'Innendurchmesser des Anschlusses
                        diA = AirWaterSystemsDataProvider.ConnectionDiameterInside(cOptions.Serie, cOptions.CoilType)

                        ' How the flow splits and which connection geometry applies differs by
                        ' series.
                        Select Case cOptions.Serie
                            ' IDH splits the water over 3·CoilAmount1 circuits in both the coil
                            ' and the connection pipes.
                            Case "IDH"
                                countRegister = cOptions.CoilAmount1
                                ' Example: 600 l/h with CoilAmount1 2 gives 100 l/h per circuit.
                                votWater(0) = dVWaterIn / (3 * countRegister)
                                votWater(1) = dVWaterIn / (3 * countRegister)
                                dLA = 0

                                lA = AirWaterSystemsDataProvider.ConnectionLenght(cOptions.Serie, cOptions.CoilType) / 1000 * 2
                                ZK_A = AirWaterSystemsDataProvider.ZetaPerConnection(cOptions.Serie, cOptions.CoilType) * nSpA + aT

                            ' DID312 heating with four pipes sends the full flow through the coil,
                            ' with a short 0.046 m connection of coil diameter; other DID312
                            ' states halve the coil flow.
                            Case "DID312"
                                If nCH = eCoolHeat.Heat And cOptions.CoilPipes = "4" Then
                                    votWater(0) = dVWaterIn
                                    lA = 0.046
                                    ' The connection diameter is replaced by the coil inner
                                    ' diameter for this state.
                                    diA = diR
                                Else
                                    votWater(0) = dVWaterIn / 2
                                    lA = AirWaterSystemsDataProvider.ConnectionLenght(cOptions.Serie, cOptions.CoilType) / 1000 / 2
                                End If

                                ' Both DID312 variants send the full flow through the connection
                                ' and add 0.05 to the pipe length.
                                votWater(1) = dVWaterIn
                                dLA = 0.05
                                ZK_A = aT

                            ' DID-E splits the coil flow by register count, sends the full flow
                            ' through the connection, and sets the length deduction to 68
                            ' regardless of the provider value.
                            Case "DID-E"
                                votWater(0) = dVWaterIn / countRegister
                                votWater(1) = dVWaterIn
                                dLA = 0.08

                                lA = AirWaterSystemsDataProvider.ConnectionLenght(cOptions.Serie, cOptions.CoilType) / 1000 / 2
                                ZK_A = aT
                                ' Overrides the provider's PipeLenghtOffset for DID-E before the
                                ' coil length is computed below.
                                dL0 = 68

                            ' Default: the flow is split evenly by register count and the
                            ' connection length is twice the table value in metres.
                            Case Else
                                votWater(0) = dVWaterIn / countRegister
                                votWater(1) = dVWaterIn / countRegister
                                ' No extra length is added for these series.
                                dLA = 0

                                lA = AirWaterSystemsDataProvider.ConnectionLenght(cOptions.Serie, cOptions.CoilType) / 1000 * 2
                                ZK_A = AirWaterSystemsDataProvider.ZetaPerConnection(cOptions.Serie, cOptions.CoilType) * nSpA + aT
                        End Select

                        'Gesamtlänge eines Rohres für Hauptrohr
                        lWaterLeitung = (cOptions.LengthNInt - dL0) / 1000 * n + dLA

                        ' Coil pipe length in metres is ((LengthNInt − dL0)/1000)·n + dLA; with
                        ' 1200, 100, 8 pipes and 0.05 that is 8.85 m. Reynolds numbers below 1200
                        ' use the laminar formula and higher values the turbulent one.
                        If iRe < 1200 Then
                            ' Evaluated at the mean water temperature dTWater − Δ/2, the average
                            ' of flow and return; 16 and 18 give 17.
                            zhf = Formulas.DPlamW(diR / 1000, lWaterLeitung, votWater(0), dTWater - dDeltaTWater / 2, nk, 0)

                            'Druckverlust für Anschlussrohr
                            zhf += Formulas.DPlamW(diA / 1000, lA, votWater(1), dTWater - dDeltaTWater / 2, ZK_A, 0)
                        Else
                            ' Turbulent branch with the same arguments as the laminar one, so only
                            ' the friction law changes.
                            zhf = Formulas.DPturbW(diR / 1000, lWaterLeitung, votWater(0), dTWater - dDeltaTWater / 2, nk, 0)

                            'Druckverlust für Anschlussrohr
                            zhf += Formulas.DPturbW(diA / 1000, lA, votWater(1), dTWater - dDeltaTWater / 2, ZK_A, 0)
                        End If

                        ' The coil and connection losses are summed, then divided by 1000.
                        DPWater = zhf / 1000
                        ' Leaves here so that the PKV block below runs only for series whose
                        ' nozzle-type count is −1.
                        Exit Property

                    End If

                    ' Explicit Darcy route; only PKV is handled, so any other series reaching this
                    ' point returns 0.
                    Select Case cOptions.Serie
                        ' PKV uses Length1 instead of the nominal length for the pipe run.
                        Case "PKV"
                            'Gesamtlänge eines Rohres für Hauptrohr
                            lWaterLeitung = (CInt(cOptions.Length1) - dL0) / 1000 * n

                            ' Water density at the mean of flow and return temperature.
                            Dim dpWaterSp As Double = Formulas.RhoW((dTWater + dTWaterReturn) / 2)

                            ' Pipe velocity in m/s, treating the flow as l/h: /3600/1000 gives
                            ' m³/s, divided by the circular pipe area.
                            cFaktor = dVWaterIn / 3600 / 1000 / ((diR / 1000) ^ 2 * Math.PI / 4)

                            ' The laminar limit is 2320 here, while the provider route above
                            ' switches at 1200.
                            If iRe < 2320 Then
                                ' Laminar friction factor 64/Re times length over diameter, plus
                                ' the local losses, times ρ/2·v².
                                zhf = (64 / iRe * lWaterLeitung / (diR / 1000) + nk) * dpWaterSp / 2 * cFaktor ^ 2
                            Else
                                ' Turbulent friction with the Blasius form 0.3164/Re^0.25.
                                zhf = (0.3164 / iRe ^ 0.25 * lWaterLeitung / (diR / 1000) + nk) * dpWaterSp / 2 *
                                      cFaktor ^ 2
                            End If

                            ' Scaled by 1000 like the provider route.
                            DPWater = zhf / 1000
                    End Select
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Mean water temperature minus room temperature; 16/18 °C water in a 26 °C room gives −9.
    ''' Negative means the water is colder than the room.
    ''' </summary>
    Public ReadOnly Property DTRoomWaterAverageDTConst(ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dTWaterReturn As Double) As Double
        Get
            Return (dTWater + dTWaterReturn) / 2 - dTAirRoom
        End Get
    End Property

    ''' <summary>
    ''' Mean water-to-room temperature difference when the water flow is fixed. PKV solves its
    ''' nonlinear output law by bisection. The other series use a closed form in which the mean
    ''' difference equals the inlet difference reduced by half of the water's temperature change.
    ''' </summary>
    Public ReadOnly Property DTRoomWaterAverageVwConst(ByVal cOptions As OrderCodeOptions, ByVal nCH As eCoolHeat, ByVal dDistanceZ As Double, ByVal dVAir As Double, ByVal dTAirSupply As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWater As Double) As Double
        Get
            ' PKV's output grows as ΔT^1.3, so no closed form exists and the root is found
            ' numerically.
            If cOptions.Serie = "PKV" Then
                Dim dDTmittel As Double
                Dim Vw, DQdpt, Qslb, Tm, Qr, dL0 As Double

                ' Despite its name, dL0 holds the active length: Length1 minus the pipe length
                ' offset.
                dL0 = CInt(cOptions.Length1) - AirWaterSystemsDataProvider.PipeLenghtOffset(cOptions.Serie, cOptions.CoilType)

                Vw = dVWater
                ' Base output per unit, which depends on the flow through the Reynolds correction
                ' in fC43.
                DQdpt = fC43(cOptions, dDistanceZ, dTWater, dVWater)

                'Bereich und Prozedur
                Qslb = 0
                ' The bisection brackets the mean difference between 0 and 50 K; Qslb is the lower
                ' bound.
                Dim top As Double = 50
                ' Room minus supply water temperature; the root is sought only when the room is
                ' warmer.
                Tm = dTAirRoom - dTWater

                ' Water at or above room temperature skips the loop and returns 0.
                If Tm > 0 Then
                    ' The loop has no iteration limit; it stops only on the 0.1 % tolerance, which
                    ' the halving of the bracket reaches for roots inside the bracket.
                    Do
                        ' Midpoint of the current bracket.
                        dDTmittel = (Qslb + top) / 2
                        ' Inlet difference implied by a mean difference: the mean plus half the
                        ' water rise (1800 = 3600/2) produced by the output at that mean.
                        Qr = dDTmittel + (dDTmittel / 10) ^ 1.3 * (dL0 / 1000) * (DQdpt * 1800 / (Vw * 4186))

                        ' Relative error against the target inlet difference below 0.1 % ends the
                        ' search.
                        If Math.Abs((Tm - Qr) / Tm) < 0.001 Then
                            Exit Do
                        End If

                        ' The implied inlet difference rises with the mean, so overshooting lowers
                        ' the upper bound.
                        If Qr > Tm Then
                            top = dDTmittel
                        Else
                            Qslb = dDTmittel
                        End If
                    Loop

                    ' Negated so the result follows the water-minus-room sign of the other series.
                    DTRoomWaterAverageVwConst = -dDTmittel
                Else
                    DTRoomWaterAverageVwConst = 0
                End If
            Else
                ' Closed-form route: loads nozzle coefficients a, b and di for the current state,
                ' the register count, the length offset and the correction factor.
                Dim CoilAmount As Integer
                Dim di, dCorrectionFactor, Vw, Length, VLu, Tm, Tw, Qdpt, dV_Re, Kx, dL0, nozzleA, nozzleB As Double

                ' The pipe state string selects the nozzle parameter row, so cooling and heating
                ' can differ.
                Dim nozzleParameters As AirWaterSystemsDataProvider.NozzleData =
                    AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                     State(nCH, cOptions.CoilPipes).ToString())
                di = nozzleParameters.di
                ' Register count for IDH's formula.
                CoilAmount = AirWaterSystemsDataProvider.CoilAmount(cOptions.Serie, cOptions.CoilType, State(nCH, cOptions.CoilPipes))
                ' LengthN is a string converted with CDbl.
                Length = CDbl(cOptions.LengthN)
                Vw = dVWater
                VLu = dVAir * 3.6
                Tm = dTAirRoom
                Tw = dTWater
                nozzleA = nozzleParameters.a
                nozzleB = nozzleParameters.b
                dL0 = AirWaterSystemsDataProvider.PipeLenghtOffset(cOptions.Serie, cOptions.CoilType)
                ' Provider correction factor; the DID612, DID-E and BID branches below adjust or
                ' replace it.
                dCorrectionFactor = AirWaterSystemsDataProvider.CorrectionFactor(cOptions.Serie, cOptions.CoilType,
                                                                                     State(nCH, cOptions.CoilPipes))
                ' Coil characteristic at the given water flow, one factor of the heat transfer
                ' coefficient.
                Qdpt = fWater(cOptions, nCH, Vw)

                ' Each case evaluates (Tw − Tm)/(1 + K/(2C)), where K is the series heat transfer
                ' per kelvin and C = Vw·4186/3600 is the water heat capacity flow. Example: K 20
                ' and Vw 200 give C ≈ 232.6, so 16/26 °C yields −10/1.043 ≈ −9.59.
                Select Case cOptions.Serie
                    ' AKV: transfer per metre is a·ln(flow per metre) + b, times the active length
                    ' in metres.
                    Case "AKV"
                        DTRoomWaterAverageVwConst = (Tw - Tm) / (1 + (nozzleA * Math.Log(VLu / ((Length - dL0) / 1000)) + nozzleB) *
                                                                 ((Length - dL0) / 1000) * Qdpt * 3600 / (Vw * 4186 * 2))

                    ' DID-R: a·flow^b times the coil factor, with 1800 standing for 3600/2.
                    Case "DID-R"
                        ' No length term enters the DID-R transfer.
                        DTRoomWaterAverageVwConst = (Tw - Tm) / (1 + nozzleA * VLu ^ nozzleB * Qdpt * 1800 / (4186 * Vw))

                    ' DID300: a·flow^b·length^(1−b); Qdpt is not part of this denominator.
                    Case "DID300"
                        DTRoomWaterAverageVwConst = (Tw - Tm) / (1 + nozzleA * VLu ^ nozzleB * (Length / 1000) ^ (1 - nozzleB) *
                                                                 1800 / (4186 * Vw))

                    ' DID612 uses the DID300 law and replaces the correction factor by length.
                    Case "DID612"
                        ' Units longer than 2100 get 0.9, the others 1, which overrides the
                        ' provider factor.
                        If cOptions.LengthNInt > 2100 Then
                            dCorrectionFactor = 0.9
                        Else
                            dCorrectionFactor = 1
                        End If

                        DTRoomWaterAverageVwConst = (Tw - Tm) / (1 + nozzleA * VLu ^ nozzleB * (Length / 1000) ^ (1 - nozzleB) *
                                                                 1800 / (4186 * Vw)) * dCorrectionFactor

                    ' The B-types, DID312, DID632 and TDE use a·ln(flow per metre) − b, with the
                    ' opposite sign on b to AKV.
                    Case "DID300B", "DID600B", "DID600B-L", "DID312", "DID632", "TDE"
                        DTRoomWaterAverageVwConst = (Tw - Tm) / (1 + (nozzleA * Math.Log(VLu / ((Length - dL0) / 1000)) - nozzleB) *
                                                                 ((Length - dL0) / 1000) * Qdpt * 3600 / (4186 * Vw * 2))

                    ' IDH divides the flow per register, then multiplies by the register count,
                    ' the coil factor and the correction factor.
                    Case "IDH"
                        DTRoomWaterAverageVwConst = (Tw - Tm) / (1 + nozzleA * (VLu / CoilAmount / ((Length - dL0) / 1000)) ^ nozzleB *
                                                                 ((Length - dL0) / 1000) * CoilAmount * Qdpt * dCorrectionFactor *
                                                                 3600 / (Vw * 4186 * 2))

                    ' QLI: quadratic in flow per metre with di-dependent coefficients; the
                    ' correction factor divides the water term.
                    Case "QLI"
                        ' Coil type N has no formula and returns 0.
                        Select Case cOptions.CoilType
                            Case "N"

                            ' H1 coefficients; H2 below has the same form with other values.
                            Case "H1"
                                dV_Re = VLu / (Length / 1000)
                                DTRoomWaterAverageVwConst =
                                    (Tw - Tm) / (1 + ((-0.000354 * di ^ 2 + 0.005853 * di - 0.026822) * dV_Re ^ 2 +
                                                      (0.007323 * di ^ 2 - 0.289552 * di + 2.506056) * dV_Re) *
                                                 (Length / 1000) * Qdpt * 3600 / (Vw * 4186 * 2 / dCorrectionFactor))

                            Case "H2"
                                dV_Re = VLu / (Length / 1000)
                                DTRoomWaterAverageVwConst =
                                    (Tw - Tm) / (1 + ((-0.000196 * di ^ 2 + 0.002837 * di - 0.012035) * dV_Re ^ 2 +
                                                      (0.021368 * di ^ 2 - 0.34746 * di + 1.955723) * dV_Re) *
                                                 (Length / 1000) * Qdpt * 3600 / (Vw * 4186 * 2 / dCorrectionFactor))
                        End Select

                    ' DID-E replaces the provider length offset and coefficient with
                    ' per-nozzle-type values for each mode.
                    Case "DID-E"
                        Select Case nCH
                            Case eCoolHeat.Cool
                                ' IndexOf with the empty first entry maps Z, M, G, U and 2U to 1
                                ' to 5 for Choose.
                                Kx = CDbl(VBLang.Choose(
                                    CInt(
                                        Array.IndexOf(Of String)(
                                            {"", "Z", "M", "G", "U", "2U"},
                                            cOptions.NozzleType)), 50.219, 50.0, 47.74, 39.834, 42.824))
                                ' dL0 here is the constant subtracted from Kx·ln(...), not a
                                ' length.
                                dL0 = CDbl(VBLang.Choose(
                                    CInt(
                                        Array.IndexOf(Of String)(
                                            {"", "Z", "M", "G", "U", "2U"},
                                            cOptions.NozzleType)), 142.05, 143.0, 137.825, 117.631, 156.478))
                            Case eCoolHeat.Heat
                                Kx = CDbl(VBLang.Choose(
                                    CInt(
                                        Array.IndexOf(Of String)(
                                            {"", "Z", "M", "G", "U", "2U"},
                                            cOptions.NozzleType)), 30.634, 30.5, 29.122, 24.299, 26.123))
                                dL0 = CDbl(VBLang.Choose(
                                    CInt(
                                        Array.IndexOf(Of String)(
                                            {"", "Z", "M", "G", "U", "2U"},
                                            cOptions.NozzleType)), 86.651, 87.23, 84.073, 71.755, 95.452))
                        End Select

                        ' Coil 256 has factor 1 in both modes; coil 320 has 1.13 when cooling and
                        ' 1.08 when heating. Other coil types keep the provider value.
                        If cOptions.CoilType = "256" And nCH = eCoolHeat.Cool Then
                            dCorrectionFactor = 1
                        End If

                        If cOptions.CoilType = "256" And nCH = eCoolHeat.Heat Then
                            dCorrectionFactor = 1
                        End If

                        If cOptions.CoilType = "320" And nCH = eCoolHeat.Cool Then
                            dCorrectionFactor = 1.13
                        End If

                        If cOptions.CoilType = "320" And nCH = eCoolHeat.Heat Then
                            dCorrectionFactor = 1.08
                        End If

                        ' Transfer per metre is Kx·ln(flow per metre) − dL0 over the full length;
                        ' /2 gives half the water change.
                        DTRoomWaterAverageVwConst = (Tw - Tm) / (1 + (Kx * Math.Log(VLu / (Length / 1000)) - dL0) *
                                                                 (Length / 1000) * 1 * Qdpt * dCorrectionFactor / 4186 / Vw * 3600 / 2)

                    ' BID uses a diameter and flow-per-metre power law; 2U nozzles reduce the
                    ' correction factor by state.
                    Case "BID"
                        ' For 2U: C2 ×0.62, C4 ×0.7, H2 and H4 ×0.6.
                        If cOptions.NozzleType = "2U" Then
                            Select Case State(nCH, cOptions.CoilPipes)
                                Case eOperationPipes.C2
                                    dCorrectionFactor *= 0.62
                                Case eOperationPipes.C4
                                    dCorrectionFactor *= 0.7
                                Case eOperationPipes.H2
                                    dCorrectionFactor *= 0.6
                                Case eOperationPipes.H4
                                    dCorrectionFactor *= 0.6
                            End Select
                        End If

                        ' 17·di^−0.9776·(flow per metre)^(0.5526·di^0.12)·length in metres·Qdpt,
                        ' times the factor, over water capacity ×2.
                        DTRoomWaterAverageVwConst =
                            (Tw - Tm) / (1 + dCorrectionFactor * (17 * di ^ -0.9776 * (VLu / (Length / 1000)) ^ (0.5526 * di ^ 0.12) *
                                                                  Length / 1000 * Qdpt) / (4186 * Vw) * 3600 / 2)
                End Select
            End If
        End Get
    End Property

    'Ausblastemperatur der Unit
    Public ReadOnly Property QAir(ByVal cOptions As OrderCodeOptions, ByVal dVAir As Double, ByVal dTAir As Double,
                                  ByVal dTAirRoom As Double) _
        As Double
        Get
            ' Air-side heat. DID604 multiplies the flow by 1.2 and 1004 directly; the other series
            ' take the negated Formulas.dQluft.
            Select Case cOptions.Serie
                Case "DID604"
                    ' l/s ×1.2/1000 is mass flow in kg/s and ×1004 gives W/K; 50 l/s with 4 K
                    ' gives 60.24·4 ≈ 241.
                    QAir = dVAir * 1.2 * 1004 / 1000 * (dTAir - dTAirRoom)

                Case Else
                    ' Flow in m³/h; the sign is flipped so the result agrees with the DID604 case.
                    QAir = -Formulas.dQluft(dVAir * 3.6, dTAir, dTAirRoom)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Water-side heat for a fixed water temperature difference. It first solves the water flow
    ''' with VWater, evaluates the coil characteristic there, takes the mean difference from flow
    ''' and return, then applies the series transfer law. PKV goes through CalcQVWater instead.
    ''' </summary>
    Public ReadOnly Property QWaterDTConst(ByVal cOptions As OrderCodeOptions, ByVal nCH As eCoolHeat,
                                           ByVal dDistanceZ As Double, ByVal dVAir As Double,
                                           ByVal dTAirRoom As Double, ByVal dTWater As Double,
                                           ByVal dVWaterMin As Double, ByVal dVWaterMax As Double,
                                           ByVal dTWaterReturn As Double) As Double
        Get
            ' dFactorLR and dVariantFactor are used by DID300 only; dVw receives the PKV flow.
            Dim dFactorLR, dVariantFactor, dVw As Double

            ' Provider route for series with a nozzle-type count above −1; otherwise PKV.
            If AirWaterSystemsDataProvider.NozzlesTypeCount(cOptions.Serie) > -1 Then
                Dim countRegister As Integer
                Dim aT, dDeltaTWater, di, lTC, vC, Qdpt, dV_Re, dFw_DN, dL0, nozzleA, nozzleB As Double
                ' A two-pipe DID-E is evaluated with cooling data for the nozzle row and
                ' correction factor.
                Dim nCoolHeat As eCoolHeat = If(IsTwoPipeDIDE(cOptions), eCoolHeat.Cool, nCH)
                Dim Kz, dVWaterAct, dDTAverage As Double

                'Parameter der Anschlussrohre
                di = AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                      State(nCoolHeat, cOptions.CoilPipes).ToString()).di
                'Anzahl der Register
                aT = 1

                ' The nominal length in mm and the flow in m³/h give dFw_DN, the flow per metre
                ' used by QLI.
                lTC = CDbl(cOptions.LengthN)
                vC = dVAir * 3.6
                ' Example: 180 m³/h over 1.2 m gives 150.
                dFw_DN = vC / (lTC / 1000)

                ' Length deduction for the active length in the log-law series.
                dL0 = AirWaterSystemsDataProvider.PipeLenghtOffset(cOptions.Serie, cOptions.CoilType)

                nozzleA = AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                           State(nCoolHeat, cOptions.CoilPipes).ToString()).a
                nozzleB = AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                           State(nCoolHeat, cOptions.CoilPipes).ToString()).b
                Kz = AirWaterSystemsDataProvider.CorrectionFactor(cOptions.Serie, cOptions.CoilType, State(nCoolHeat, cOptions.CoilPipes))

                ' Flow minus return; 16/19 gives −3.
                dDeltaTWater = dTWater - dTWaterReturn

                'dTWaterReturn umrechnen
                If Not (dDeltaTWater = 0) And vC > 0 Then
                    dTWaterReturn = dTWater - dDeltaTWater
                End If

                ' Bisection for the flow that reproduces the mean difference of the given flow and
                ' return temperatures.
                dVWaterAct = VWater(cOptions, nCH, dDistanceZ, dVAir, dTAirRoom, dTWater, dVWaterMin, dVWaterMax,
                                    dTWaterReturn)

                ' Coil characteristic at that flow.
                Qdpt = fWater(cOptions, nCH, dVWaterAct)

                ' Mean difference straight from the given temperatures, no iteration.
                dDTAverage = DTRoomWaterAverageDTConst(dTAirRoom, dTWater, dTWaterReturn)

                ' Same transfer laws as in DTRoomWaterAverageVwConst, multiplied by the mean
                ' difference instead of dividing.
                Select Case cOptions.Serie
                    ' AKV: (a·ln(flow per m) + b)·active length·mean difference·Qdpt.
                    Case "AKV"
                        QWaterDTConst = (nozzleA * Math.Log(vC / ((lTC - dL0) / 1000)) + nozzleB) * ((lTC - dL0) / 1000) *
                                        dDTAverage * Qdpt

                    ' DID300 applies a variant factor: G gives 1, LR gives a diameter-dependent
                    ' boost. Any other variant leaves the factor at 0, so the result is 0.
                    Case "DID300"
                        ' For LR, nozzle types A and B set 0.008 and C sets 0.01; other types
                        ' leave 0.
                        Select Case cOptions.ConstructionVariant
                            Case "G"
                                dVariantFactor = 1
                            Case "LR"
                                If cOptions.NozzleType = "A" Then
                                    dFactorLR = 0.008
                                End If
                                If cOptions.NozzleType = "B" Then
                                    dFactorLR = 0.008
                                End If
                                If cOptions.NozzleType = "C" Then
                                    dFactorLR = 0.01
                                End If

                                ' Flow per metre of nominal length, in m³/h per m.
                                dV_Re = dVAir * 3.6 / (cOptions.LengthNInt / 1000)
                                ' Raises the factor above 1 by a term that depends on the log of
                                ' flow per metre and on the cube of the nozzle value.
                                dVariantFactor = 1 + 1 / (-2.2055 * Math.Log(dV_Re) + 6.6356) / dFactorLR ^ -3 * 174866.3602593518
                        End Select

                        ' a·flow^b·(length in m)^(1−b)·mean difference·aT·Qdpt·variant factor; aT
                        ' is 1.
                        QWaterDTConst = nozzleA * vC ^ nozzleB * (CInt(cOptions.LengthN) / 1000) ^ (1 - nozzleB) *
                                        dDTAverage * aT * Qdpt * dVariantFactor

                    ' DID612 uses the DID300 law without a variant factor.
                    Case "DID612"
                        QWaterDTConst = nozzleA * vC ^ nozzleB * (CInt(cOptions.LengthN) / 1000) ^ (1 - nozzleB) *
                                        dDTAverage * aT * Qdpt

                    ' DID-R has no length term.
                    Case "DID-R"
                        QWaterDTConst = nozzleA * vC ^ nozzleB * dDTAverage * aT * Qdpt

                    ' The log-law series subtract b and use the active length.
                    Case "DID300B", "DID600B", "DID600B-L", "DID312", "DID632", "TDE"
                        QWaterDTConst = (nozzleA * Math.Log(vC / ((lTC - dL0) / 1000)) - nozzleB) * ((lTC - dL0) / 1000) *
                                        dDTAverage * Qdpt

                    ' DID-E: coil 256 uses factor 1 and coil 320 uses 1.13/1.08, chosen with the
                    ' evaluation mode (Cool for two-pipe units).
                    Case "DID-E"
                        If cOptions.CoilType = "256" And nCoolHeat = eCoolHeat.Cool Then
                            Kz = 1
                        End If

                        If cOptions.CoilType = "256" And nCoolHeat = eCoolHeat.Heat Then
                            Kz = 1
                        End If

                        If cOptions.CoilType = "320" And nCoolHeat = eCoolHeat.Cool Then
                            Kz = 1.13
                        End If

                        If cOptions.CoilType = "320" And nCoolHeat = eCoolHeat.Heat Then
                            Kz = 1.08
                        End If

                        ' DID-E uses the full nominal length.
                        dL0 = 0
                        QWaterDTConst = (nozzleA * Math.Log(vC / ((lTC - dL0) / 1000)) - nozzleB) * ((lTC - dL0) / 1000) *
                                        dDTAverage * Qdpt * Kz

                    ' IDH takes the register count from CoilAmount1 rather than from the provider.
                    Case "IDH"
                        ' Flow per register and per metre goes into the power law; the result is
                        ' multiplied back by the register count.
                        countRegister = cOptions.CoilAmount1
                        QWaterDTConst = nozzleA * (vC / countRegister / ((lTC - dL0) / 1000)) ^ nozzleB * Qdpt *
                                        ((lTC - dL0) / 1000) * dDTAverage * countRegister * Kz

                    ' QLI: quadratic in flow per metre; coil type N returns 0.
                    Case "QLI"
                        Select Case cOptions.CoilType
                            Case "N"

                            Case "H1"
                                QWaterDTConst = ((-0.000354 * di ^ 2 + 0.005853 * di - 0.026822) * dFw_DN ^ 2 +
                                                 (0.007323 * di ^ 2 - 0.289552 * di + 2.506056) * dFw_DN) *
                                                (lTC / 1000) * dDTAverage * Qdpt * Kz

                            Case "H2"
                                QWaterDTConst = ((-0.000196 * di ^ 2 + 0.002837 * di - 0.012035) * dFw_DN ^ 2 +
                                                 (0.021368 * di ^ 2 - 0.34746 * di + 1.955723) * dFw_DN) *
                                                (lTC / 1000) * dDTAverage * Qdpt * Kz
                        End Select

                    ' BID reads its nozzle row for the real mode and pipe state.
                    Case "BID"
                        Dim nozzle As AirWaterSystemsDataProvider.NozzleData =
                            AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                             State(nCH, cOptions.CoilPipes).ToString())

                        ' 2U nozzles reduce Kz: C2 ×0.62, C4 ×0.7, H2 and H4 ×0.6.
                        If cOptions.NozzleType = "2U" Then
                            Select Case State(nCH, cOptions.CoilPipes)
                                Case eOperationPipes.C2
                                    Kz *= 0.62
                                Case eOperationPipes.C4
                                    Kz *= 0.7
                                Case eOperationPipes.H2
                                    Kz *= 0.6
                                Case eOperationPipes.H4
                                    Kz *= 0.6
                            End Select
                        End If

                        ' Length is re-read as an Integer and the flow recomputed in m³/h.
                        lTC = cOptions.LengthNInt
                        vC = dVAir * 3.6
                        Dim dVRel As Double = vC / (lTC / 1000)

                        ' 17·di^−0.9776·(flow per m)^(0.5526·di^0.12)·length in m·mean
                        ' difference·Qdpt·Kz.
                        QWaterDTConst = Kz * (17 * nozzle.di ^ -0.9776) * dVRel ^ (0.5526 * nozzle.di ^ 0.12) * lTC / 1000 *
                                        dDTAverage * Qdpt
                End Select

            Else
                ' PKV has a nozzle-type count of −1 or below, so its heat comes from the bisection
                ' in CalcQVWater.
                Select Case cOptions.Serie
                    Case "PKV"
                        ' Passing the property name ByRef inside its own getter hands CalcQVWater
                        ' the return variable, so the computed heat becomes the result.
                        CalcQVWater(cOptions, dDistanceZ, dTAirRoom, dTWater, dTWaterReturn, dVw, QWaterDTConst)
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' Water-side heat for a fixed water flow. DID604 uses logistic fits of the temperature
    ''' efficiency over the ratio of air to water heat capacity flows. PKV and the other series
    ''' multiply their transfer laws by the mean difference from DTRoomWaterAverageVwConst.
    ''' </summary>
    Public ReadOnly Property QWaterVwConst(ByVal cOptions As OrderCodeOptions, ByVal nCH As eCoolHeat, ByVal dDistanceZ As Double, ByVal dVAir As Double, ByVal dTAirSupply As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWater As Double) As Double
        Get
            ' Mean water-to-room difference for the PKV and general routes.
            Dim dDTmittel As Double

            ' DID604 forms its own efficiency; the others need the mean temperature difference
            ' first.
            Select Case cOptions.Serie
                ' Logistic fit: efficiency = Pn + (Pm − Pn)/(1 + (Ne/Ne0)^x), chosen by length,
                ' pipes and nozzle type.
                Case "DID604"
                    Dim LRC_m_air, LRC_m_water, LRC_Ne, LRC_m_air_Mittel As Double
                    Dim LRC_Pm, LRC_Pn, LRC_Ne0, LRC_x, LRC_mt, LRC_nm As Double
                    Dim T2_Mittel, dTMittel As Double

                    ' Air heat capacity flow: l/s ×1.2 kg/m³ ×1004 J/kgK /1000; 50 l/s gives
                    ' 60.24.
                    LRC_m_air = dVAir * 1.2 * 1004 / 1000
                    ' Water heat capacity flow with water in l/h: 200 l/h gives 232.6.
                    LRC_m_water = dVWater / 3600 * 4186
                    ' Ratio of the two; 60.24/232.6 ≈ 0.259.
                    LRC_Ne = LRC_m_air / LRC_m_water

                    ' Both modes start the multiplier at 1.0; some branches below raise it.
                    Select Case nCH
                        Case eCoolHeat.Cool
                            ' Multiplier applied to the efficiency; 4-pipe cooling adds ×1.1 and G
                            ' nozzles at 1200 add ×1.05.
                            LRC_m_air_Mittel = 1.0

                        Case eCoolHeat.Heat
                            LRC_m_air_Mittel = 1.0
                    End Select

                    'Fall-Unterscheidung
                    'Nenngrösse
                    Select Case cOptions.LengthNInt
                        ' Coefficient sets for length 600; lengths other than 600 and 1200 leave
                        ' all parameters at 0.
                        Case 600
                            Select Case cOptions.CoilPipes
                                Case "2"
                                    Select Case cOptions.NozzleType
                                        Case "Z"
                                            LRC_Pm = 0.000281698
                                            LRC_Pn = 141.15627
                                            LRC_Ne0 = 385.58121
                                            LRC_x = 0.77608
                                            LRC_mt = 1.0
                                            LRC_nm = 1.0

                                        Case "M"
                                            LRC_Pm = 0.000183294
                                            LRC_Pn = 1.23106
                                            LRC_Ne0 = 0.57713
                                            LRC_x = 0.91517
                                            LRC_mt = 1.0
                                            LRC_nm = 1.0

                                        Case "G"
                                            LRC_Pm = -0.0000513669
                                            LRC_Pn = 0.52713
                                            LRC_Ne0 = 0.19613
                                            LRC_x = 1.21384
                                            LRC_mt = 1.0
                                            LRC_nm = 1.0
                                    End Select

                                Case "4"
                                    Select Case cOptions.NozzleType
                                        Case "Z"
                                            LRC_Pm = -0.0000800771
                                            LRC_Pn = 0.72462
                                            LRC_Ne0 = 0.26364
                                            LRC_x = 0.90982
                                            LRC_mt = 1.0
                                            LRC_nm = 1.0

                                        Case "M"
                                            LRC_Pm = 0.0000500685
                                            LRC_Pn = 0.8595
                                            LRC_Ne0 = 0.53293
                                            LRC_x = 0.7934
                                            LRC_mt = 1.0
                                            LRC_nm = 1.0

                                        Case "G"
                                            LRC_Pm = -0.0000520219
                                            LRC_Pn = 0.75987
                                            LRC_Ne0 = 0.51702
                                            LRC_x = 0.88713
                                            LRC_mt = 1.0
                                            LRC_nm = 1.0
                                    End Select

                                    ' At 600, four-pipe cooling raises the efficiency by 10 %.
                                    Select Case nCH
                                        Case eCoolHeat.Heat

                                        Case eCoolHeat.Cool
                                            ' Heating at 600 keeps the multiplier at 1.
                                            LRC_m_air_Mittel *= 1.1
                                    End Select
                            End Select

                        Case 1200
                            Select Case cOptions.CoilPipes
                                Case "2"
                                    Select Case cOptions.NozzleType
                                        Case "Z"
                                            LRC_Pm = -0.000350602
                                            LRC_Pn = 1.0735
                                            LRC_Ne0 = 0.29014
                                            LRC_x = 1.02272
                                            LRC_mt = 1.0
                                            LRC_nm = 1.0

                                        Case "M"
                                            LRC_Pm = 0.000187
                                            LRC_Pn = 1.38661
                                            LRC_Ne0 = 0.54176
                                            LRC_x = 0.95069
                                            LRC_mt = 1.0
                                            LRC_nm = 1.0

                                        Case "G"
                                            LRC_Pm = 0.000107952
                                            LRC_Pn = 1.00948
                                            LRC_Ne0 = 0.57553
                                            LRC_x = 0.99137
                                            LRC_mt = 1.0
                                            LRC_nm = 1.0
                                            ' G nozzles at 1200 with two pipes add 5 %.
                                            LRC_m_air_Mittel *= 1.05
                                    End Select

                                Case "4"
                                    Select Case cOptions.NozzleType
                                        Case "Z"
                                            LRC_Pm = 0.000170843
                                            LRC_Pn = 26.6449
                                            LRC_Ne0 = 273.67641
                                            LRC_x = 0.60433
                                            LRC_mt = 0.6
                                            LRC_nm = 1.03

                                        Case "M"
                                            LRC_Pm = 0.000258618
                                            LRC_Pn = 43.50888
                                            LRC_Ne0 = 640.75867
                                            LRC_x = 0.61369
                                            LRC_mt = 0.6
                                            LRC_nm = 1.03

                                        Case "G"
                                            LRC_Pm = 0.000513017
                                            LRC_Pn = 7.53383
                                            LRC_Ne0 = 27.4375
                                            LRC_x = 0.71159
                                            LRC_mt = 0.6
                                            LRC_nm = 1.03
                                            LRC_m_air_Mittel *= 1.05
                                    End Select

                                    ' Four-pipe cooling at 1200 adds 10 % more.
                                    Select Case nCH
                                        Case eCoolHeat.Cool
                                            LRC_m_air_Mittel *= 1.1
                                        Case eCoolHeat.Heat

                                    End Select
                            End Select
                    End Select

                    ' Cooling uses the plain logistic; heating also applies LRC_mt and the power
                    ' LRC_nm.
                    Select Case nCH
                        Case eCoolHeat.Cool
                            ' Example for 600, 2 pipes, M, cooling at Ne 0.259:
                            ' (0.259/0.577)^0.915 ≈ 0.480, so 1.231 − 1.231/1.480 ≈ 0.400.
                            dTMittel = (LRC_Pn + (LRC_Pm - LRC_Pn) / (1 + (LRC_Ne / LRC_Ne0) ^ LRC_x)) *
                                       LRC_m_air_Mittel

                        ' With LRC_mt 0.6 and LRC_nm 1.03 at 1200 four-pipe, the heating
                        ' efficiency is lowered and slightly compressed.
                        Case eCoolHeat.Heat
                            dTMittel = ((LRC_Pn + (LRC_Pm - LRC_Pn) / (1 + (LRC_Ne / LRC_Ne0) ^ LRC_x)) *
                                        LRC_m_air_Mittel * LRC_mt) ^ LRC_nm
                    End Select

                    ' Outlet water temperature: inlet plus efficiency times the room-to-water
                    ' difference; 16 °C, 26 °C and 0.400 give 20.0 °C.
                    T2_Mittel = dTWater + dTMittel * (dTAirRoom - dTWater)

                    ' 1.163 equals 4186/3600 in Wh/(l·K); 200 l/h·4 K gives 930, negated so that
                    ' heat taken from the room is negative.
                    QWaterVwConst = 1.163 * dVWater * (T2_Mittel - dTWater) * -1

                ' PKV: base output from fC43 times (ΔT/10)^1.3 times the active length, with a
                ' fixed step for size 180 and a cap at zero.
                Case "PKV"
                    Dim dL, DQdpt, dL0 As Double

                    ' Active length in mm: Length1 minus the pipe offset.
                    dL0 = CInt(cOptions.Length1) - AirWaterSystemsDataProvider.PipeLenghtOffset(cOptions.Serie, cOptions.CoilType)

                    DQdpt = fC43(cOptions, dDistanceZ, dTWater, dVWater)

                    ' Mean difference from the PKV bisection; it is negative or 0.
                    dDTmittel = DTRoomWaterAverageVwConst(cOptions, nCH, dDistanceZ, dVAir, dTAirSupply, dTAirRoom,
                                                          dTWater, dVWater)

                    ' Made positive for the power law.
                    dL = -dDTmittel

                    ' Output grows as the 1.3 power of the difference per 10 K; the sign is
                    ' flipped to negative.
                    QWaterVwConst = -(DQdpt * (dL / 10) ^ 1.3 * dL0 / 1000)

                    ' LengthN is converted with CInt; size 180 adds 30, which lowers the
                    ' magnitude.
                    If CInt(cOptions.LengthN) = 180 Then
                        QWaterVwConst += 30
                    End If

                    ' Clamped so that PKV never reports a positive value.
                    If QWaterVwConst > 0 Then
                        QWaterVwConst = 0
                    End If

                ' General route: nozzle row, mean difference, registers and correction factor,
                ' then the series law.
                Case Else
                    Dim countRegister As Integer
                    Dim aT, dFactorLR, Vw, di, Length, vC, Qdpt, dVRel, dV_LR, dFw_DN, dL0, nozzleA, nozzleB As Double
                    Dim nozzleParameters As AirWaterSystemsDataProvider.NozzleData
                    Dim Kz As Double
                    Dim dNozzleFactor As Double

                    ' The nozzle row follows the real mode, unlike dNozzleDi, which reads the
                    ' two-pipe cooling row.
                    nozzleParameters = AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                                        State(nCH, cOptions.CoilPipes).ToString())

                    ' The closed-form mean difference for this flow.
                    dDTmittel = DTRoomWaterAverageVwConst(cOptions, nCH, dDistanceZ, dVAir, dTAirSupply,
                                                          dTAirRoom, dTWater, dVWater)

                    di = nozzleParameters.di

                    'Anzahl der Register
                    countRegister = AirWaterSystemsDataProvider.CoilAmount(cOptions.Serie, cOptions.CoilType, State(nCH, cOptions.CoilPipes))

                    ' aT is a unit multiplier in the DID300/DID612 branch.
                    aT = 1
                    ' LengthN is parsed with CDbl; non-numeric values throw.
                    Length = CDbl(cOptions.LengthN)
                    Vw = dVWater
                    vC = dVAir * 3.6
                    ' Flow per metre for QLI.
                    dFw_DN = vC / (Length / 1000)
                    ' Length offset for the log-law series.
                    dL0 = AirWaterSystemsDataProvider.PipeLenghtOffset(cOptions.Serie, cOptions.CoilType)
                    nozzleA = nozzleParameters.a
                    nozzleB = nozzleParameters.b
                    Kz = AirWaterSystemsDataProvider.CorrectionFactor(cOptions.Serie, cOptions.CoilType, State(nCH, cOptions.CoilPipes))
                    ' Defaults to 1 so that series and variants not changed below are unaffected.
                    dFactorLR = 1
                    ' Coil characteristic at the fixed flow.
                    Qdpt = fWater(cOptions, nCH, Vw)

                    ' Same laws as in QWaterDTConst with dDTmittel in place of the arithmetic
                    ' mean.
                    Select Case cOptions.Serie
                        Case "AKV"
                            QWaterVwConst = (nozzleA * Math.Log(vC / ((Length - dL0) / 1000)) + nozzleB) * ((Length - dL0) / 1000) *
                                            dDTmittel * Qdpt

                        Case "DID-R"
                            ' CInt rounds the DID-R result to a whole number.
                            QWaterVwConst = CInt(nozzleA * (dVAir * 3.6) ^ nozzleB * dDTmittel * Qdpt * dFactorLR)

                        ' DID300 and DID612 share an LR variant boost and a CInt rounding.
                        Case "DID300", "DID612"
                            ' B gives 0.008 and C gives 0.01; other types leave 0, and 0^−3 is
                            ' infinite, so the LR boost becomes 1 + 0 = 1.
                            If cOptions.NozzleType = "B" Then
                                dNozzleFactor = 0.008
                            End If
                            If cOptions.NozzleType = "C" Then
                                dNozzleFactor = 0.01
                            End If

                            ' Flow per metre of nominal length.
                            dV_LR = dVAir * 3.6 / (cOptions.LengthNInt / 1000)

                            ' Variants other than G and LR keep dFactorLR at 1.
                            Select Case cOptions.ConstructionVariant
                                Case "G"
                                    dFactorLR = 1
                                Case "LR"
                                    ' Same boost formula as QWaterDTConst's DID300 variant factor.
                                    dFactorLR = 1 + 1 / (-2.2055 * Math.Log(dV_LR) + 6.6356) / dNozzleFactor ^ -3 * 174866.3602593518
                            End Select

                            ' fWater is evaluated again here with the same flow, so the result
                            ' matches Qdpt.
                            QWaterVwConst = CInt(nozzleA * (dVAir * 3.6) ^ nozzleB * (CInt(cOptions.LengthN) / 1000) ^ (1 - nozzleB) *
                                                 dDTmittel * aT * fWater(cOptions, nCH, Vw) * dFactorLR)

                        ' Log-law series with the active length.
                        Case "DID300B", "DID600B", "DID600B-L", "DID312", "DID632", "TDE"
                            QWaterVwConst = (nozzleA * Math.Log(vC / ((Length - dL0) / 1000)) - nozzleB) * ((Length - dL0) / 1000) *
                                            dDTmittel * Qdpt

                        ' Same coil-type corrections as DTRoomWaterAverageVwConst, keyed by the
                        ' real mode.
                        Case "DID-E"
                            If cOptions.CoilType = "256" And nCH = eCoolHeat.Cool Then
                                Kz = 1
                            End If

                            If cOptions.CoilType = "256" And nCH = eCoolHeat.Heat Then
                                Kz = 1
                            End If

                            If cOptions.CoilType = "320" And nCH = eCoolHeat.Cool Then
                                Kz = 1.13
                            End If

                            If cOptions.CoilType = "320" And nCH = eCoolHeat.Heat Then
                                Kz = 1.08
                            End If

                            ' Full nominal length for DID-E.
                            dL0 = 0
                            QWaterVwConst = (nozzleA * Math.Log(vC / ((Length - dL0) / 1000)) - nozzleB) * ((Length - dL0) / 1000) *
                                            dDTmittel * Qdpt * Kz

                        ' IDH register count from the order options.
                        Case "IDH"
                            countRegister = cOptions.CoilAmount1
                            QWaterVwConst = nozzleA * (vC / countRegister / ((Length - dL0) / 1000)) ^ nozzleB * Qdpt *
                                            ((Length - dL0) / 1000) * dDTmittel * countRegister * Kz

                        ' QLI polynomial; coil type N returns 0.
                        Case "QLI"
                            Select Case cOptions.CoilType
                                Case "N"

                                Case "H1"
                                    QWaterVwConst = ((-0.000354 * di ^ 2 + 0.005853 * di - 0.026822) * dFw_DN ^ 2 +
                                                     (0.007323 * di ^ 2 - 0.289552 * di + 2.506056) * dFw_DN) *
                                                    (Length / 1000) * dDTmittel * Qdpt * Kz

                                Case "H2"
                                    QWaterVwConst = ((-0.000196 * di ^ 2 + 0.002837 * di - 0.012035) * dFw_DN ^ 2 +
                                                     (0.021368 * di ^ 2 - 0.34746 * di + 1.955723) * dFw_DN) *
                                                    (Length / 1000) * dDTmittel * Qdpt * Kz
                            End Select

                        ' BID: 2U reductions per state, then the power law.
                        Case "BID"
                            If cOptions.NozzleType = "2U" Then
                                Select Case State(nCH, cOptions.CoilPipes)
                                    Case eOperationPipes.C2
                                        Kz *= 0.62
                                    Case eOperationPipes.C4
                                        Kz *= 0.7
                                    Case eOperationPipes.H2
                                        Kz *= 0.6
                                    Case eOperationPipes.H4
                                        Kz *= 0.6
                                End Select
                            End If

                            ' Length as an Integer; the flow is recomputed in m³/h.
                            Length = cOptions.LengthNInt
                            vC = dVAir * 3.6
                            dVRel = vC / (Length / 1000)

                            ' Kz·17·di^−0.9776·(flow per m)^(0.5526·di^0.12)·length in m·mean
                            ' difference·Qdpt.
                            QWaterVwConst = Kz * (17 * nozzleParameters.di ^ -0.9776) * dVRel ^ (0.5526 * nozzleParameters.di ^ 0.12) *
                                            Length / 1000 * dDTmittel * Qdpt
                    End Select
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Reynolds number of the water in one coil circuit, at the mean water temperature. DID604 has
    ''' no pipe model and returns NaN.
    ''' </summary>
    Public ReadOnly Property Re(ByVal cOptions As OrderCodeOptions, ByVal nCH As eCoolHeat, ByVal dTWater As Double,
                                ByVal dVWaterIn As Double,
                                ByVal dTWaterReturn As Double) _
        As Double
        Get
            ' Register count from the provider for the current state.
            Dim nCoilAmount As Integer

            ' The split of the flow differs by series.
            Select Case cOptions.Serie
                Case "DID604"
                    ' NaN marks that no pipe model exists for DID604.
                    Re = Double.NaN
                Case Else
                    nCoilAmount =
                        AirWaterSystemsDataProvider.CoilAmount(cOptions.Serie, cOptions.CoilType, State(nCH, cOptions.CoilPipes))

                    Dim dDeltaTWater As Double = dTWater - dTWaterReturn
                    Dim dVWater As Double

                    ' IDH splits over 3·CoilAmount1 circuits, PKV keeps the full flow, others
                    ' divide by the register count.
                    Select Case cOptions.Serie
                        Case "IDH"
                            ' 600 l/h with CoilAmount1 2 gives 100 l/h per circuit.
                            dVWater = dVWaterIn / (3 * cOptions.CoilAmount1)
                        Case "PKV"
                            dVWater = dVWaterIn
                        Case Else
                            ' A register count of 0 would make the flow infinite.
                            dVWater = dVWaterIn / nCoilAmount
                    End Select

                    ' Inner pipe diameter in metres and mean temperature (flow minus half the
                    ' drop); the last argument is passed as 0.
                    Re = Formulas.ReW(dVWater, AirWaterSystemsDataProvider.PipeDiameterInside(cOptions.Serie, cOptions.CoilType) / 1000,
                                      dTWater - dDeltaTWater / 2, 0)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Sound level from the sound power minus a fixed offset per series; unlisted series subtract
    ''' 4.5.
    ''' </summary>
    Public ReadOnly Property LWNC(ByVal dVAir As Double, ByVal cOptions As OrderCodeOptions) As Double
        Get
            ' Starts at NaN, though every branch below assigns a value.
            LWNC = Double.NaN
            ' Offsets range from 3.3 for DID-E to 5 for IDH.
            Select Case cOptions.Serie
                Case "AKV"
                    LWNC = SoundPowerLevel(dVAir, cOptions) - 4
                Case "BID"
                    LWNC = SoundPowerLevel(dVAir, cOptions) - 4.1
                Case "DID-E"
                    LWNC = SoundPowerLevel(dVAir, cOptions) - 3.3
                Case "DID312"
                    LWNC = SoundPowerLevel(dVAir, cOptions) - 4.5
                Case "DID632"
                    LWNC = SoundPowerLevel(dVAir, cOptions) - 4.8
                Case "IDH"
                    LWNC = SoundPowerLevel(dVAir, cOptions) - 5
                Case "QLI"
                    LWNC = SoundPowerLevel(dVAir, cOptions) - 3.4
                Case Else
                    LWNC = SoundPowerLevel(dVAir, cOptions) - 4.5
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Sound power level per series. Most fits take the logarithm of the air pressure drop, so
    ''' AirPressureDrop runs first; its 0 for PKV or a negative value makes log-based branches
    ''' non-finite. PKV and unlisted series return 0.
    ''' </summary>
    Public ReadOnly Property SoundPowerLevel(ByVal dVAir As Double, ByVal cOptions As OrderCodeOptions) As Double
        Get
            Dim iLength, spigotsNominal, spigotCount, spigotDi As Integer
            Dim dNozzleArea As Double
            Dim di As Double
            Dim dL As Double

            ' Computed once for all branches; DID-R, DID612, AKV and IDH use it differently or not
            ' at all.
            dL = AirPressureDrop(dVAir, cOptions)

            ' TDE and DID604 work without the spigot data; all other series read nozzle and spigot
            ' counts first.
            Select Case cOptions.Serie
                ' TDE: slope and offset are quadratics in length whose coefficients are quadratics
                ' in nozzle diameter, applied to ln of the pressure drop.
                Case "TDE"
                    Dim sPLN As Double
                    Dim lPL As Double = cOptions.LengthNInt
                    di = dNozzleDi(cOptions)

                    ' Slope of the natural-log term.
                    Dim sPLNi As Double = (7.9E-07 * di ^ 2 - 7.07E-06 * di + 0.00001428) * lPL ^ 2 +
                                          (-0.00339982 * di ^ 2 + 0.02943747 * di - 0.056696277) * lPL +
                                          (0.47415483 * di ^ 2 - 3.24462898 * di + 17.47294688)

                    ' Offset subtracted from the log term.
                    sPLN = (0.00000411 * di ^ 2 - 0.00003628 * di + 0.00007223) * lPL ^ 2 +
                           (-0.01775292 * di ^ 2 + 0.15130831 * di - 0.28690075) * lPL +
                           (-0.29188565 * di ^ 2 + 8.58050142 * di - 4.57927031)

                    ' Natural log; a pressure drop of 0 or below gives −Infinity or NaN.
                    SoundPowerLevel = sPLNi * Math.Log(dL) - sPLN

                ' No sound model for PKV; the result is 0.
                Case "PKV"

                ' DID604 uses log10 of nozzle area, pressure drop, housing velocity and nozzle
                ' velocity with fixed weights.
                Case "DID604"
                    Dim HexaL As Double = 123
                    Dim HexaA As Double = Math.PI / 4 * (HexaL / 1000) ^ 2
                    Dim AV As Double
                    Dim w As Double = dVAir / 1000 / HexaA
                    Dim AVL As Double

                    Dim AVD As Double = CDbl(VBLang.Choose(
                        CInt(
                            Array.IndexOf(Of String)({"", "Z", "M", "G"}, cOptions.NozzleType)), 3.4, 4.2, 5.8))

                    AV = Math.PI / 4 * (AVD / 1000) ^ 2 * CInt(
                        VBLang.Choose(
                            CInt(
                                Array.IndexOf(Of Integer)(
                                    {0, 600, 1200},
                                    cOptions.LengthNInt)), 76, 124))

                    ' Nozzle velocity in m/s, as in AirPressureDrop.
                    AVL = dVAir / 1000 / AV

                    ' The strongly negative weight on nozzle velocity offsets the large positive
                    ' weight on pressure drop.
                    SoundPowerLevel = 21.752 * Math.Log10(AV) + 131.658 * Math.Log10(dL) - 2.374 *
                                      Math.Log10(w) - 190.576 *
                                      Math.Log10(AVL) + 28.464

                ' Remaining series: nozzle diameter and length, then counts and spigot diameter by
                ' key.
                Case Else
                    di = dNozzleDi(cOptions)
                    iLength = cOptions.LengthNInt

                    ' IDH uses the composite "Serie-CoilAmount1" key; others use the series alone.
                    Select Case cOptions.Serie
                        Case "IDH"
                            spigotsNominal =
                                AirWaterSystemsDataProvider.NozzlesNominal(
                                    String.Format("{0}-{1}", cOptions.Serie, cOptions.CoilAmount1),
                                    cOptions.LengthN, cOptions.CoilType, cOptions.NozzleType)

                            spigotCount =
                                AirWaterSystemsDataProvider.SpigotNumber(
                                    String.Format("{0}-{1}", cOptions.Serie, cOptions.CoilAmount1),
                                    cOptions.LengthN, cOptions.CoilType)

                            spigotDi =
                                AirWaterSystemsDataProvider.SpigotDiameter(
                                    String.Format("{0}-{1}", cOptions.Serie, cOptions.CoilAmount1),
                                    cOptions.LengthN, cOptions.CoilType)
                        Case Else
                            spigotsNominal = AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType, cOptions.NozzleType)
                            spigotCount = AirWaterSystemsDataProvider.SpigotNumber(cOptions.Serie, cOptions.LengthN, cOptions.CoilType)
                            spigotDi = AirWaterSystemsDataProvider.SpigotDiameter(cOptions.Serie, cOptions.LengthN, cOptions.CoilType)
                    End Select

                    ' Total nozzle area in m², used by DID612.
                    dNozzleArea = spigotsNominal * (di / 1000) ^ 2 * Math.PI / 4

                    ' Final fits by series.
                    Select Case cOptions.Serie
                        ' AKV: short and long units use different coefficient rows.
                        Case "AKV"
                            Dim spi As Double(,) = {{106.2151, 7.35E-15, -3.55795, 0, 26},
                                                    {76.735, 23.199, 27, 0, 0}}

                            ' Length ≥ 2100 uses a saturating length correction, shorter units a
                            ' log-length correction.
                            If cOptions.LengthNInt >= 2100 Then
                                ' 26·ln(m³/h) minus a length term of the form k·c·L^(1−e)/(1 +
                                ' c·L^(1−e)).
                                SoundPowerLevel = 26 * Math.Log(dVAir * 3.6) - spi(0, 0) * spi(0, 1) * iLength ^ (1 - spi(0, 2)) /
                                                  (1 + spi(0, 1) * iLength ^ (1 - spi(0, 2)))
                            Else
                                ' 27·ln(m³/h) − (23.199·ln L − 76.735).
                                SoundPowerLevel = spi(1, 2) * Math.Log(dVAir * 3.6) - (spi(1, 1) * Math.Log(iLength) - spi(1, 0))
                            End If

                        ' DID-E: log10 of nozzle area, pressure drop, spigot velocity and nozzle
                        ' velocity.
                        Case "DID-E"
                            Dim Luk As Double = dVAir * 3.6
                            Dim di_Luk As Double = spigotDi
                            Dim An As Double = dAeffNozzles(cOptions)
                            Dim w0 As Double = Luk / An / 3600
                            Dim w As Double = Luk / 3600 / (Math.PI / 4 * (di_Luk / 1000) ^ 2)

                            ' The nozzle velocity term has a large negative weight.
                            SoundPowerLevel = 5.836 * Math.Log10(An) + 285.303 * Math.Log10(dL) + 2.255 *
                                              Math.Log10(w) - 505.529 *
                                              Math.Log10(w0) + 9.094

                        ' DID-R: power law in m³/h from a per-nozzle-type table.
                        Case "DID-R"
                            Dim LWADParameters As Double() = AirWaterSystemsDataProvider.LWAParameters(cOptions.Serie, cOptions.NozzleType)
                            ' Index 0 is the coefficient, index 1 the exponent.
                            SoundPowerLevel = LWADParameters(0) * (dVAir * 3.6) ^ LWADParameters(1)

                        ' DID300: units longer than 1800 are treated as two halves with +3 for the
                        ' doubled source.
                        Case "DID300"
                            ' 10·log10(2) ≈ 3 dB is the level sum of two equal sources.
                            If cOptions.LengthNInt > 1800 Then
                                ' Flow, length and nozzle count are halved; the last bracket is 0
                                ' for any nonzero nozzle count.
                                SoundPowerLevel =
                                    64 * Math.Log10(dVAir * 3.6 / 2) + (4.64 * (iLength / 2) / (spigotsNominal / 2) - 178.84) *
                                    Math.Log10(spigotsNominal / 2 * di ^ 2 * Math.PI / 4) - 16.225 * (iLength / 2) / (spigotsNominal / 2) +
                                    533.63 + (39.212 - 2.6325 * di) * (1 - spigotsNominal / 2 / (spigotsNominal / 2)) + 3
                            Else
                                ' Single-section form with the full values.
                                SoundPowerLevel =
                                    64 * Math.Log10(dVAir * 3.6) + (4.64 * iLength / spigotsNominal - 178.84) *
                                    Math.Log10(spigotsNominal * di ^ 2 * Math.PI / 4) - 16.225 * iLength / spigotsNominal +
                                    533.63 + (39.212 - 2.6325 * di) * (1 - spigotsNominal / spigotsNominal)
                            End If

                        ' DID312: log10 of nozzle area, pressure drop, spigot velocity w0 and
                        ' nozzle velocity w.
                        Case "DID312"
                            Dim VSys, di_Luk As Double
                            Dim Ad, w As Double

                            VSys = dVAir * 3.6
                            di_Luk = spigotDi
                            ' Spigot velocity in m/s from the spigot diameter in mm.
                            Dim w0 As Double = VSys / (di_Luk / 1000) ^ 2 / Math.PI * 4 / 3600

                            Ad = AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                cOptions.NozzleType) * (di / 1000) ^ 2 * Math.PI / 4
                            w = VSys / Ad / 3600

                            ' All terms are base-10 logs; a zero velocity gives −Infinity.
                            SoundPowerLevel = 18.453 * Math.Log10(Ad) + 26.705 * Math.Log10(dL) - 11.067 * Math.Log10(w0) + 17.296 *
                                              Math.Log10(w) + 15.622

                            ' The 158 spigot variant is 2 lower.
                            If di_Luk = 158 Then
                                'Korrektur L31
                                SoundPowerLevel -= 2
                            End If

                        ' DID632: the same terms as DID312 with its own weights.
                        Case "DID632"
                            Dim Luk, di_Luk As Double
                            Dim Ad, w As Double
                            Luk = dVAir * 3.6
                            ' The +2 is removed again inside w0, so the spigot diameter itself is
                            ' used.
                            di_Luk = spigotDi + 2
                            Dim w0 As Double = Luk / ((di_Luk - 2) / 1000) ^ 2 / Math.PI * 4 / 3600
                            Ad = AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                cOptions.NozzleType) * (di / 1000) ^ 2 * Math.PI / 4
                            w = Luk / Ad / 3600

                            ' Nozzle velocity has a large negative weight here as well.
                            SoundPowerLevel = 15.536 * Math.Log10(Ad) + 85.282 * Math.Log10(dL) + 19.88 * Math.Log10(w0) -
                                              126.861 * Math.Log10(w) + 29.75

                        ' DID612: a bracketed log expression raised to 1.10828 and divided by
                        ' spigot diameter^0.4; a negative bracket yields NaN.
                        Case "DID612"
                            SoundPowerLevel = 4.2453 *
                                              (53 * Math.Log10(dVAir) - (0.832 * iLength / spigotsNominal - 4.2) * Math.Log10(dNozzleArea) -
                                               7 * Math.Log10(spigotsNominal) - (11.887 + 2.3275 * iLength / spigotsNominal)) ^ 1.10828 *
                                              (1 / spigotDi ^ 0.4)

                        ' DID300B and DID600B-L add a table correction keyed by the first letter
                        ' of CasingArrangements, by length over 1800 and by nozzle type. An empty
                        ' CasingArrangements makes Substring throw.
                        Case "DID300B", "DID600B-L"
                            SoundPowerLevel = 27.83 * Math.Log(dVAir * 3.6) +
                                              (1.296 * di ^ 2 - 8.8905 * di + 27.309) * Math.Log(iLength) +
                                              (29.873 * Math.Log(iLength) - 211.93) - 59.811 * Math.Log(iLength) -
                                              (8.0919 * di ^ 2 - 45.728 * di + 64.191) + 270.19 +
                                              AirWaterSystemsDataProvider.KNozzle(cOptions.Serie, cOptions.CasingArrangements.Substring(0, 1),
                                                                                      cOptions.LengthNInt > 1800,
                                                                                      cOptions.NozzleType)

                        ' DID600B uses ln of the pressure drop and flow with diameter-dependent
                        ' weights plus the same table correction.
                        Case "DID600B"
                            SoundPowerLevel = 27.11 * Math.Log(dVAir * 3.6) +
                                              (0.5559 * di ^ 2 - 6.0193 * di + 19.599) * Math.Log(dL) -
                                              47.618 * di ^ -1.1379 * Math.Log(dVAir * 3.6) - (5.555 * di + 38.702) +
                                              AirWaterSystemsDataProvider.KNozzle(cOptions.Serie, cOptions.CasingArrangements.Substring(0, 1),
                                                                                      cOptions.LengthNInt > 1800,
                                                                                      cOptions.NozzleType)

                        ' IDH: 65·log10(flow) minus a spigot velocity term, plus 30·log10 of the
                        ' pressure drop, minus 57·log10 of the nozzle count.
                        Case "IDH"
                            SoundPowerLevel = 65 * Math.Log10(dVAir * 3.6) - 10 *
                                              Math.Log10(dVAir * 3.6 / 900 / Math.PI / spigotCount / (spigotDi / 1000) ^ 2) +
                                              30 * Math.Log10(dL) - 57 * Math.Log10(spigotsNominal) - 149.9

                        ' QLI: log10 of nozzle velocity, a second fixed-area velocity, length in
                        ' metres and pressure drop.
                        Case "QLI"
                            ' ×3.6/3.6/1000 leaves m³/s; divided by the total nozzle area gives
                            ' m/s.
                            Dim w0 As Double = dVAir * 3.6 / 3.6 / 1000 / (spigotsNominal * (di / 1000) ^ 2 * Math.PI / 4)

                            SoundPowerLevel = -188.622 * Math.Log10(w0) + 5.217 * Math.Log10(dVAir * 3.6 / 3600 / 0.007853981633974483) -
                                              11.705 * Math.Log10(iLength / 1000) + 123.497 * Math.Log10(dL) - 22.263

                        ' BID: log10 of nozzle velocity, spigot velocity, length in metres and
                        ' pressure drop.
                        Case "BID"
                            Dim dNozzles As Double = spigotsNominal
                            Dim Ad As Double = (di / 1000) ^ 2 * Math.PI / 4 * dNozzles
                            Dim w0 As Double
                            Dim VSys As Double = dVAir * 3.6
                            w0 = VSys / Ad / 3600
                            ' The spigot diameter from the options plus 2 enters the spigot area
                            ' directly here.
                            Dim di_Luk As Double = cOptions.SpigotDiameter + 2
                            Dim L As Double
                            L = cOptions.LengthNInt

                            ' The large negative weight on nozzle velocity balances the positive
                            ' weight on log pressure drop.
                            SoundPowerLevel = -497.121 * Math.Log10(w0) +
                                              20.474 * Math.Log10(VSys / 3600 / (Math.PI / 4 * (di_Luk / 1000) ^ 2)) -
                                              8.259 * Math.Log10(L / 1000) + 271.507 * Math.Log10(dL) + 5.106
                    End Select
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Dew point of room air at the given relative humidity, delegated to Formulas.Tauppunkttemp
    ''' with 1000 as its third argument, the same call CheckWarnings uses.
    ''' </summary>
    Public ReadOnly Property TTau(ByVal dTAirRoom As Double, ByVal dHumidity As Double) As Double
        Get
            TTau = Formulas.Tauppunkttemp(dTAirRoom, dHumidity, 1000)
        End Get
    End Property

    ''' <summary>
    ''' Water return temperature for a fixed water flow. DID604 computes it directly from the
    ''' logistic efficiency. Other series convert the heat from QWaterVwConst into a temperature
    ''' change with 4186/3600.
    ''' </summary>
    Public ReadOnly Property TWaterReturn(ByVal cOptions As OrderCodeOptions, ByVal nCH As eCoolHeat, ByVal dDistanceZ As Double, ByVal dVAir As Double, ByVal dTAirSupply As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWater As Double) As Double
        Get
            ' The DID604 coefficient tables repeat those in QWaterVwConst but are selected by
            ' combined pipe and nozzle conditions.
            Select Case cOptions.Serie
                ' Same capacity-rate ratio as QWaterVwConst.
                Case "DID604"
                    Dim LRC_m_air, LRC_m_water, LRC_Ne As Double
                    Dim LRC_Pm, LRC_Pn, LRC_Ne0, LRC_x, LRC_mt, LRC_nm, LRC_factor As Double
                    Dim ItMittel As Double

                    ' Air heat capacity flow in W/K from l/s.
                    LRC_m_air = dVAir * 1.2 * 1004 / 1000
                    LRC_m_water = dVWater / 3600 * 4186
                    LRC_Ne = LRC_m_air / LRC_m_water

                    'Fall-Unterscheidung
                    'Nenngrösse
                    Select Case cOptions.LengthNInt
                        ' Length 600: first match of pipe count and nozzle type; unmatched
                        ' combinations and other lengths leave the parameters 0.
                        Case 600
                            ' Select Case True tests the conditions in order; the first true one
                            ' sets all seven parameters.
                            Select Case True
                                Case (cOptions.CoilPipes = "4" And cOptions.NozzleType = "Z")
                                    LRC_Pm = -0.0000800771
                                    LRC_Pn = 0.72462
                                    LRC_Ne0 = 0.26364
                                    LRC_x = 0.90982
                                    LRC_mt = 1.0
                                    LRC_nm = 1.0
                                    LRC_factor = 1.0
                                Case (cOptions.CoilPipes = "4" And cOptions.NozzleType = "M")
                                    LRC_Pm = 0.0000500685
                                    LRC_Pn = 0.8595
                                    LRC_Ne0 = 0.53293
                                    LRC_x = 0.7934
                                    LRC_mt = 1.0
                                    LRC_nm = 1.0
                                    LRC_factor = 1.0
                                Case (cOptions.CoilPipes = "4" And cOptions.NozzleType = "G")
                                    LRC_Pm = -0.0000520219
                                    LRC_Pn = 0.75987
                                    LRC_Ne0 = 0.51702
                                    LRC_x = 0.88713
                                    LRC_mt = 1.0
                                    LRC_nm = 1.0
                                    LRC_factor = 1.0
                                Case (cOptions.CoilPipes = "2" And cOptions.NozzleType = "Z")
                                    LRC_Pm = 0.000281698
                                    LRC_Pn = 141.15627
                                    LRC_Ne0 = 385.58121
                                    LRC_x = 0.77608
                                    LRC_mt = 1.0
                                    LRC_nm = 1.0
                                    LRC_factor = 1.0
                                Case (cOptions.CoilPipes = "2" And cOptions.NozzleType = "M")
                                    LRC_Pm = 0.000183294
                                    LRC_Pn = 1.23106
                                    LRC_Ne0 = 0.57713
                                    LRC_x = 0.91517
                                    LRC_mt = 1.0
                                    LRC_nm = 1.0
                                    LRC_factor = 1.0
                                Case (cOptions.CoilPipes = "2" And cOptions.NozzleType = "G")
                                    LRC_Pm = -0.0000513669
                                    LRC_Pn = 0.52713
                                    LRC_Ne0 = 0.19613
                                    LRC_x = 1.21384
                                    LRC_mt = 1.0
                                    LRC_nm = 1.0
                                    LRC_factor = 1.0
                            End Select

                        ' Length 1200 coefficients; G nozzles set LRC_factor to 1.05.
                        Case 1200
                            Select Case True
                                Case (cOptions.CoilPipes = "4" And cOptions.NozzleType = "Z")
                                    LRC_Pm = 0.000170843
                                    LRC_Pn = 26.6449
                                    LRC_Ne0 = 273.67641
                                    LRC_x = 0.60433
                                    LRC_mt = 0.6
                                    LRC_nm = 1.03
                                    LRC_factor = 1.0
                                Case (cOptions.CoilPipes = "4" And cOptions.NozzleType = "M")
                                    LRC_Pm = 0.000258618
                                    LRC_Pn = 43.50888
                                    LRC_Ne0 = 640.75867
                                    LRC_x = 0.61369
                                    LRC_mt = 0.6
                                    LRC_nm = 1.03
                                    LRC_factor = 1.0
                                Case (cOptions.CoilPipes = "4" And cOptions.NozzleType = "G")
                                    LRC_Pm = 0.000513017
                                    LRC_Pn = 7.53383
                                    LRC_Ne0 = 27.4375
                                    LRC_x = 0.71159
                                    LRC_mt = 0.6
                                    LRC_nm = 1.03
                                    LRC_factor = 1.05
                                Case (cOptions.CoilPipes = "2" And cOptions.NozzleType = "Z")
                                    LRC_Pm = -0.000350602
                                    LRC_Pn = 1.0735
                                    LRC_Ne0 = 0.29014
                                    LRC_x = 1.02272
                                    LRC_mt = 1.0
                                    LRC_nm = 1.0
                                    LRC_factor = 1.0
                                Case (cOptions.CoilPipes = "2" And cOptions.NozzleType = "M")
                                    LRC_Pm = 0.000187
                                    LRC_Pn = 1.38661
                                    LRC_Ne0 = 0.54176
                                    LRC_x = 0.95069
                                    LRC_mt = 1.0
                                    LRC_nm = 1.0
                                    LRC_factor = 1.0
                                Case (cOptions.CoilPipes = "2" And cOptions.NozzleType = "G")
                                    LRC_Pm = 0.000107952
                                    LRC_Pn = 1.00948
                                    LRC_Ne0 = 0.57553
                                    LRC_x = 0.99137
                                    LRC_mt = 1.0
                                    LRC_nm = 1.0
                                    LRC_factor = 1.05
                            End Select
                    End Select

                    ' Cooling at length 600 adds 10 % to the factor; heating applies LRC_mt and
                    ' the power LRC_nm.
                    Select Case nCH
                        Case eCoolHeat.Cool
                            ' Applies to both 2- and 4-pipe units at 600.
                            If cOptions.LengthNInt = 600 Then
                                LRC_factor *= 1.1
                            End If

                            ' Logistic efficiency times the factor.
                            ItMittel = (LRC_Pn + (LRC_Pm - LRC_Pn) / (1 + (LRC_Ne / LRC_Ne0) ^ LRC_x)) * LRC_factor

                        Case eCoolHeat.Heat
                            ' Efficiency times LRC_mt, raised to LRC_nm, then times the factor.
                            ItMittel = ((LRC_Pn + (LRC_Pm - LRC_Pn) / (1 + (LRC_Ne / LRC_Ne0) ^ LRC_x)) * LRC_mt) ^
                                       LRC_nm * LRC_factor
                    End Select

                    ' Inlet plus efficiency times the room-to-water difference; 16 °C, 26 °C and
                    ' 0.4 give 20 °C.
                    TWaterReturn = dTWater + ItMittel * (dTAirRoom - dTWater)

                ' Other series go through the heat output, which itself calls
                ' DTRoomWaterAverageVwConst.
                Case Else
                    ' Heat in W over the water capacity flow: −930 W at 200 l/h is
                    ' −930/4186/200·3600 ≈ −4.0 K.
                    Dim Qdpt As Double = QWaterVwConst(cOptions, nCH, dDistanceZ, dVAir, dTAirSupply, dTAirRoom, dTWater, dVWater) /
                                         4186 / dVWater * 3600
                    ' Subtracting a negative change raises the return; in the example 16 − (−4.0)
                    ' = 20 °C. A zero water flow makes the change infinite.
                    TWaterReturn = dTWater - Qdpt
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Bisects the water flow so that the fixed-flow mean difference matches the mean of the given
    ''' flow and return temperatures. The bounds start 10 % outside the allowed range, and each step
    ''' keeps the half that contains the target.
    ''' </summary>
    Public ReadOnly Property VWater(ByVal cOptions As OrderCodeOptions, ByVal nCH As eCoolHeat, ByVal dDistanceZ As Double, ByVal dVAir As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWaterMin As Double, ByVal dVWaterMax As Double, ByVal dTWaterReturn As Double) As Double
        Get
            ' Supply air temperature from the provider for the mode, forwarded to
            ' DTRoomWaterAverageVwConst.
            Dim dTAirSupply As Double = AirWaterSystemsDataProvider.TAir(cOptions.Serie, nCH).Value

            ' Target mean difference; 16/19 °C in a 26 °C room gives −8.5.
            Dim dDTRoomWaterAverageTarget As Double = (dTWater + dTWaterReturn) / 2 - dTAirRoom
            Dim VWrel0, VWrel1 As Double

            ' A two-pipe DID-E is evaluated with cooling data.
            Dim Q As eCoolHeat = If(IsTwoPipeDIDE(cOptions), eCoolHeat.Cool, nCH)

            ' VWrel0 is the upper bound, VWrel1 the lower bound.
            VWrel0 = dVWaterMax * 1.1
            VWrel1 = dVWaterMin * 0.9

            Dim Vw As Double
            ' No iteration limit; the exit conditions below end the loop.
            Do
                ' Midpoint of the current bracket.
                Vw = (VWrel0 + VWrel1) / 2

                ' Mean difference that this flow would produce.
                Dim dDTRoomWaterAverage As Double = DTRoomWaterAverageVwConst(cOptions, Q, dDistanceZ, dVAir, dTAirSupply, dTAirRoom,
                                                                              dTWater, Vw)

                ' Select Case True takes the first true condition.
                Select Case True
                    ' Stops at 0.1 % relative error, or when a bound has crossed the allowed
                    ' range, meaning the solution lies outside it; the last midpoint is returned.
                    Case (Math.Abs((dDTRoomWaterAverage - dDTRoomWaterAverageTarget) / dDTRoomWaterAverageTarget) < 0.001 Or
                          VWrel0 < dVWaterMin Or VWrel1 > dVWaterMax)
                        Exit Do
                    ' In cooling the mean difference is negative and becomes more negative with
                    ' more flow, so a value below target lowers the upper bound; in heating it
                    ' rises with flow, so the lower bound goes up.
                    Case dDTRoomWaterAverage < dDTRoomWaterAverageTarget
                        If nCH = eCoolHeat.Cool Then VWrel0 = Vw
                        If nCH = eCoolHeat.Heat Then VWrel1 = Vw
                    ' The mirror case: above target in cooling raises the lower bound, in heating
                    ' lowers the upper bound.
                    Case dDTRoomWaterAverage > dDTRoomWaterAverageTarget
                        If nCH = eCoolHeat.Cool Then VWrel1 = Vw
                        If nCH = eCoolHeat.Heat Then VWrel0 = Vw
                End Select
            Loop

            ' Returns the last midpoint, which may lie outside the min/max range when the limits
            ' stopped the loop.
            Return Vw
        End Get
    End Property

    ''' <summary>
    ''' Water flow for a fixed water temperature difference. It bisects on a guessed flow until the
    ''' flow implied by the heat balance, heat·3600/(ΔT·4186), agrees within 1 %. PKV uses
    ''' CalcQVWater and DID604 returns 0.
    ''' </summary>
    Public ReadOnly Property VWater1(ByVal cOptions As OrderCodeOptions, ByVal nCH As eCoolHeat, ByVal dDistanceZ As Double, ByVal dVAir As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWaterMin As Double, ByVal dVWaterMax As Double, ByVal dTWaterReturn As Double) As Double
        Get
            Dim Vw, VwCalc, dQW As Double

            ' DID604 has no branch and returns 0.
            Select Case cOptions.Serie
                ' Empty case; VWater1 keeps its default 0.
                Case "DID604"

                Case Else
                    ' Provider route for series with a nozzle-type count above −1.
                    If AirWaterSystemsDataProvider.NozzlesTypeCount(cOptions.Serie) > -1 Then
                        Dim countRegister As Integer
                        Dim aT, Qdpt, VWmin, VWmax, dDeltaTWater As Double

                        ' Nozzle row for the real mode.
                        Dim di As Double = AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                                            State(nCH, cOptions.CoilPipes).ToString()).di
                        countRegister = AirWaterSystemsDataProvider.CoilAmount(cOptions.Serie, cOptions.CoilType, State(nCH, cOptions.CoilPipes))
                        aT = 1

                        Dim lTC As Double = CDbl(cOptions.LengthN)
                        Dim vC As Double
                        Dim tw As Double = dTWater
                        vC = dVAir * 3.6
                        Dim dFw_DN As Double = vC / (lTC / 1000)
                        Dim dL0 As Double = AirWaterSystemsDataProvider.PipeLenghtOffset(cOptions.Serie, cOptions.CoilType)
                        Dim nozzleA As Double = AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                                                 State(nCH, cOptions.CoilPipes).ToString()).a
                        Dim nozzleB As Double = AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                                                 State(nCH, cOptions.CoilPipes).ToString()).b
                        Dim Kz As Double = AirWaterSystemsDataProvider.CorrectionFactor(cOptions.Serie, cOptions.CoilType, State(nCH, cOptions.CoilPipes))

                        ' Flow minus return; the iteration runs only when this is nonzero and air
                        ' flows.
                        dDeltaTWater = dTWater - dTWaterReturn

                        ' Otherwise Vw stays 0 and is returned.
                        If Not (dDeltaTWater = 0) And vC > 0 Then
                            dTWaterReturn = dTWater - dDeltaTWater

                            ' QLI keeps the given maximum as the upper bound; the other series
                            ' start at 1000 times it.
                            Dim dScale As Double = 0
                            Select Case cOptions.Serie
                                Case "QLI"
                                    dScale = 1
                                Case Else
                                    dScale = 1000
                            End Select

                            ' Lower bound is a tenth of the minimum.
                            VWmin = dVWaterMin / 10
                            VWmax = dVWaterMax * dScale

                            ' Bisection with an upper bound that can grow; it also ends when the
                            ' guess falls below the minimum.
                            Do
                                Vw = (VWmin + VWmax) / 2
                                ' Coil characteristic at the guessed flow.
                                Qdpt = fWater(cOptions, nCH, Vw)

                                ' Mean difference from the fixed temperatures, the same on every
                                ' pass.
                                Dim dDTAverage As Double = DTRoomWaterAverageDTConst(dTAirRoom, dTWater, dTWaterReturn)

                                ' Each case computes heat·3600/(ΔT·4186), the flow that would
                                ' carry that heat at the given temperature difference.
                                Select Case cOptions.Serie
                                    Case "AKV"
                                        VwCalc = (nozzleA * Math.Log(vC / ((lTC - dL0) / 1000)) + nozzleB) * ((lTC - dL0) / 1000) *
                                                 dDTAverage * Qdpt * 3600 / ((tw - dTWaterReturn) * 4186)

                                    Case "DID300", "DID612"
                                        ' DID612 sets aT to 0.9 when the active length is 2100 or
                                        ' more, else 1; DID300 keeps 1.
                                        If cOptions.Serie = "DID612" Then
                                            ' Active length: LengthN minus the provider offset.
                                            aT = If(CDbl(cOptions.LengthN) - AirWaterSystemsDataProvider.PipeLenghtOffset(cOptions.Serie, cOptions.CoilType) >= 2100, 0.9, 1)
                                        End If

                                        VwCalc = nozzleA * vC ^ nozzleB * (CInt(cOptions.LengthN) / 1000) ^ (1 - nozzleB) * dDTAverage *
                                                 Qdpt * aT / (dDeltaTWater * 4186) * 3600

                                    Case "DID-R"
                                        VwCalc = nozzleA * vC ^ nozzleB * dDTAverage * Qdpt / dDeltaTWater / 4186 * 3600

                                    Case "DID300B", "DID600B", "DID600B-L", "DID632", "DID312", "TDE"
                                        VwCalc = (nozzleA * Math.Log(vC / ((lTC - dL0) / 1000)) - nozzleB) * ((lTC - dL0) / 1000) *
                                                 dDTAverage * Qdpt * aT / (dDeltaTWater * 4186) * 3600

                                    Case "DID-E"
                                        dL0 = 0
                                        VwCalc = (nozzleA * Math.Log(vC / ((lTC - dL0) / 1000)) - nozzleB) * ((lTC - dL0) / 1000) *
                                                 dDTAverage * Qdpt * aT / (dDeltaTWater * 4186) * 3600

                                    Case "IDH"
                                        VwCalc = nozzleA * (vC / countRegister / ((lTC - dL0) / 1000)) ^ nozzleB * Qdpt *
                                                 ((lTC - dL0) / 1000) * dDTAverage * countRegister * Kz / (dDeltaTWater * 4186) * 3600

                                    Case "QLI"
                                        Select Case cOptions.CoilType
                                            Case "N"

                                            Case "H1"
                                                VwCalc = ((-0.000354 * di ^ 2 + 0.005853 * di - 0.026822) * dFw_DN ^ 2 +
                                                          (0.007323 * di ^ 2 - 0.289552 * di + 2.506056) * dFw_DN) *
                                                         (lTC / 1000) * dDTAverage * Qdpt * Kz / (dDeltaTWater * 4186) * 3600

                                            Case "H2"
                                                VwCalc = ((-0.000196 * di ^ 2 + 0.002837 * di - 0.012035) * dFw_DN ^ 2 +
                                                          (0.021368 * di ^ 2 - 0.34746 * di + 1.955723) * dFw_DN) *
                                                         (lTC / 1000) * dDTAverage * Qdpt * Kz / (dDeltaTWater * 4186) * 3600
                                        End Select
                                End Select

                                ' Agreement within 1 % between implied and guessed flow ends the
                                ' loop.
                                If Math.Abs((VwCalc - Vw) / Vw) < 0.01 Then
                                    Exit Do
                                End If

                                ' A larger implied flow raises the upper bound so that the
                                ' solution stays inside the bracket.
                                If VwCalc > VWmax Then
                                    VWmax = VwCalc
                                End If

                                ' An implied flow below the guess means the guess is too high, so
                                ' it becomes the upper bound; otherwise the lower.
                                If VwCalc < Vw Then
                                    VWmax = Vw
                                Else
                                    VWmin = Vw
                                End If
                            Loop Until Vw < dVWaterMin
                        End If

                        ' The last guess, or 0 when the loop was skipped.
                        VWater1 = Vw
                    Else
                        ' Series with a count of −1 or below; only PKV is handled.
                        Select Case cOptions.Serie
                            Case "PKV"
                                ' VWater1 is passed ByRef as the return variable, so the solved
                                ' flow becomes the result; dQW receives the heat.
                                CalcQVWater(cOptions, dDistanceZ, dTAirRoom, dTWater, dTWaterReturn, VWater1, dQW)
                        End Select
                    End If
            End Select
        End Get
    End Property

#End Region

#Region "Private Functions"

    ''' <summary>
    ''' Bisection for PKV. It adjusts the water flow until the return temperature from the computed
    ''' heat matches the given return, then writes back the flow and the negated heat. The heat
    ''' formula is the fC43 correlation without its size correction, times (ΔT/10)^1.3 and the
    ''' active length.
    ''' </summary>
    Private Sub CalcQVWater(ByVal cOptions As OrderCodeOptions, ByVal dDistanceZ As Double, ByVal dTAirRoom As Double,
                            ByVal dTWater As Double, ByVal dTWaterReturn As Double,
                            ByRef dVWater As Double, ByRef dQWater As Double)
        ' Coil coefficients always come from the cooling table, whatever the mode.
        Dim coil As AirWaterSystemsDataProvider.CoilData =
            AirWaterSystemsDataProvider.CoilParameters(cOptions.Serie, eCoolHeat.Cool, cOptions.CoilType)

        Dim dL0, Length_K, dHeight, dCoilHeight, H1, dFreeArea, diR, Tw, TwReturn, TwMittel, Vw, dTMittel As Double
        Dim A1 As Double = coil._A1
        Dim A2 As Double = coil._A2
        Dim x0 As Double = coil._x0
        Dim p As Double = coil._p

        ' Active length in mm: Length1 minus the pipe offset.
        dL0 = CInt(cOptions.Length1) - AirWaterSystemsDataProvider.PipeLenghtOffset(cOptions.Serie, cOptions.CoilType)
        ' Coil length: nominal length minus 40.
        Length_K = cOptions.LengthNInt - 40
        dHeight = CInt(cOptions.Height)
        dCoilHeight = AirWaterSystemsDataProvider.CoilHeight(cOptions.Serie, cOptions.CoilType)
        ' Distance converted to mm to form H1/Length_K.
        H1 = dDistanceZ * 1000
        ' PKV variant 0 gives 100, L gives 50, anything else 0.
        dFreeArea = FreeAreaFrontFace(cOptions)
        diR = AirWaterSystemsDataProvider.PipeDiameterInside(cOptions.Serie, cOptions.CoilType)
        Tw = dTWater
        TwReturn = dTWaterReturn
        ' Mean water temperature for density and specific heat.
        TwMittel = (dTWater + dTWaterReturn) / 2
        ' Room minus mean water; positive when the water is colder.
        dTMittel = dTAirRoom - (dTWaterReturn + dTWater) / 2

        Dim TwReturnCalc As Double
        Dim VwLow As Double = 0
        ' Upper flow bound: 1000 over the temperature rise, times active length/1000; positive
        ' only when the return is warmer than the supply, infinite when they are equal.
        Dim VwHigh As Double = 1000 / (TwReturn - Tw) * dL0 / 1000
        Dim dQ As Double
        Dim iteration As Integer

        ' Each pass halves the bracket; at most 101 passes run.
        Do
            ' Midpoint flow.
            Vw = (VwLow + VwHigh) / 2

            ' Heat: size factor from H1 over coil length, logistic in free area, height power
            ' laws, a Reynolds factor, then (ΔT/10)^1.3·active length. The Reynolds factor is
            ' 0.709 at Re 0, 0.854 at 2320 and tends to 1.
            dQ = (-0.02094 + 1.0262 * (1 - Math.E ^ (-(H1 / Length_K) / 0.0987))) * Length_K *
                 ((A1 - A2) / (1 + (dFreeArea / x0) ^ p) + A2) * dHeight ^ 1.4 * 0.0324 *
                 (dHeight / dCoilHeight) ^ -1.0466 / dCoilHeight ^ 0.8 *
                 (-0.29108 / (1 + (Formulas.ReW(Vw, diR / 1000, Tw, 0) / 2320) ^ 3) + 1) *
                 (dTMittel / 10) ^ 1.3 * dL0 / 1000

            ' Return temperature: supply plus heat over flow, density and specific heat at the
            ' mean temperature, ×3600.
            TwReturnCalc = Tw + dQ / Vw / (Formulas.RhoW(TwMittel) / 1000) / (Formulas.CW(TwMittel) * 1000) * 3600

            ' 0.1 % relative agreement with the target return ends the search.
            If Math.Abs((TwReturn - TwReturnCalc) / TwReturn) < 0.001 Then
                Exit Do
            End If

            ' A computed return below target means too little rise, hence too much flow, so the
            ' upper bound drops.
            If TwReturnCalc < TwReturn Then
                VwHigh = Vw
            Else
                VwLow = Vw
            End If

            ' Counts passes; the loop runs while the counter is at most 100.
            iteration += 1
        Loop While iteration <= 100

        ' The last midpoint, whether or not it met the tolerance.
        dVWater = Vw
        ' Negated so that heat taken from the room is negative, as in QWaterVwConst.
        dQWater = -dQ
    End Sub

    ''' <summary>
    ''' Effective nozzle area in m²: nominal count times πdi²/4 with di in mm. 40 nozzles of 4 mm
    ''' give 40·1.257e-5 ≈ 5.03e-4.
    ''' </summary>
    Private Function dAeffNozzles(ByVal cOptions As OrderCodeOptions) As Double
        Return AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType, cOptions.NozzleType) *
               (dNozzleDi(cOptions) / 1000) ^ 2 * Math.PI / 4
    End Function

    ''' <summary>
    ''' Nozzle inner diameter from the C2 row, so it is the same in every mode.
    ''' </summary>
    Private Function dNozzleDi(ByVal cOptions As OrderCodeOptions) As Double
        Return AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                eOperationPipes.C2.ToString()).di
    End Function

    ''' <summary>
    ''' Mean effective nozzle velocity: air flow in l/s over a series-specific area, /1000.
    ''' CheckWarnings compares it with the limits 7 and 30.
    ''' </summary>
    Private Function dvEffectivNozzle(ByVal nCH As eCoolHeat, ByVal dVAirValue As Double,
                                      ByVal cOptions As OrderCodeOptions) As Double
        ' AKV and IDH compute the area from di and the count; the remaining series multiply aeff
        ' by the count.
        Select Case cOptions.Serie
            Case "AKV"
                ' AKV's area term multiplies di by the count and by 16.67/1e6, with no square.
                Dim Vnna As Double = AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                                      State(nCH, cOptions.CoilPipes).ToString()).di *
                                     AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN, cOptions.CoilType,
                                                                                    cOptions.NozzleType) * 16.67 / 1000000
                ' Flow/1000 over the area gives the velocity.
                dvEffectivNozzle = dVAirValue / Vnna / 1000
            Case "IDH"
                ' IDH uses the composite key for the count and di² for the circular area.
                Dim Vnna As Double =
                    AirWaterSystemsDataProvider.NozzlesNominal(String.Format("{0}-{1}", cOptions.Serie, cOptions.CoilAmount1), cOptions.LengthN,
                                                                   cOptions.CoilType, cOptions.NozzleType) *
                    ((AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType, cOptions.NozzleType,
                                                                       State(nCH, cOptions.CoilPipes).ToString()).di / 1000) ^ 2 * Math.PI / 4)
                dvEffectivNozzle = dVAirValue / Vnna / 1000
            ' DID-R, BID and the default branch share one formula: flow over aeff times count,
            ' /1000.
            Case "DID-R"
                dvEffectivNozzle = dVAirValue / (AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType,
                                                                                                  cOptions.NozzleType,
                                                                                                  State(nCH, cOptions.CoilPipes).ToString()).aeff *
                                                 AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN,
                                                                                                cOptions.CoilType,
                                                                                                cOptions.NozzleType)) / 1000
            Case "BID"
                dvEffectivNozzle = dVAirValue / (AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType,
                                                                                                  cOptions.NozzleType,
                                                                                                  State(nCH, cOptions.CoilPipes).ToString()).aeff *
                                                 AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN,
                                                                                                cOptions.CoilType,
                                                                                                cOptions.NozzleType)) / 1000
            ' Any series not named above, PKV included, takes this branch.
            Case Else
                dvEffectivNozzle = dVAirValue / (AirWaterSystemsDataProvider.NozzleParameters(cOptions.Serie, cOptions.CoilType,
                                                                                                  cOptions.NozzleType,
                                                                                                  State(nCH, cOptions.CoilPipes).ToString()).aeff *
                                                 AirWaterSystemsDataProvider.NozzlesNominal(cOptions.Serie, cOptions.LengthN,
                                                                                                cOptions.CoilType,
                                                                                                cOptions.NozzleType)) / 1000
        End Select
    End Function

    ''' <summary>
    ''' PKV base output per unit before the temperature and length terms: the same correlation as in
    ''' CalcQVWater without (ΔT/10)^1.3 and the active length, plus a reduction for one size.
    ''' </summary>
    Private Function fC43(ByVal cOptions As OrderCodeOptions, ByVal dDistanceZ As Double, ByVal dTWater As Double, ByVal dVWater As Double) As Double
        Dim Length_K, dHeight, dCoilHeight, H1, dFreeArea, diR, Tw, A1, A2, x0, p As Double
        Dim Vw As Double = dVWater
        ' Cooling coefficients are always used.
        Dim coil As AirWaterSystemsDataProvider.CoilData =
            AirWaterSystemsDataProvider.CoilParameters(cOptions.Serie, eCoolHeat.Cool, cOptions.CoilType)

        A1 = coil._A1
        A2 = coil._A2
        x0 = coil._x0
        p = coil._p

        ' Nominal length minus 40 for the H1/Length_K ratio.
        Length_K = cOptions.LengthNInt - 40
        dHeight = CInt(cOptions.Height)
        dCoilHeight = AirWaterSystemsDataProvider.CoilHeight(cOptions.Serie, cOptions.CoilType)
        H1 = dDistanceZ * 1000
        dFreeArea = FreeAreaFrontFace(cOptions)
        diR = AirWaterSystemsDataProvider.PipeDiameterInside(cOptions.Serie, cOptions.CoilType)
        Tw = dTWater

        ' The Reynolds factor makes the output depend on water flow: 0.709 fully laminar, 1 fully
        ' turbulent.
        Dim dQ As Double = (-0.02094 + 1.0262 * (1 - Math.E ^ (-(H1 / Length_K) / 0.0987))) * Length_K *
                           ((A1 - A2) / (1 + (dFreeArea / x0) ^ p) + A2) * dHeight ^ 1.4 * 0.0324 *
                           (dHeight / dCoilHeight) ^ -1.0466 / dCoilHeight ^ 0.8 *
                           (-0.29108 / (1 + (Formulas.ReW(Vw, diR / 1000, Tw, 0) / 2320) ^ 3) + 1)

        ' Units of length 320 and height 200 lose 6 %.
        If cOptions.LengthNInt = 320 AndAlso dHeight = 200 Then
            dQ *= 0.94
        End If

        Return dQ
    End Function

    ''' <summary>
    ''' Specific heat of air in kJ/(kg·K) as a quadratic in temperature; 20 °C gives about 1.0048.
    ''' </summary>
    Private Function cL(ByVal t As Double) As Double
        ' The correction terms are small, so the value stays close to 1.004 in room temperature
        ' ranges.
        cL = 1.00377 + 0.0000514475 * t + 0.0000000305944 * t ^ 2
    End Function

    ''' <summary>
    ''' Free face area for the PKV variants: 0 gives 100, L gives 50. Other variants, DID300 and
    ''' other series return 0, which makes (0/x0)^p zero and reduces the logistic to A1.
    ''' </summary>
    Private Function FreeAreaFrontFace(ByVal cOptions As OrderCodeOptions) As Double
        Select Case cOptions.Serie
            ' Empty case; the result is 0.
            Case "DID300"

            Case "PKV"
                ' Only variants 0 and L assign a value.
                If cOptions.ConstructionVariant = "0" Then
                    FreeAreaFrontFace = 100
                ElseIf cOptions.ConstructionVariant = "L" Then
                    FreeAreaFrontFace = 50
                End If
        End Select
    End Function

    ''' <summary>
    ''' Coil characteristic over water flow, chosen by the coil's formula letter. DID312 and
    ''' two-pipe DID-E always use the cooling coefficients. Letters not handled return 0.
    ''' </summary>
    Private Function fWater(ByVal cOptions As OrderCodeOptions, ByVal nCH As eCoolHeat, ByVal dVWater As Double) As Double
        ' Forcing the mode changes only the coefficient lookup below.
        If cOptions.Serie = "DID312" OrElse IsTwoPipeDIDE(cOptions) Then
            nCH = eCoolHeat.Cool
        End If

        ' Coefficients for series, mode and coil type.
        Dim coil As AirWaterSystemsDataProvider.CoilData =
            AirWaterSystemsDataProvider.CoilParameters(cOptions.Serie, nCH, cOptions.CoilType)
        Dim dCA As Double

        ' Pipe-count-dependent coefficients are read into dCA; the formulas below do not use them.
        If cOptions.CoilPipes = "2" Then
            dCA = coil._CA_2
        End If

        If cOptions.CoilPipes = "4" Then
            dCA = coil._CA_4
        End If

        ' The formula letter from the data decides the curve shape.
        Select Case coil._Formula
            ' A: offset plus two saturating exponentials with time constants t1 and t2.
            Case "A"
                fWater = coil._y0 + coil._A1 * (1 - Math.E ^ (-dVWater / coil._t1)) +
                         coil._A2 * (1 - Math.E ^ (-dVWater / coil._t2))
            ' B: four-parameter logistic; DID312 switches to its _2100 coefficient set from length
            ' 2100.
            Case "B"
                ' Only DID312 has the length-dependent coefficient set.
                If cOptions.Serie = "DID312" Then
                    If cOptions.LengthNInt < 2100 Then
                        fWater = (coil._A1 - coil._A2) / (1 + (dVWater / coil._x0) ^ coil._p) + coil._A2
                    Else
                        fWater = (coil._A1 - coil._A2_2100) / (1 + (dVWater / coil._X0_2100) ^ coil._p_2100) + coil._A2_2100
                    End If
                Else
                    fWater = (coil._A1 - coil._A2) / (1 + (dVWater / coil._x0) ^ coil._p) + coil._A2
                End If
            ' C: plain power law A1·Vw^p.
            Case "C"
                fWater = coil._A1 * dVWater ^ coil._p
            ' X: the same logistic as B without the length switch.
            Case "X"
                fWater = (coil._A1 - coil._A2) / (1 + (dVWater / coil._x0) ^ coil._p) + coil._A2
            ' Y: logistic in the flow per register, using CoilAmount1.
            Case "Y"
                ' A CoilAmount1 of 0 makes the ratio infinite.
                fWater = (coil._A1 - coil._A2) / (1 + (dVWater / cOptions.CoilAmount1 / coil._x0) ^ coil._p) + coil._A2
            ' Z: cubic polynomial in flow with the flow capped at 1000.
            Case "Z"
                ' The cap keeps the cubic from running away at large flows.
                If dVWater > 1000 Then
                    dVWater = 1000
                End If
                ' A1·V³ + A2·V² + A3·V + x0.
                fWater = coil._A1 * dVWater ^ 3 + coil._A2 * dVWater ^ 2 + coil._A3 * dVWater + coil._x0
        End Select

        coil = Nothing
    End Function

    ''' <summary>
    ''' Maps mode and pipe count to C2, H2, C4 or H4. Pipe counts other than "2" and "4" fall back
    ''' to the two-pipe states, so "" with Cool gives C2.
    ''' </summary>
    Friend Function State(ByVal nCH As eCoolHeat, ByVal sCoilPipes As String) As eOperationPipes
        ' First matching case wins.
        Select Case True
            Case (sCoilPipes = "2" And nCH = eCoolHeat.Cool)
                State = eOperationPipes.C2
            Case (sCoilPipes = "2" And nCH = eCoolHeat.Heat)
                State = eOperationPipes.H2
            Case (sCoilPipes = "4" And nCH = eCoolHeat.Cool)
                State = eOperationPipes.C4
            Case (sCoilPipes = "4" And nCH = eCoolHeat.Heat)
                State = eOperationPipes.H4

            ' Fallback for unknown pipe strings.
            Case Else
                Select Case True
                    Case (nCH = eCoolHeat.Cool)
                        State = eOperationPipes.C2
                    Case (nCH = eCoolHeat.Heat)
                        State = eOperationPipes.H2
                End Select
        End Select
    End Function

    ''' <summary>
    ''' Air density in kg/m³ as a cubic in temperature; 20 °C gives about 1.205.
    ''' </summary>
    Private Function RhoL(ByVal t As Double) As Double
        ' Density falls as the temperature rises, so warmer air gives a larger temperature rise in
        ' PenetrationDepth.
        RhoL = 1.29229 - 0.0046259 * t + 0.000013684 * t ^ 2 - 0.0000000211465 * t ^ 3
    End Function

    ''' <summary>
    ''' True only for series DID-E with two pipes; VWater, QWaterDTConst, DPWater and fWater then
    ''' use cooling data.
    ''' </summary>
    Private Function IsTwoPipeDIDE(ByVal cOptions As OrderCodeOptions) As Boolean
        IsTwoPipeDIDE = False
        If cOptions.Serie = "DID-E" AndAlso cOptions.CoilPipes = "2" Then
            IsTwoPipeDIDE = True
        End If
    End Function

#End Region

#Region "Check Functions"

    ''' <summary>
    ''' Returns False when any operating limit is broken. The checks cover nozzle velocity outside
    ''' 7–30, zero air flow (not for PKV), water below dew point, and water flow outside its range
    ''' under the active strategy. Each failing check sets False, and nothing resets it to True.
    ''' </summary>
    Public Function CheckWarnings(ByVal nCoolHeat As eCoolHeat, ByVal nStrategy As eStrategy,
                                  ByVal cOptions As OrderCodeOptions, ByVal dVAir As Double, ByVal dTAirRoom As Double, ByVal dTWater As Double, ByVal dVWater As MinMaxValue,
                                  ByVal dHumidity As Double) As Boolean

        ' Starts as True; the checks can only lower it.
        CheckWarnings = True

        'Genaue v eff berechnen
        Select Case cOptions.Serie
            ' PKV has no nozzle velocity check.
            Case "PKV"

            ' Other series: effective nozzle velocity against both limits.
            Case Else
                ' Velocity from dvEffectivNozzle for the mode.
                Dim v As Double = dvEffectivNozzle(nCoolHeat, dVAir, cOptions)

                ' Below 7 fails only when there is air flow.
                If (v < cVeffMin) And (dVAir > 0) Then
                    CheckWarnings = False
                End If

                ' Above 30 fails only with air flow.
                If (v > cVeffMax) And (dVAir > 0) Then
                    CheckWarnings = False
                End If

                ' Zero air flow fails for every non-PKV series.
                If (dVAir = 0) Then
                    CheckWarnings = False
                End If
        End Select

        ' Temperature and water flow checks; non-PKV series apply them only when air flows.
        Select Case cOptions.Serie
            ' PKV runs the checks regardless of air flow.
            Case "PKV"

                ' Supply water below the room dew point fails.
                If dTWater < Formulas.Tauppunkttemp(dTAirRoom, dHumidity, 1000) Then
                    CheckWarnings = False
                End If

                ' Too much water fails under both strategies.
                If (dVWater.Value > dVWater.MaxValue) And (nStrategy = eStrategy.V_WaterConst) Then
                    CheckWarnings = False
                End If

                If (dVWater.Value > dVWater.MaxValue) And (nStrategy = eStrategy.dT_WaterConst) Then
                    CheckWarnings = False
                End If

                ' Too little water fails under the fixed-flow strategy.
                If (dVWater.Value < dVWater.MinValue) And (nStrategy = eStrategy.V_WaterConst) Then
                    CheckWarnings = False
                End If

                ' Cooling with water not below room temperature fails under the fixed-ΔT strategy;
                ' only otherwise is the low-flow test checked.
                If (dTWater >= dTAirRoom) And (nCoolHeat = eCoolHeat.Cool) And
                   (nStrategy = eStrategy.dT_WaterConst) Then
                    CheckWarnings = False
                ElseIf (dVWater.Value < dVWater.MinValue) And (nStrategy = eStrategy.dT_WaterConst) Then
                    CheckWarnings = False
                End If

            ' Same checks as PKV, each also requiring positive air flow.
            Case Else
                ' The dew point check is skipped without air flow.
                If dTWater < Formulas.Tauppunkttemp(dTAirRoom, dHumidity, 1000) And dVAir > 0 Then
                    CheckWarnings = False
                End If

                ' Each flow limit test is tied to one strategy; other strategies pass.
                If (dVWater.Value > dVWater.MaxValue) And (dVAir > 0) And (nStrategy = eStrategy.V_WaterConst) Then
                    CheckWarnings = False
                End If

                If (dVWater.Value > dVWater.MaxValue) And (dVAir > 0) And (nStrategy = eStrategy.dT_WaterConst) Then
                    CheckWarnings = False
                End If

                If (dVWater.Value < dVWater.MinValue) And (dVAir > 0) And (nStrategy = eStrategy.V_WaterConst) Then
                    CheckWarnings = False
                End If

                ' Cooling water at or above room temperature fails under the fixed-ΔT strategy;
                ' otherwise a low flow is checked.
                If (dTWater >= dTAirRoom) And (nCoolHeat = eCoolHeat.Cool) And (dVAir > 0) And
                   (nStrategy = eStrategy.dT_WaterConst) Then
                    CheckWarnings = False
                ElseIf (dVWater.Value < dVWater.MinValue) And (dVAir > 0) And
                    (nStrategy = eStrategy.dT_WaterConst) Then
                    CheckWarnings = False
                End If
        End Select
    End Function

#End Region
End Module
