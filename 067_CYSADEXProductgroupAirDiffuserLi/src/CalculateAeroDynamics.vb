' Provides the aerodynamic formulas used to size air diffusers, grilles and nozzles: throw
' velocity at a distance, velocity at a height, temperature difference, maximum throw, grille jet
' data and nozzle discharge angles. The diffuser entry points take a series key, load one legacy
' coefficient row through GetLegacy_AeroDynamicData, wrap it in LTType and branch on its DTyp and
' flag fields. The velocity-at-height path also loads VH1 rows into Vh1Type and H1 rows into
' H1Type. Their log-spaced tables are read by calc_c2 and calc_h1x, and the results feed calc_vh1.
' The nozzle cooling and heating cases and GrillData work only from their arguments and fixed
' coefficients. Invalid combinations are mostly reported by returning -1 or NaN rather than by
' throwing.
Imports System.Runtime.Serialization
Imports Tools.Zalnero
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.Cnt
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CommonServiceLocator

''' <summary>
''' This module is comming from the legacy code. It contains the calculation formula used during the calculation Methods 
''' </summary>
''' <remarks></remarks>
Public Module CalculateAeroDynamics

    ''' <summary>
    ''' Structure for Legacy DiffusorType as used in calculations 
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LTType
        ''' <summary>
        ''' Describtion
        ''' </summary>
        ''' <remarks></remarks>
        Public SERIE As String

        ''' <summary>
        ''' DTyp selects the formula branch in CalculateVolumeFlowLow,
        ''' CalculateTemperatureDifference and CalculateVelocityH1. A value a given Select does not
        ''' handle falls through to that function's default: NaN for the throw velocity, a zero
        ''' factor (so a 0 result) for the temperature difference, and NaN for the h1 velocity.
        ''' </summary>
        Public DTyp As Integer
        Public T_MIN As Integer
        Public T_MAX As Integer
        Public V_MAX As Double
        Public A_EFF As Double
        Public VP_MIN As Double
        Public V_MIN As Double
        Public V_BEST As Double
        Public VEXPONENT As Double
        Public VL_SPEZ As Integer
        Public xk As Integer
        Public VL_MIN_L As Double
        Public Vl_Max_L As Double
        Public VL_MIN_A As Double
        Public VL_MAX_A As Double
        ''' <summary>
        ''' Filled 1-based from VL_VEXP, VL_C1, VL_C2 and VL_AEXP into slots 1 to 4; slot 0 stays 0.
        ''' The throw formulas use slot 1 as the volume exponent, slot 2 as the factor, slot 3 as
        ''' the distance exponent and slot 4 as the exponent of the spacing A or B.
        ''' </summary>
        Public VL_C() As Double
        Public VL_D1 As Double
        Public VL_D2 As Double
        Public VL_D3 As Double
        Public VL_MAX_AB As Double
        ''' <summary>
        ''' Slots 1 and 2 come from DT_C1 and DT_C2 and form the factor L ^ DT_C(1) * DT_C(2) in
        ''' CalculateTemperatureDifference; slot 0 is never set.
        ''' </summary>
        Public DT_C() As Double
        Public VH1_SPEZ As Integer
        Public VH1_RASTER As Integer
        Public VH1_MIN_H1 As Double
        Public VH1_MAX_H1 As Double
        Public VH1_BEST_H1 As Double
        Public VH1_MIN_A As Double
        Public VH1_MAX_A As Double
        Public VH1_BEST_A As Double
        Public VH1_BEST_B As Double
        Public X_BEST As Double
        Public X_MIN As Double
        Public VH1_VEXPONENT As Double
        Public VH1_Varianten As Integer
        Public VH1_C1 As Double
        Public VH1_C2 As Double
        Public H1_EXPONENT As Double
        Public H1_SPEZ As Integer
        Public et As Integer
        Public DP_LWA_IND As Integer
        ''' <summary>
        ''' True only when the stored VH1_BEST_B holds the sentinel -1; the constructor sets it and
        ''' then replaces VH1_BEST_B with VH1_MAX_A.
        ''' </summary>
        Public bSingleRow As Boolean

        Public erg_vh1 As Double
        Public erg_vl As Double

        ''' <summary>
        ''' Copies one legacy row field by field. Each .Value requires its nullable column to hold a
        ''' value, and only V_MIN has a fallback. Callers pass the result of FirstOrDefault, so an
        ''' unknown key gives Nothing here and the first member access fails.
        ''' </summary>
        Public Sub New(ByVal dataLegacyLt As AeroDynamicDataLegacy)
            VL_C = New Double(4) {}
            DT_C = New Double(2) {}

            SERIE = dataLegacyLt.Serie
            DTyp = dataLegacyLt.DTYP
            T_MIN = dataLegacyLt.TMIN
            T_MAX = dataLegacyLt.TMAX
            V_MAX = dataLegacyLt.V_MAX_S.Value
            A_EFF = dataLegacyLt.A_EFF.Value
            VP_MIN = dataLegacyLt.VP_MIN.Value
            ' Without a stored minimum volume, it is derived from the minimum velocity and
            ' effective area, e.g. VP_MIN 2 and A_EFF 0.01 give V_MIN = 2 * 0.01 * 1000 = 20.
            If (dataLegacyLt.V_MIN Is Nothing) Then
                V_MIN = VP_MIN * A_EFF * 1000
            Else
                V_MIN = dataLegacyLt.V_MIN.Value
            End If

            V_BEST = dataLegacyLt.V_Best.Value
            VEXPONENT = dataLegacyLt.VEXPONENT.Value
            VL_SPEZ = dataLegacyLt.VL_SPEZ.Value
            xk = dataLegacyLt.XK.Value
            VL_MIN_L = dataLegacyLt.VL_MIN_L.Value
            VL_MIN_L = dataLegacyLt.VL_MIN_L.Value
            Vl_Max_L = dataLegacyLt.VL_MAX_L.Value
            VL_MIN_A = dataLegacyLt.VL_MIN_A.Value
            VL_MAX_A = dataLegacyLt.VL_MAX_A.Value
            VL_C(1) = dataLegacyLt.VL_VEXP.Value
            VL_C(2) = dataLegacyLt.VL_C1.Value
            VL_C(3) = dataLegacyLt.VL_C2.Value
            VL_C(4) = dataLegacyLt.VL_AEXP.Value
            VL_D1 = dataLegacyLt.VL_D1.Value
            VL_D2 = dataLegacyLt.VL_D2.Value
            VL_D3 = dataLegacyLt.VL_D3.Value
            VL_MAX_AB = dataLegacyLt.VL_MAX_AB.Value
            DT_C(1) = dataLegacyLt.DT_C1.Value
            DT_C(2) = dataLegacyLt.DT_C2.Value
            VH1_SPEZ = dataLegacyLt.VH1_SPEZ.Value
            VH1_RASTER = dataLegacyLt.VH1_RASTER.Value
            VH1_MIN_H1 = dataLegacyLt.VH1_MIN_H1.Value
            VH1_MAX_H1 = dataLegacyLt.VH1_MAX_H1.Value
            VH1_BEST_H1 = dataLegacyLt.VH1_BEST_H1.Value
            VH1_MIN_A = dataLegacyLt.VH1_MIN_A.Value
            VH1_MAX_A = dataLegacyLt.VH1_MAX_A.Value
            VH1_BEST_A = dataLegacyLt.VH1_BEST_A.Value
            VH1_BEST_B = dataLegacyLt.VH1_BEST_B.Value
            ' -1 marks a single-row product. The best spacing B then becomes the maximum spacing
            ' A, so later code that reads VH1_BEST_B still gets a usable distance.
            If VH1_BEST_B = -1 Then
                bSingleRow = True
                VH1_BEST_B = VH1_MAX_A
            End If
            X_BEST = dataLegacyLt.X_BEST.Value
            X_MIN = dataLegacyLt.X_MIN.Value
            VH1_VEXPONENT = dataLegacyLt.VEXPONENT.Value
            VH1_Varianten = dataLegacyLt.VH1_VARIANTEN.Value
            VH1_C1 = dataLegacyLt.VH1_C1.Value
            VH1_C2 = dataLegacyLt.VH1_C2.Value
            H1_EXPONENT = dataLegacyLt.H1EXPONENT.Value
            H1_SPEZ = dataLegacyLt.H1_SPEZ.Value
            et = dataLegacyLt.ET.Value
            DP_LWA_IND = dataLegacyLt.DP_LWA_IND.Value

        End Sub

        ''' <summary>
        ''' Leaves every field at its default and both coefficient arrays Nothing, so VL_C and DT_C
        ''' must be assigned before any formula indexes them.
        ''' </summary>
        Public Sub New()

        End Sub

    End Class

    ''' <summary>
    ''' Result record of GrillData, serialisable through DataContract. Only members marked
    ''' DataMember are written, so EffectiveVelocity travels through its private backing field and
    ''' not through the property.
    ''' </summary>
    <Serializable(), DataContract()> Public Class GrillDataStructure
        <DataMember()>
        Private _effectiveVelocity As Double
        <DataMember()>
        Public Exponent02 As Double
        <DataMember()>
        Public MaxvL As Double
        <DataMember()>
        Public deltaTL As Double
        <DataMember()>
        Public Induction As Double
        <DataMember()>
        Public AirDropatL As Double
        <DataMember()>
        Public AEff As Double
        <DataMember()>
        Public vEffCritical As Double

        Public Sub New(ByVal ni As Integer)
        End Sub

        Public Property EffectiveVelocity As Double
            Get
                Return _effectiveVelocity
            End Get
            Set(value As Double)
                _effectiveVelocity = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Structure for Legacy DiffusorType h1 table  a table
    ''' </summary>
    ''' <remarks></remarks>
    Public Class H1Type
        Public TYP As String
        Public Anzahl As Integer
        Public H() As Double
        ''' <summary>
        ''' H1_MIN and M1_MAX are the first and last heights of the log-spaced H table; calc_h1x
        ''' rejects heights outside them.
        ''' </summary>
        Public H1_MIN As Double
        Public M1_MAX As Double

        ''' <summary>
        ''' Reads the properties H1 to H&lt;Anzahl&gt; of the row by reflection into H(1) to
        ''' H(Anzahl). ReDim gives Anzahl + 1 slots, so H(0) stays 0 and calc_h1x indexes from 1. If
        ''' a named property is missing, GetProperty returns Nothing and the call fails.
        ''' </summary>
        Public Sub New(h1 As Airdiffuser_H1Legacy)
            TYP = h1.Serie
            H1_MIN = h1.H1_MIN
            M1_MAX = h1.M1_MAX
            Anzahl = h1.ANZAHL

            ReDim H(Anzahl)
            Dim sFeld As String
            For i = 1 To Anzahl
                sFeld = "H" & i.ToString
                H(i) = h1.GetType().GetProperty(sFeld).GetValue(h1, Nothing)
            Next
        End Sub

    End Class

    ''' <summary>
    ''' Structure for Legacy DiffusorType vh1 table
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Vh1Type
        Public TYP As String
        Public A_TYP As Integer
        Public Anzahl As Integer
        ''' <summary>
        ''' Fixed size 41. The constructor always reads S1 to S40 whatever Anzahl is, while calc_c2
        ''' uses Anzahl to pick the last valid entry and to space the table.
        ''' </summary>
        Public s(40) As Double
        Public BMIN As Double
        Public BMAX As Double
        ''' <summary>
        ''' ANFANG and ENDE are the smallest and largest spacing covered by the s table.
        ''' CalculateVelocityH1 instead uses BMIN and BMAX to decide which table row applies.
        ''' </summary>
        Public ANFANG As Double
        Public ENDE As Double
        Public VH1_VEXPONENT As Double

        Public Sub New(dataVH1 As VH1Legacy)
            TYP = dataVH1.Serie
            A_TYP = dataVH1.A_TYP
            VH1_VEXPONENT = dataVH1.VEXPONENT
            BMIN = dataVH1.B_MIN
            BMAX = dataVH1.B_MAX
            ANFANG = dataVH1.ANFANG
            ENDE = dataVH1.ENDE
            Anzahl = dataVH1.ANZAHL

            Dim sFeld As String
            ' s.GetUpperBound(0) is 40, so every VH1Legacy row must expose S1 to S40; slot 0 is
            ' never filled.
            For i = 1 To s.GetUpperBound(0)
                sFeld = "S" & i.ToString
                s(i) = dataVH1.GetType().GetProperty(sFeld).GetValue(dataVH1, Nothing)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Shared tolerance that lowers the accepted minimum height in calc_vh1 by 0.1.
    ''' </summary>
    Private cSefkerBonus As Double = -0.1

    ''' <summary>
    ''' Calculate the Aus Austrittsgeschwindigkeit from vh1
    ''' </summary>
    ''' <param name="uLT"></param>
    ''' <param name="dActDist"></param>
    ''' <param name="dVol"></param>
    ''' <param name="dH1"></param>
    ''' <param name="nType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function calc_vh1(uLT As LTType, dActDist As Double, dVol As Double, dH1 As Double, nType As Integer) As Double
        ' Computes the velocity at height dH1 with one of four formulas chosen by nType, using the
        ' coefficients in uLT. CalculateVelocityH1 often sets uLT.VH1_C1 or VH1_VEXPONENT just
        ' before the call. Out-of-range input gives -1, a disabled coefficient gives NaN, and an
        ' nType outside 1 to 4 leaves the result at 0.
        Dim erg As Double

        ' Range check with tolerance, e.g. VH1_MIN_H1 = 1 accepts dH1 from 0.9 up to VH1_MAX_H1.
        ' Spacings below VH1_MIN_A are rejected, but there is no upper check on spacing because
        ' callers already cap it with VH1_MAX_A.
        If dH1 < uLT.VH1_MIN_H1 + cSefkerBonus Or dActDist < uLT.VH1_MIN_A Or dH1 > uLT.VH1_MAX_H1 Then
            erg = -1
        Else
            Select Case nType
                Case 1
                    ' Type 1 scales with the spacing raised to VH1_C2 and the volume raised to
                    ' VH1_VEXPONENT, divided by the height raised to H1_EXPONENT.
                    erg = uLT.VH1_C1 * (dActDist ^ uLT.VH1_C2) * (dVol ^ uLT.VH1_VEXPONENT) / (dH1 ^ uLT.H1_EXPONENT)
                Case 2
                    ' A stored VH1_C1 of -1 marks the coefficient as unavailable, and NaN tells
                    ' the caller no value exists.
                    If uLT.VH1_C1 <> -1 Then
                        erg = uLT.VH1_C1 * (dVol ^ uLT.VH1_VEXPONENT) / (dH1 ^ uLT.H1_EXPONENT)
                    Else
                        erg = Double.NaN
                    End If
                Case 3
                    ' Type 3 divides additionally by the height correction that calc_h1x
                    ' interpolates from the H1 table. A NaN from that lookup makes the whole
                    ' result NaN.
                    Dim h1 As Double = calc_h1x(uLT.SERIE, dH1)

                    If h1 <> -1 Then
                        erg = uLT.VH1_C1 * (dVol ^ uLT.VH1_VEXPONENT) / ((dH1 ^ uLT.H1_EXPONENT) * h1)
                    Else
                        erg = Double.NaN
                    End If
                Case 4
                    ' Type 4 is linear in volume and uses VH1_VEXPONENT as the exponent of the
                    ' spacing instead of the volume.
                    erg = (uLT.VH1_C1 * dVol + uLT.VH1_C2) * dActDist ^ (uLT.VH1_VEXPONENT) / (dH1 ^ uLT.H1_EXPONENT)
            End Select
        End If

        Return erg

    End Function
    ''' <summary>
    ''' Valumeflow dependent maximum throw for diffusers
    ''' </summary>
    ''' <param name="sLTKey"></param>
    ''' <param name="dVol"></param>
    ''' <param name="dA"></param>
    ''' <param name="dB"></param>
    ''' <param name="dXdAlpha"></param>
    ''' <param name="dH1"></param>
    ''' <param name="bCeilingEffect"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalculateVolumeFlowLow(sLTKey As String, dVol As Double, dA As Double, dB As Double, dXdAlpha As Double, dH1 As Double, bCeilingEffect As Boolean, bSingleRow As Boolean) As Double

        ' Loads the first coefficient row for the key and computes the throw velocity at distance
        ' dH1 + dXdAlpha, branching on DTyp. Branches 2 and 7 return at once, and every other
        ' branch returns dVL at the end. A DTyp or VL_SPEZ the Select does not handle leaves the
        ' initial NaN.
        Dim datalegacyLt As AeroDynamicDataLegacy = (From dataLTRow In GetLegacy_AeroDynamicData(sLTKey) Select dataLTRow).FirstOrDefault
        Dim uLT As LTType = New LTType(datalegacyLt)
        Dim dVLb As Double
        Dim dVL As Double = Double.NaN

        Select Case uLT.DTyp
            Case 1
                Select Case uLT.VL_SPEZ
                    Case 0, 1
                        ' VL_SPEZ 0 or 1 uses the full volume. The distance is capped at Vl_Max_L,
                        ' so larger distances give the same velocity as Vl_Max_L.
                        dVL = uLT.VL_C(2) * (Math.Min(uLT.Vl_Max_L, dH1 + dXdAlpha) ^ uLT.VL_C(3)) * (dVol ^ uLT.VL_C(1)) ' n.c.c.
                    Case 2
                        ' VL_SPEZ 2 splits the volume in half before applying the exponent, e.g.
                        ' 400 becomes 200 ^ VL_C(1).
                        dVL = uLT.VL_C(2) * (Math.Min(uLT.Vl_Max_L, dH1 + dXdAlpha) ^ uLT.VL_C(3)) * ((dVol / 2) ^ uLT.VL_C(1)) ' n.c.r.
                    Case 9
                        ' VL_SPEZ 9 marks a combination the product does not support; -1 is the
                        ' reject value callers test for.
                        dVL = -1 ' ungültige Kombination -> n.c.c. gestartet

                End Select
            Case 2, 7
                Dim xAdd As Double = dXdAlpha

                ' A zero or NaN spacing means none was given, so the maximum VL_MAX_A is used;
                ' otherwise the spacing is capped at it. E.g. with VL_MAX_A 4, dA 0 becomes 4 and
                ' dA 6 becomes 4.
                If dA = 0 Or Double.IsNaN(dA) Then
                    dA = uLT.VL_MAX_A
                Else
                    dA = Math.Min(uLT.VL_MAX_A, dA)
                End If

                If dB = 0 Or Double.IsNaN(dB) Then
                    dB = uLT.VL_MAX_A
                Else
                    dB = Math.Min(uLT.VL_MAX_A, dB)
                End If

                ' Series "FDE-" uses a formula linear in volume; all others use the power law.
                ' Both sides are evaluated, and the larger velocity (from the smaller spacing) is
                ' kept.
                Select Case uLT.SERIE
                    Case "FDE-"
                        Dim dla As Double = ((dVol * uLT.VL_C(2) - uLT.VL_C(2)) / (xAdd + dH1) / (dA ^ uLT.VL_C(4)))
                        dVLb = ((dVol * uLT.VL_C(2) - uLT.VL_C(2)) / (xAdd + dH1) / (dB ^ uLT.VL_C(4)))
                        dVL = Math.Max(dla, dVLb)
                    Case Else
                        Dim dla As Double = dVol ^ (uLT.VL_C(1)) * uLT.VL_C(2) * (xAdd + dH1) ^ (uLT.VL_C(3)) / dA ^ uLT.VL_C(4)
                        dVLb = dVol ^ (uLT.VL_C(1)) * uLT.VL_C(2) * (xAdd + dH1) ^ (uLT.VL_C(3)) / dB ^ uLT.VL_C(4)
                        dVL = Math.Max(dla, dVLb)
                End Select
                ' Returns directly, so the DTyp 2/7 result never reaches the later branches.
                Return dVL


            Case 3
                Dim xAdd As Double = dXdAlpha

                Select Case uLT.VL_SPEZ
                    Case 0, 1 ' n.c.c.
                        dVL = uLT.VL_C(2) * (Math.Min(uLT.Vl_Max_L, dH1 + xAdd) ^ uLT.VL_C(3)) * (dVol ^ uLT.VL_C(1))
                    Case 2 ' n.c.r.
                        dVL = uLT.VL_C(2) * (Math.Min(uLT.Vl_Max_L, dH1 + xAdd) ^ uLT.VL_C(3)) * ((dVol / 2) ^ uLT.VL_C(1))
                    ' VL_SPEZ 3 clamps each spacing into VL_MIN_A to VL_MAX_A after defaulting
                    ' zero or NaN to the maximum. E.g. with limits 1 and 4, dA 0.5 becomes 1 and
                    ' dA 6 becomes 4. The larger of the A and B velocities is returned.
                    Case 3 ' c.c.

                        If dA = 0 Or Double.IsNaN(dA) Then
                            dA = uLT.VL_MAX_A
                        End If
                        dA = Math.Max(Math.Min(uLT.VL_MAX_A, dA), uLT.VL_MIN_A)
                        dVL = dVol ^ (uLT.VL_C(1)) * uLT.VL_C(2) * (xAdd + dH1) ^ (uLT.VL_C(3)) / dA ^ (uLT.VL_C(4)) ' vl used for length A

                        If dB = 0 Or Double.IsNaN(dB) Then
                            dB = uLT.VL_MAX_A
                        End If
                        dB = Math.Max(Math.Min(uLT.VL_MAX_A, dB), uLT.VL_MIN_A)
                        dVLb = dVol ^ (uLT.VL_C(1)) * uLT.VL_C(2) * (xAdd + dH1) ^ (uLT.VL_C(3)) / dB ^ (uLT.VL_C(4))
                        dVL = Math.Max(dVL, dVLb)
                    Case 9
                        dVL = -1 ' ungültige Kombination
                End Select

            Case 4
                ' Dividing by dH1c ^ (-VL_C(1)) multiplies by dH1c ^ VL_C(1). E.g. VL_C(1) = -1
                ' and a total distance of 2 halve the linear volume term.
                Dim dH1c As Double = dH1 + dXdAlpha
                dVL = uLT.VL_C(2) * dVol + uLT.VL_C(3)
                dVL = dVL / (dH1c ^ (-uLT.VL_C(1)))
                ' With ceiling effect the round-deck result is raised by the factor 1.4, the same
                ' factor CalculateVelocityH1 applies for DTyp 4.
                If bCeilingEffect Then : dVL = dVL * 1.4 : End If
            Case 5

                Dim dLA As Double
                Dim dSVeff As Double
                Dim dEff As Double
                Dim dLL As Double
                Dim xAdd As Double = dXdAlpha

                ' A short spacing B relative to A (B/A below 0.15, B not zero) raises the result
                ' by 1.4. Because And does not short-circuit, dB / dA is evaluated even when dB is
                ' 0.
                If dB <> 0 And dB / dA < 0.15 Then
                    dEff = 1.4
                Else
                    dEff = 1
                End If

                ' Only a positive spacing A gives a result; otherwise dVL stays NaN.
                If dA > 0 Then
                    dSVeff = Math.Sqrt(uLT.A_EFF)
                    dLA = dVol / 1000 / dSVeff

                    ' dXdAlpha is an angle in degrees here, and the throw length is the slant
                    ' distance to A, e.g. dA 3 at 60 degrees gives dLL = 3 / 0.5 = 6.
                    dLL = dA / Math.Cos(xAdd / 180 * System.Math.PI)
                    dVL = dLA * uLT.VL_C(2) / dLL * dEff
                End If
        End Select
        Return dVL
    End Function

#Region "Nozzle Heating"
    ''' <summary>
    ''' Helper for the heating search. It sets dl from the first argument and dVl, sets dy from the
    ''' temperature difference and dl cubed, and returns (dy + dH) / dl. CalculateNozzlesHeatingCase
    ''' passes its velocity as the first argument and the equivalent diameter as dDeff, and treats
    ''' the return value as a sine.
    ''' </summary>
    Public Function dCalcASIN(dVeff As Double, dVl As Double, dDT As Double, dDeff As Double, dV As Double, dH As Double, ByRef dl As Double, ByRef dy As Double) As Double
        Dim dsinalpha As Double
        dl = dVeff * 7.45 / dVl
        dy = 4442614.2 * (dDT * dDeff ^ 3 * dl ^ 3) / (295 * (dV * 3.6) ^ 2)
        dsinalpha = (dy + dH) / dl

        Return dsinalpha
    End Function

    ''' <summary>
    ''' Finds the discharge angle at which the computed height velocity dVh1 matches the value
    ''' passed in dVh1. It returns 0 on a match, 1 or 2 when the match is not reached or the height
    ''' is negative, and 3 when dAeff is negative. All geometry and velocities are returned through
    ''' the ByRef arguments, and they hold the values of the last angle tried.
    ''' </summary>
    Public Function CalculateNozzlesCoolingCase(bDischarging As Boolean, dA As Double, dB As Double, dH As Double, dDT As Double, dAeff As Double, dV As Double, ByRef dH1 As Double, ByRef dVh1 As Double, ByRef dVl As Double, ByRef dAlpha As Double, ByRef dDTL As Double, ByRef dDTH1 As Double, ByRef dL As Double, ByRef dI As Double) As Integer
        Dim nAngle, nStep As Integer
        Dim dy, dRise, dAv, dVeff, dEeff As Double
        Dim dVh1Target As Double = dVh1
        Dim nResult As Integer = 0

        If dAeff >= 0 Then
            ' dVeff is the diameter of a circle with area dAeff, dEeff the side of a square with
            ' that area, and dAv the volume flow divided by 1000 and by that side.
            dVeff = Math.Sqrt(4 * dAeff / System.Math.PI)
            dEeff = Math.Sqrt(dAeff)
            dAv = dV / 1000 / dEeff

            Dim dD15 As Double
            ' Same narrow-spacing factor as elsewhere: 1.4 when B is nonzero and below 0.15 of A.
            If dB <> 0 And dB / dA < 0.15 Then
                dD15 = 1.4
            Else
                dD15 = 1
            End If

            Dim nMinAngle As Integer
            Dim nMaxAngle As Integer = -75
            nMinAngle = 75
            nStep = 75
            nAngle = 75
            Dim nLastAngle As Integer = 75

            ' search the largest angle with a positive height
            Do
                dAlpha = nAngle / 180 * System.Math.PI
                dL = dA / Math.Cos(dAlpha)
                dRise = dA * Math.Tan(dAlpha)
                ' The height at the target distance is the base height plus the geometric rise
                ' plus a buoyancy drop dy, which grows with the cube of the slant length and falls
                ' with the square of the volume.
                dy = 987247.6 * (dDT * dVeff ^ 3 * dL ^ 3) / (295 * (dV * 3.6) ^ 2) * 4.5
                dH1 = dH + dRise + dy
                If dH1 > 0 Then
                    nMaxAngle = Math.Max(nAngle, nMaxAngle)
                    nLastAngle = nAngle
                    nStep = Math.Max((nMaxAngle - nAngle) \ 2, 1)
                Else
                    nMaxAngle = nAngle - 1
                    nStep = Math.Min((nLastAngle - nAngle) \ 2, -1)
                End If
                If nMaxAngle >= 75 Or nStep = 1 Then
                    Exit Do
                End If
                nAngle = nAngle + nStep
            Loop

            ' search the smallest angle with a positive height
            nAngle = -75
            Do
                dAlpha = nAngle / 180 * System.Math.PI
                dL = dA / Math.Cos(dAlpha)
                dRise = dA * Math.Tan(dAlpha)
                dy = 987247.6 * (dDT * dVeff ^ 3 * dL ^ 3) / (295 * (dV * 3.6) ^ 2) * 4.5
                dH1 = dH + dRise + dy
                If dH1 > 0 Then
                    nMinAngle = Math.Min(nAngle, nMinAngle)
                    nLastAngle = nAngle
                    nStep = Math.Min((nMinAngle - nAngle) \ 2, -1)
                Else
                    nMinAngle = nAngle + 1
                    nStep = Math.Max((nLastAngle - nAngle) \ 2, 1)
                End If
                If nMinAngle <= -75 Or nStep = -1 Then
                    Exit Do
                End If
                nAngle = nAngle + nStep
            Loop

            ' search the angle that meets the requested velocity
            Dim dUpper As Double = nMaxAngle
            Dim dLower As Double = nMinAngle
            Dim dStep As Double = (nMaxAngle - nMinAngle) / 4
            Dim dAngle As Double = nMinAngle
            Do
                dAngle = dAngle + dStep
                dAlpha = dAngle / 180 * System.Math.PI
                dL = dA / Math.Cos(dAlpha)
                dRise = dA * Math.Tan(dAlpha)
                dy = 987247.6 * (dDT * dVeff ^ 3 * dL ^ 3) / (295 * (dV * 3.6) ^ 2) * 4.5
                dH1 = dH + dRise + dy
                If bDischarging Then
                    dVl = dAv * 7.45 / dL * dD15
                    dVh1 = Math.Min(0.48 * dVl ^ 1.184 / dH1, dVl)
                Else
                    dVh1 = dAv * 7.45 / (dL + dH1) * dD15
                    dVl = dVh1
                End If
                ' A match within 0.001 ends the search; code 1 flags that the matching angle lies
                ' below the floor height.
                If Math.Abs(dVh1Target - dVh1) < 0.001 Then
                    If dH1 < 0 Then
                        nResult = 1
                    End If
                    Exit Do
                End If
                ' Exact comparison works because the step updates below clamp the step to exactly
                ' 0.01 or -0.01 once halving would go smaller. Reaching that limit without a match
                ' returns 1 if the upper bound collapsed onto the lower limit or the height is
                ' negative, otherwise 2.
                If Math.Abs(dStep) = 0.01 Then
                    If CInt(dUpper) = nMinAngle Or dH1 < 0 Then
                        nResult = 1
                    Else
                        nResult = 2
                    End If
                    Exit Do
                End If
                ' Too high or negative velocity raises the lower bound so the next angle is
                ' steeper; otherwise the upper bound comes down.
                If dVh1 > dVh1Target Or dVh1 < 0 Then
                    dLower = dAngle
                    dStep = Math.Max((dUpper - dAngle) / 2, 0.01)
                Else
                    dUpper = dAngle
                    dStep = Math.Min((dLower - dAngle) / 2, -0.01)
                End If
            Loop

            ' Temperature differences at the slant length and at length plus height; in the
            ' non-discharging case both use the longer path.
            dDTL = 4.5 * (dVeff / dL) * dDT
            dDTH1 = 4.5 * (dVeff / (dL + dH1)) * dDT
            If Not bDischarging Then
                dDTL = dDTH1
            End If
            dI = 0.303 * dL / dVeff
        Else
            nResult = 3
        End If

        Return nResult
    End Function

    ''' <summary>
    ''' Horizontal variant without search: the angle and temperature difference are fixed at zero,
    ''' so dy is 0, dL equals dA and dH1 equals dH. It always returns 0.
    ''' </summary>
    Public Function CalculateNozzlesCoolingCase(bDischarging As Boolean, dA As Double, dB As Double, dH As Double, dAeff As Double, dV As Double, ByRef dH1 As Double, ByRef dVh1 As Double, ByRef dVl As Double, ByRef dDTL As Double, ByRef dDTH1 As Double, ByRef dL As Double, ByRef dI As Double) As Integer
        Dim dAlpha As Double = 0
        Dim dDT As Double = 0
        Dim nResult As Integer = 0
        Dim dy, dRise, dAv As Double
        Dim dVeff As Double = Math.Sqrt(4 * dAeff / System.Math.PI)
        Dim dEeff As Double = Math.Sqrt(dAeff)
        dAv = dV / 1000 / dEeff

        Dim dD15 As Double
        If dB <> 0 And dB / dA < 0.15 Then
            dD15 = 1.4
        Else
            dD15 = 1
        End If

        If dDT <= 0 Then
            dL = dA / Math.Cos(dAlpha)
            dRise = dA * Math.Tan(dAlpha)
            dy = 987247.6 * (dDT * dVeff ^ 3 * dL ^ 3) / (295 * (dV * 3.6) ^ 2) * 4.5
            dH1 = dH + dRise + dy
            If bDischarging Then
                dVl = dAv * 7.45 / dL * dD15
                ' Discharging: the height velocity follows a power law of the throw velocity
                ' divided by the height, but never exceeds the throw velocity.
                dVh1 = Math.Min(0.48 * dVl ^ 1.184 / dH1, dVl)
            Else
                dVh1 = dAv * 7.45 / (dL + dH1) * dD15
                dVl = dVh1
            End If
            dDTL = 4.5 * (dVeff / dL) * dDT
            dDTH1 = 4.5 * (dVeff / (dL + dH1)) * dDT
            If Not bDischarging Then
                dDTL = dDTH1
            End If
            dI = 0.303 * dL / dVeff
        End If

        Return nResult
    End Function

    ''' <summary>
    ''' Loads the coefficient row for the key and writes the result through dl. It forms a quadratic
    ''' in the area-normalised volume dVkoerr from VH1_C1, VH1_C2 and H1_EXPONENT, then divides by
    ''' dDT raised to VEXPONENT.
    ''' </summary>
    Public Sub CalculateNozzlesHeatingVerticalCase(ByVal sLTKey As String, ByVal dV As Double, ByVal dDT As Double, ByVal dAeff As Double, ByRef dl As Double)
        Dim dVeff As Double = Math.Sqrt(4 * dAeff / System.Math.PI)
        Dim dEeff As Double = Math.Sqrt(dAeff)
        Dim dataLT As AeroDynamicDataLegacy = (From dataLTRow In GetLegacy_AeroDynamicData(sLTKey) Select dataLTRow).FirstOrDefault
        Dim uLT As LTType = New LTType(dataLT)

        Dim vH1 As Double
        Dim dVkoerr As Double
        Dim a As Double
        Dim b As Double

        dVkoerr = dV / 1000 / dEeff
        a = uLT.VH1_C1 + uLT.VH1_C2 * dVkoerr + uLT.H1_EXPONENT * dVkoerr ^ 2
        b = uLT.VEXPONENT
        vH1 = a / (dDT ^ b)
        dl = vH1
    End Sub

    ''' <summary>
    ''' Searches the throw velocity at which the ratio returned by dCalcASIN is smallest, then
    ''' derives the angle, temperature difference and induction from it. Returns True when no valid
    ''' minimum or crossing is found, and in that case leaves the ByRef outputs untouched apart from
    ''' dL.
    ''' </summary>
    Public Function CalculateNozzlesHeatingCase(dA As Double, dB As Double, dH As Double, dDT As Double, dAeff As Double, dV As Double, ByRef dVlMin As Double, ByRef dAlpha As Double, ByRef dDTL As Double, ByRef dL As Double, ByRef dI As Double) As Boolean
        Dim i, n, nMaxWinkel, nMinVleff As Integer
        Dim dSinfaktor, dpmax As Double
        Dim dVeff As Double
        Dim dLsvAdd() As Double = New Double(1) {}
        Dim dXAdd() As Double = New Double(1) {}
        Dim dD15 As Double
        Dim xaddsw() As Double = New Double(2) {}
        Dim event_err As Boolean
        Dim dEeff As Double
        Dim dAv As Double
        Dim dSinus As Double
        Dim dC06 As Double

        If (dB <> 0 And dB / dA < 0.15) Then
            dD15 = 1.4
        Else
            dD15 = 1
        End If

        ' The height is floored at 0.001 so dCalcASIN never works with zero or negative height.
        If dH <= 0.001 Then : dH = 0.001 : End If

        dVeff = Math.Sqrt(4 * dAeff / System.Math.PI)
        dEeff = Math.Sqrt(dAeff)
        dAv = dV / 1000 / dEeff

        dSinfaktor = 1.0905077326652577
        n = 0
        dLsvAdd(1) = Double.MaxValue
        ' Scan upward geometrically from a tiny velocity by the fixed factor until the ratio drops
        ' below 2 or starts rising again; that point becomes the lower end of the bracket.
        dXAdd(n) = 0.0000000001
        i = 0
        Do
            dLsvAdd(0) = dCalcASIN(dAv, dXAdd(n), dDT, dVeff, dV, dH, dL, dSinus)

            If dLsvAdd(0) < 2 OrElse dLsvAdd(0) > dLsvAdd(1) Then
                Exit Do
            End If
            dLsvAdd(1) = dLsvAdd(0)
            dXAdd(n) = dXAdd(n) * dSinfaktor
        Loop

        xaddsw(n) = dXAdd(n)
        ' Continue from the lower end until the ratio exceeds 2 again; this gives the upper end of
        ' the bracket.
        Do
            dLsvAdd(0) = dCalcASIN(dAv, xaddsw(n), dDT, dVeff, dV, dH, dL, dSinus)
            If dLsvAdd(0) > 2 Then
                Exit Do
            Else
                xaddsw(n) = xaddsw(n) * dSinfaktor
            End If
        Loop
        ' Recomputes the factor so 100 geometric steps span the bracket exactly, e.g. a bracket
        ' from 1 to 100 gives a factor of 100 ^ 0.01, about 1.047.
        dSinfaktor = (xaddsw(n) / dXAdd(n)) ^ (1 / 100)
        Dim dsin(99) As Double
        dC06 = dXAdd(n)
        For i = 0 To 99
            dsin(i) = dCalcASIN(dAv, dC06, dDT, dVeff, dV, dH, dL, dSinus)
            dC06 = dC06 * dSinfaktor
        Next i
        nMaxWinkel = 0
        nMinVleff = 0
        dpmax = 0.965925826289
        ' nMaxWinkel is the index of the smallest ratio below the threshold 0.965925826289.
        ' nMinVleff is the last index where the samples cross that threshold upward. Either
        ' staying 0 is treated as failure.
        For i = 1 To 98
            If dpmax > dsin(i) Then
                dpmax = dsin(i)
                nMaxWinkel = i
            End If
            If dsin(i) <= 0.965925826289 And dsin(i + 1) >= 0.965925826289 Then
                nMinVleff = i
            End If
        Next i
        If nMaxWinkel = 0 Or nMinVleff = 0 Then
            event_err = True
        Else
            ' Refinement: a new bracket starts one coarse step before the best sample and spans
            ' one coarse step, and is resampled 100 times.
            dXAdd(1) = dXAdd(0) * dSinfaktor ^ (nMaxWinkel - 1)
            xaddsw(1) = dXAdd(1) * dSinfaktor
            n = 1
            dSinfaktor = (xaddsw(n) / dXAdd(n)) ^ (1 / 100)
            dC06 = dXAdd(n)
            For i = 0 To 99
                dsin(i) = dCalcASIN(dAv, dC06, dDT, dVeff, dV, dH, dL, dSinus)
                dC06 = dC06 * dSinfaktor
            Next i
            nMaxWinkel = 0
            nMinVleff = 0
            dpmax = 0.965925826289
            For i = 0 To 98
                If dpmax > dsin(i) Then
                    dpmax = dsin(i)
                    nMaxWinkel = i
                End If
            Next i
            ' The result is the midpoint of the best fine sample and its neighbour.
            dVlMin = (dXAdd(1) * dSinfaktor ^ nMaxWinkel + dXAdd(1) * dSinfaktor ^ (nMaxWinkel + 1)) / 2

            ' This call also sets dL, so dDTL and dI below use the slant length of the unscaled
            ' velocity. The scaling by dD15 must stay after it.
            dAlpha = Math.Asin(dCalcASIN(dAv, dVlMin, dDT, dVeff, dV, dH, dL, dSinus))

            dVlMin = dVlMin * dD15
            dDTL = 4.5 * (dVeff / dL) * dDT * dD15

            dI = 0.303 * dL / dVeff
        End If

        Return event_err
    End Function
#End Region

    ''' <summary>
    ''' Calculate the grill data based on the passed parameters
    ''' </summary>
    ''' <param name="Serie"></param>
    ''' <param name="Length"></param>
    ''' <param name="Height"></param>
    ''' <param name="Volumenflow"></param>
    ''' <param name="bExaustAir"></param>
    ''' <param name="DistanceL"></param>
    ''' <param name="DistanceB"></param>
    ''' <param name="DeltaT"></param>
    ''' <param name="WithCeilingEffect"></param>
    ''' <param name="SingleGrillArrangement"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GrillData(sCurrentUICulture As String, Serie As String, Length As Double, Height As Double, Volumenflow As Double, bExaustAir As Boolean, DistanceL As Double, DistanceB As Double, DistanceH As Double, DeltaT As Double, WithCeilingEffect As Boolean, SingleGrillArrangement As Boolean) As GrillDataStructure
        ' Constants and Variables
        Dim AIR_ENTHALPIE As Double = 0.00031314
        Dim Vl, L, Ae, dt, MaxvL, Vleff, Induction, DeltaTFaktor, DeltaTL, B02, B02Root, B02Faktor, B02Exponent As Double

        ' coefficients for the throw velocity
        Dim cVlAe As Double = -0.4988591
        Dim cVlVol As Double = 1.01747715
        Dim cVlFaktor As Double = 0.0567
        Dim cVlL As Double = 0.96165147
        Dim cVlRoot As Double = 1.01066092
        ' coefficients for the temperature difference
        Dim cDtFaktorAe As Double = 0.09946269
        Dim cDtAe As Double = -0.51168046
        Dim cDtRoot As Double = 0.99931768
        ' coefficients for the induction
        Dim cIndFaktorAe As Double = 1.60081776
        Dim cIndAe As Double = 0.4325711
        Dim cIndRoot As Double = 0.99512256
        Dim cIndFaktorL As Double = 0.5568
        Dim cIndL As Double = 1.02997631
        Dim cDtFaktorL As Double = 0.5468
        Dim cDtL As Double = -0.92538286
        ' coefficients for the jet width by range of the throw velocity
        Dim cB02Faktor1 As Double = 0.304380607
        Dim cB02Faktor2 As Double = 2.763714513
        Dim cB02Faktor3 As Double = 586.1126401
        Dim cB02L1 As Double = -0.163325557
        Dim cB02L2 As Double = -1.193102944
        Dim cB02L3 As Double = -4.060657852
        Dim cB02Root1 As Double = 1.19158
        Dim cB02Root2 As Double = 2.25939
        Dim cB02Root3 As Double = 5.22415

        Dim oGrillData As GrillDataStructure = New GrillDataStructure(0)

        ' A free jet gets 0.71 of the ceiling-attached values; the factor scales MaxvL and
        ' deltaTL.
        Dim Anf_K As Double = CDbl(IIf(WithCeilingEffect, 1, 0.71))

        ' correction factor for distance between grills
        Dim dFacadeFaktorA As Double
        ' Grilles placed closer than 0.15 of the throw distance, in a multi-grille arrangement,
        ' get factor 1.4 on velocity and temperature difference.
        If Not SingleGrillArrangement AndAlso DistanceB < DistanceL * 0.15 Then
            dFacadeFaktorA = 1.4
        Else
            dFacadeFaktorA = 1
        End If

        ' Main Calc
        Ae = dAeff(Serie, Length, Height, bExaustAir)
        Vl = Volumenflow
        L = DistanceL
        dt = DeltaT

        ' throw velocity at distance L
        Dim dVolFaktor As Double = AIR_ENTHALPIE * Ae ^ cVlAe * Vl ^ cVlVol
        ' Inverts the fitted relation between the volume factor and the distance, e.g. a larger L
        ' lowers MaxvL because cVlL is positive.
        MaxvL = (dVolFaktor / (cVlFaktor * L ^ cVlL)) ^ (1 / cVlRoot)
        oGrillData.MaxvL = MaxvL * Anf_K * dFacadeFaktorA

        Vleff = Vl / (Ae * 1000)
        oGrillData.EffectiveVelocity = Vleff

        ' induction at distance L
        Induction = (cIndFaktorL * L ^ cIndL / (cIndFaktorAe * Ae ^ cIndAe)) ^ (1 / cIndRoot)
        oGrillData.Induction = Induction

        ' temperature difference at distance L
        DeltaTFaktor = (cDtFaktorL * L ^ cDtL / (cDtFaktorAe * Ae ^ cDtAe)) ^ (1 / cDtRoot)
        DeltaTL = dt * DeltaTFaktor
        oGrillData.deltaTL = DeltaTL * Anf_K * dFacadeFaktorA

        ' The jet-width coefficient set is chosen by the unscaled MaxvL: below 0.5, 0.5 up to
        ' 0.75, or 0.75 and above. E.g. 0.6 picks the second set.
        If MaxvL < 0.5 Then
            B02Root = cB02Root1
            B02Faktor = cB02Faktor1
            B02Exponent = cB02L1
        End If
        If MaxvL >= 0.5 And MaxvL < 0.75 Then
            B02Root = cB02Root2
            B02Faktor = cB02Faktor2
            B02Exponent = cB02L2
        End If
        If MaxvL >= 0.75 Then
            B02Root = cB02Root3
            B02Faktor = cB02Faktor3
            B02Exponent = cB02L3
        End If

        B02 = (dVolFaktor / (B02Faktor * L ^ B02Exponent)) ^ (1 / B02Root)
        oGrillData.Exponent02 = B02

        ' cooling: critical velocity and air drop
        If dt < 0 Then
            If WithCeilingEffect Then
                oGrillData.vEffCritical = (-dt / (0.28642886 * Ae ^ -0.513668148)) ^ 0.49827259678297064
            Else
                Dim dVeffBase As Double = (Ae / (0.05991832 * Vleff ^ -3.858674142)) ^ 0.25623395555694967
                Dim dAirDropFaktor As Double = 0.00946015 * dVeffBase ^ -1.986012443 * L ^ 3.002845501
                oGrillData.AirDropatL = dAirDropFaktor * -dt
            End If
        End If

        oGrillData.AEff = Ae

        Return oGrillData

    End Function
#Region "used code section "

    ''' <summary>
    ''' Calculate maximum temperature difference based on a/b and availability H1 table, if over B =1000
    ''' </summary>
    ''' <param name="sLTKey"></param>
    ''' <param name="L"></param>
    ''' <param name="dTZ"></param>
    ''' <param name="bCeilingEffect"></param>
    ''' <returns></returns>
    ''' rewrite from function Sub dT (LT, L, tz, asm)
    ''' <remarks></remarks>
    Public Function CalculateTemperatureDifference(sLTKey As String, L As Double, dTZ As Double, bCeilingEffect As Boolean) As Double


        ' @param L [m]
        ' @return dT [K]

        Dim datalegacyLt As AeroDynamicDataLegacy = (From dataLTRow In GetLegacy_AeroDynamicData(sLTKey) Select dataLTRow).FirstOrDefault
        ' Loads the coefficient row and scales the supply temperature difference dTZ by a distance
        ' factor chosen by DTyp. DTyp 1 to 4 use the power law L ^ DT_C(1) * DT_C(2), and DTyp 4
        ' with ceiling effect multiplies it by 1.4. Any other DTyp gives 0.
        Dim uLT As LTType = New LTType(datalegacyLt)

        Dim dDTF As Double
        Select Case uLT.DTyp
            Case 2
                dDTF = L ^ uLT.DT_C(1) * uLT.DT_C(2)
            Case 1, 3
                dDTF = L ^ uLT.DT_C(1) * uLT.DT_C(2)
            Case 4
                dDTF = L ^ uLT.DT_C(1) * uLT.DT_C(2)
                If bCeilingEffect Then
                    dDTF = dDTF * 1.4
                End If
            Case 7


                Dim dK As Double
                Dim A As Double


                ' DTyp 7 ignores the table exponents; keys containing "-Q-" use 1.4, others 1.25,
                ' times the root of A_EFF over L. E.g. A_EFF 0.04 and L 2 with 1.25 give 1.25 *
                ' 0.2 / 2 = 0.125.
                If (sLTKey.Contains("-Q-")) Then

                    dK = 1.4
                Else
                    dK = 1.25
                End If
                A = uLT.A_EFF

                dDTF = dK * System.Math.Sqrt(A) / L


        End Select

        Return dTZ * dDTF


    End Function

    ''' <summary>
    ''' Calculate maximum temperature difference based on a/b and availability H1 table, if over B =1000
    ''' </summary>
    ''' <param name="sLTKey"></param>
    ''' <param name="dL"></param>
    ''' <param name="dTZ"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTemperatureDifference(sLTKey As String, dL As Double, dtZ As Double, bCeilingEffect As Boolean) As Double

        Dim dDTF As Double
        ' Thin pass-through kept so callers have one temperature entry point regardless of how the
        ' distance was formed.
        dDTF = CalculateTemperatureDifference(sLTKey, dL, dtZ, bCeilingEffect)
        Return dDTF

    End Function
    ''' <summary>
    ''' Calculate maximum temperature difference based on a/b and availability H1 table, if over B =1000
    ''' </summary>
    ''' <param name="sLTKey"></param>
    ''' <param name="dX"></param>
    ''' <param name="dH1"></param>
    ''' <param name="dtZ"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTemperatureDifferenceLow(sLTKey As String, dX As Double, dH1 As Double, dtZ As Double, bCeilingEffect As Boolean) As Double


        Dim dDTF As Double
        Dim dlc As Double
        ' The distance for this variant is the horizontal distance plus the height, e.g. 3 + 1.5 =
        ' 4.5.
        dlc = dX + dH1
        dDTF = GetTemperatureDifference(sLTKey, dlc, dtZ, bCeilingEffect)

        Return dDTF

    End Function

    ''' <summary>
    ''' Calculate maximum temperature difference based on a/b and availability H1 table, if over B =1000
    ''' </summary>
    ''' <param name="sLTKey"></param>
    ''' <param name="dA"></param>
    ''' <param name="dB"></param>
    ''' <param name="dH1"></param>
    ''' <param name="dtZ"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTemperatureDifferenceH1(sLTKey As String, dA As Double, dB As Double, dH1 As Double, dtZ As Double, bCeilingEffect As Boolean, bSingleRowArrangement As Boolean) As Double


        Dim dDTF As Double
        Dim dlc As Double
        ' Keys starting "VSD" and ending "-WS-" use the height alone as distance.
        If sLTKey.StartsWith("VSD") AndAlso sLTKey.EndsWith("-WS-") Then
            dlc = dH1
        Else
            ' A NaN spacing means that side is absent, so half of the other side is used. With
            ' both given, half the smaller one counts, and a single row forces B to
            ' Double.MaxValue so A decides. E.g. A 2, B 3, H1 1 give 2 / 2 + 1 = 2.
            If Double.IsNaN(dB) Then
                dlc = (dA / 2 + dH1)
            ElseIf Double.IsNaN(dA) Then
                dlc = (dB / 2 + dH1)
            Else
                If bSingleRowArrangement Then
                    dB = Double.MaxValue
                End If
                dlc = (Math.Min(dA, dB) / 2 + dH1)
            End If
        End If

        dDTF = GetTemperatureDifference(sLTKey, dlc, dtZ, bCeilingEffect)

        Return dDTF

    End Function

    ''' <summary>
    ''' Calculate the grill data for the current UI culture
    ''' </summary>
    ''' <param name="Serie"></param>
    ''' <param name="Length"></param>
    ''' <param name="Height"></param>
    ''' <param name="V"></param>
    ''' <param name="bExaustAir"></param>
    ''' <param name="L"></param>
    ''' <param name="B"></param>
    ''' <param name="H"></param>
    ''' <param name="DeltaT"></param>
    ''' <param name="WithCeilingEffect"></param>
    ''' <param name="SingleGrillArrangement"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function txGetGrillData(Serie As String, Length As Double, Height As Double, V As Double, bExaustAir As Boolean, L As Double, B As Double, H As Double, DeltaT As Double, WithCeilingEffect As Boolean, SingleGrillArrangement As Boolean) As GrillDataStructure


        ' Uses the current UI culture name as the first argument of GrillData.
        txGetGrillData = GrillData(System.Globalization.CultureInfo.CurrentUICulture.Name, Serie, Length, Height, V, bExaustAir, L, B, H, DeltaT, WithCeilingEffect, SingleGrillArrangement)


    End Function
    ''' <summary>
    ''' return the lmax value based on diffusercode and temperaturedifferences.
    ''' </summary>
    ''' <param name="LMaxKey"></param>
    ''' <param name="Volumeflow"></param>
    ''' <param name="DeltaT_Heat"></param>
    ''' <param name="DischargeAngle"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMaxVolumeFlow(LMaxKey As String, Volumeflow As Double, DeltaT_Heat As Double, DischargeAngle As Double) As Double

        Dim Lmax, A2, A1, A0, texp, V_Faktor As Double


        ' Looks up the ET row matching both series key and discharge angle. Single requires
        ' exactly one match, so a missing or duplicated combination throws instead of returning a
        ' default.
        Dim AndConditionLmax As New AndCondition(
            New EqualCondition(ETLegacy.Column.Serie, LMaxKey),
                New EqualCondition(ETLegacy.Column.DischargeAngle, DischargeAngle))


        Dim ETEntry1 As ETLegacy = CType(ServiceLocator.Current.GetInstance(Of IETRepository)().Where(AndConditionLmax).Single, ETLegacy)



        ' Keys starting "S-VSD" use a pure power law in temperature difference and volume flow.
        ' Keys starting "VD" or "W-DUK" use an exponential decay in temperature difference times a
        ' power of the scaled flow. Any other key leaves Lmax at 0.
        If LMaxKey.StartsWith("S-VSD") Then
            Lmax = ETEntry1.FAKTOR.Value * (DeltaT_Heat ^ ETEntry1.EXPONENT.Value) * (Volumeflow ^ ETEntry1.V_EXPONENT.Value)

        ElseIf LMaxKey.StartsWith("VD") OrElse LMaxKey.StartsWith("W-DUK") Then
            A2 = ETEntry1.A2.Value
            A1 = ETEntry1.A1.Value
            A0 = ETEntry1.A0.Value
            texp = ETEntry1.TExponent.Value
            V_Faktor = ETEntry1.FAKTOR.Value
            Lmax = (A1 * Math.Exp(-DeltaT_Heat / A2) + A0) * ((Volumeflow * V_Faktor) ^ texp)

        End If

        GetMaxVolumeFlow = Lmax

        Return GetMaxVolumeFlow

    End Function


    ''' <summary>
    ''' Calculate maximum Airstreamspeed in m/s based on a/b and availability H1 table, if over B =1000
    ''' </summary>
    ''' <param name="sLTKey"></param>
    ''' <param name="dVol"></param>
    ''' <param name="dA"></param>
    ''' <param name="dB"></param>
    ''' <param name="dX"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetVolumeFlowLow(sLTKey As String, dVol As Double, dA As Double, dB As Double, dX As Double, dH1 As Double, bCeilingEffect As Boolean, Optional bSingleRow As Boolean = False) As Double

        Dim dVL As Double
        ' A height of zero or below is rejected with -1 before any table lookup happens.
        If dH1 <= 0 Then
            dVL = -1
        Else
            dVL = CalculateVolumeFlowLow(sLTKey, dVol, dA, dB, dX, dH1, bCeilingEffect, bSingleRow)

        End If
        Return dVL


    End Function

    ''' <summary>
    ''' Calculate maximum Airstreamspeed in m/s based on a/b and availability H1 table, if over B =1000
    ''' </summary>
    ''' <param name="sLTKey"></param>
    ''' <param name="dVol"></param>
    ''' <param name="dA"></param>
    ''' <param name="dB"></param>
    ''' <param name="dH1"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetVelocityH1(sLTKey As String, dVol As Double, dA As Double, dB As Double, dH1 As Double, bSingleRow As Boolean, bCeilingEffect As Boolean, LT As LTType) As Double

        Dim dVh1 As Double
        ' Rejects non-positive heights and an empty key with -1 without touching LT. Otherwise LT,
        ' if given, is passed on and is modified by CalculateVelocityH1.
        If dH1 <= 0 Then
            dVh1 = -1
        ElseIf sLTKey = String.Empty Then
            dVh1 = -1
        Else
            dVh1 = CalculateVelocityH1(sLTKey, dVol, dA, dB, dH1, bSingleRow, bCeilingEffect, LT)
        End If
        Return dVh1
    End Function

    ''' <summary>
    ''' Calculate maximum Airstreamspeed in m/s based on a/b and availability H1 table, if over B =1000
    ''' </summary>
    ''' <param name="LTKey"></param>
    ''' <param name="dVol"></param>
    ''' <param name="dA"></param>
    ''' <param name="dB"></param>
    ''' <param name="dH1"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CalculateVelocityH1(LTKey As String, dVol As Double, dA As Double, dB As Double, dH1 As Double, bSingleRow As Boolean, bCeilingEffect As Boolean, LT As LTType) As Double

        ' Keys carrying an air direction end in a two-character suffix that is removed before the
        ' table lookups.
        If GetAirDirectionFromLtKey(LTKey) > 0 Then
            LTKey = LTKey.Substring(0, LTKey.Length - 2)
        End If

        Dim uLT As LTType
        ' A caller-supplied LTType is used as is and not copied, so the VH1_C1 assignments below
        ' change the caller's object. Passing Nothing loads a fresh row.
        If LT Is Nothing Then
            Dim uLTL As AeroDynamicDataLegacy = (From dataLTRow In GetLegacy_AeroDynamicData(LTKey) Select dataLTRow).FirstOrDefault
            uLT = New LTType(uLTL)
        Else
            uLT = LT
        End If

        Dim dKorr As Double
        Dim UserDefined, i As Integer
        Dim ASp, ASQ, BSp, Anp, B2p As Double
        Dim vh2, vh3 As Double
        Dim sonderb As Boolean
        Dim uVh1T() As Vh1Type
        Dim bVh1 As Double = Double.NaN


#Region "Setup"

        ' Set Length Input B to infinite if only one row
        If bSingleRow Then dB = Double.MaxValue
#End Region

        Select Case uLT.DTyp
            Case 1  ' FDE type 1

                ' Bit 2 of VH1_SPEZ selects a factor interpolated from the first VH1 row at
                ' spacing A. H1_SPEZ 1 then adds the H1 table correction (type 3); otherwise type
                ' 2 is used.
                If (uLT.VH1_SPEZ And 2) = 2 Then
                    ' VH1_SPEZ Flag 0016 = Int 2
                    Dim listVh1Legacy As IEnumerable(Of VH1Legacy) = (From dataVH1Row In GetLegacy_VH1(LTKey) Select dataVH1Row)

                    Dim dataVH1Legacy As VH1Legacy = listVh1Legacy(0)
                    Dim uVh1Type As Vh1Type = New Vh1Type(dataVH1Legacy)
                    uLT.VH1_C1 = calc_c2(uVh1Type, dA)

                    If uLT.H1_SPEZ = 1 Then
                        bVh1 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dA), dVol, dH1, 3)
                    Else
                        bVh1 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dA), dVol, dH1, 2)
                    End If

                Else

                    Dim P3 As Double

                    ' Without the VH1 table, VL_SPEZ 2 halves the volume as in the throw
                    ' calculation before calling type 1.
                    If uLT.VL_SPEZ = 2 Then
                        P3 = 0.5
                    Else
                        P3 = 1
                    End If
                    bVh1 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dA), dVol * P3, dH1, 1)

                End If


            Case 2 ' FDE type 2
                ' ReDim to Count gives one extra empty slot, so the loop fills indices 0 to Count
                ' - 1. The branch below reads rows 0, 1 and 2, so at least three VH1 rows are
                ' expected.
                Dim listVh1Legacy As IEnumerable(Of VH1Legacy) = (From dataVH1Row In GetLegacy_VH1(LTKey) Select dataVH1Row)
                ReDim uVh1T(listVh1Legacy.Count)

                For i = 0 To uVh1T.GetUpperBound(0) - 1
                    uVh1T(i) = New Vh1Type(listVh1Legacy(i))
                Next i
                UserDefined = 0
                ' Missing spacings default to the lower limit of the second table. A NaN B becomes
                ' infinite, so a single row is treated as very wide, and ASp holds the smaller
                ' spacing.
                If dA = 0 Then : dA = uVh1T(1).BMIN : End If
                If dB = 0 Then : dB = uVh1T(1).BMIN : End If
                If Double.IsNaN(dA) Then : dA = uVh1T(1).BMIN : End If
                If Double.IsNaN(dB) Then : dB = Double.MaxValue : End If
                If dA > dB Then
                    ASp = dB
                Else
                    ASp = dA
                End If

                ' Select Case True takes the first condition that holds, so the order sets
                ' precedence. Equal spacings win, then B inside the first table's range, then A
                ' inside it, then either spacing at or above the second table, then the gaps
                ' between the tables, then spacings below the first table down to 2. Anything else
                ' leaves 0 and bVh1 stays NaN.
                Select Case True
                    Case dA = dB
                        UserDefined = 1
                    Case dB >= uVh1T(0).BMIN And dB <= uVh1T(0).BMAX
                        UserDefined = 4
                    Case dA >= uVh1T(0).BMIN And dA <= uVh1T(0).BMAX
                        UserDefined = 2
                    Case dA >= uVh1T(1).BMIN
                        UserDefined = 3
                    Case dB >= uVh1T(1).BMIN
                        UserDefined = 5
                    Case dA >= uVh1T(0).BMAX And dA <= uVh1T(1).BMIN
                        UserDefined = 6
                    Case dB >= uVh1T(0).BMAX And dB <= uVh1T(1).BMIN
                        UserDefined = 7
                    Case dA < uVh1T(0).BMIN And dA >= 2
                        UserDefined = 8
                    Case dB < uVh1T(0).BMIN And dB >= 2
                        UserDefined = 9
                End Select

                ' When the stored exponent is 0, each calc_vh1 call borrows the exponent of the
                ' table row just used and restores 0 afterwards, so the next row's exponent is
                ' picked up fresh.
                sonderb = CBool(uLT.VH1_VEXPONENT = 0)
                Select Case UserDefined
                    Case 0  ' clarified
                    Case 1  ' standard a=b
                        uLT.VH1_C1 = calc_c2(uVh1T(2), dA)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(2).VH1_VEXPONENT : End If
                        vh2 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, ASp), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If
                        bVh1 = vh2
                    Case 2
                        uLT.VH1_C1 = calc_c2(uVh1T(0), dB)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(0).VH1_VEXPONENT : End If
                        bVh1 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dB), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If
                    Case 3
                        If dB >= 4 And dA >= 4 Then
                            uLT.VH1_C1 = Math.Min(calc_c2(uVh1T(1), dA), calc_c2(uVh1T(1), dB))
                        Else
                            uLT.VH1_C1 = calc_c2(uVh1T(1), dB)
                        End If

                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(1).VH1_VEXPONENT : End If
                        bVh1 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dB), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If
                    Case 4
                        uLT.VH1_C1 = calc_c2(uVh1T(0), dA)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(0).VH1_VEXPONENT : End If
                        bVh1 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, ASp), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If
                    Case 5
                        If dB >= 4 And dA >= 4 Then
                            uLT.VH1_C1 = Math.Min(calc_c2(uVh1T(1), dA), calc_c2(uVh1T(1), dB))
                        Else
                            uLT.VH1_C1 = calc_c2(uVh1T(1), dA)
                        End If

                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(1).VH1_VEXPONENT : End If
                        bVh1 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, ASp), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If

                    Case 6  ' between selected te tables
                        uLT.VH1_C1 = calc_c2(uVh1T(0), dB)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(0).VH1_VEXPONENT : End If
                        vh2 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dB), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If

                        uLT.VH1_C1 = calc_c2(uVh1T(1), dB)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(1).VH1_VEXPONENT : End If
                        vh3 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dB), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If

                        ' Spacings in the gap between the first and second table extrapolate
                        ' linearly from the first-table value using the difference between both
                        ' tables.
                        bVh1 = vh2 + (vh2 - vh3) / (uVh1T(0).BMAX - uVh1T(1).BMIN) * (dA - uVh1T(0).BMAX)

                    Case 7  ' between selected te tables
                        uLT.VH1_C1 = calc_c2(uVh1T(0), dA)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(0).VH1_VEXPONENT : End If
                        vh2 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dA), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If

                        uLT.VH1_C1 = calc_c2(uVh1T(1), dA)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(1).VH1_VEXPONENT : End If
                        vh3 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dA), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If

                        bVh1 = vh2 + (vh2 - vh3) / (uVh1T(0).BMAX - uVh1T(1).BMIN) * (dB - uVh1T(0).BMAX)

                    Case 8
                        Anp = dB * uVh1T(0).BMIN / dA
                        uLT.VH1_C1 = calc_c2(uVh1T(0), Anp)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(0).VH1_VEXPONENT : End If
                        B2p = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, Anp), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If
                        uLT.VH1_C1 = calc_c2(uVh1T(0), uVh1T(0).BMIN)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(0).VH1_VEXPONENT : End If
                        BSp = calc_vh1(uLT, uVh1T(0).BMIN, dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If
                        uLT.VH1_C1 = calc_c2(uVh1T(2), dB)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(2).VH1_VEXPONENT : End If
                        ASQ = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dA), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If
                        ' begin without exponent
                        If BSp > 0 Then bVh1 = (ASQ * ASQ) / BSp

                    Case 9
                        Anp = dA * uVh1T(0).BMIN / dB
                        uLT.VH1_C1 = calc_c2(uVh1T(0), Anp)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(0).VH1_VEXPONENT : End If
                        B2p = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, Anp), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If
                        uLT.VH1_C1 = calc_c2(uVh1T(0), uVh1T(0).BMIN)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(0).VH1_VEXPONENT : End If
                        BSp = calc_vh1(uLT, uVh1T(0).BMIN, dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If
                        uLT.VH1_C1 = calc_c2(uVh1T(2), dB)
                        If sonderb Then : uLT.VH1_VEXPONENT = uVh1T(2).VH1_VEXPONENT : End If
                        ASQ = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dA), dVol, dH1, 2)
                        If sonderb Then : uLT.VH1_VEXPONENT = 0 : End If
                        ' begin without exponent
                        If BSp > 0 Then bVh1 = (ASQ * ASQ) / BSp

                End Select

            Case 3
                If bSingleRow Then
                    dKorr = 1
                    bVh1 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dA), dVol, dH1, 1) * dKorr
                Else
                    Dim dAsRef, B1min, B1max, B1q, B2q As Double

                    dAsRef = 0.0085
                    ' The correction for multi-row arrangements scales between B1min and B1max,
                    ' both derived from the fourth root of A_EFF over 0.0085. E.g. A_EFF 0.0085
                    ' gives 1.25 and 3, so dA 3 gives B1q 1, dB 1.25 gives B2q 2, and dKorr is the
                    ' root of 2, about 1.414.
                    B1min = ((uLT.A_EFF / dAsRef) ^ (0.25)) * 1.25
                    B1max = ((uLT.A_EFF / dAsRef) ^ (0.25)) * 3
                    B1q = 2 - (Math.Min(dA, CSng(B1max)) - B1min) / (B1max - B1min)
                    B2q = 2 - (Math.Min(dB, CSng(B1max)) - B1min) / (B1max - B1min)
                    dKorr = (B1q * B2q) ^ 0.5

                    ' After the correction, the spacings are ordered so the smaller one is passed
                    ' to calc_vh1 as A.
                    If dA > 0 AndAlso dB < dA Then
                        Swap(dA, dB)
                    End If
                    ' A zero VL_MAX_AB disables the spacing correction.
                    If uLT.VL_MAX_AB = 0 Then
                        dKorr = 1
                    End If
                    bVh1 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dA), dVol, dH1, 1) * dKorr
                End If


            Case 4
                ' runde deck
                dKorr = 1
                bVh1 = calc_vh1(uLT, Math.Min(uLT.VH1_MAX_A, dA), dVol, dH1, 4) * dKorr

                If bCeilingEffect Then : bVh1 = bVh1 * 1.4 : End If

            Case 7

                Dim listVh1Legacy As IEnumerable(Of VH1Legacy) = (From dataVH1Row In GetLegacy_VH1(LTKey) Select dataVH1Row)
                ReDim uVh1T(listVh1Legacy.Count)

                For i = 0 To uVh1T.GetUpperBound(0) - 1
                    uVh1T(i) = New Vh1Type(listVh1Legacy(i))
                Next i
                UserDefined = 0
                If dA = 0 Then : dA = uVh1T(1).BMIN : End If
                If dB = 0 Then : dB = uVh1T(1).BMIN : End If
                If Double.IsNaN(dA) Then : dA = uVh1T(1).BMIN : End If
                If Double.IsNaN(dB) Then : dB = Double.MaxValue : End If
                ' B is capped at 4 and A at VH1_MAX_A before the cases below. Keys with "-Q-"
                ' raise the volume term by 1.1 inside vh1_AIRNAMIC.
                dB = Math.Min(dB, 4)
                dA = Math.Min(dA, uLT.VH1_MAX_A)

                Dim pl5 As Double
                Dim completed As Boolean

                If (LTKey.Contains("-Q-")) Then

                    pl5 = 1.1
                Else
                    pl5 = 1
                End If

                Do
                    completed = True
                    Select Case True
                        Case dA = dB 'one row
                            bVh1 = vh1_AIRNAMIC(dA, dB, dH1, dVol, uLT.A_EFF, pl5)
                        Case dB < 2
                            bVh1 = Double.NaN
                        ' Spacings from 2 to 3 use the value at 3 scaled inversely, e.g. B 2.5
                        ' multiplies it by 3 / 2.5 = 1.2.
                        Case dB <= 3

                            bVh1 = vh1_AIRNAMIC(dA, 3, dH1, dVol, uLT.A_EFF, pl5)
                            If (dB < 3) Then
                                bVh1 = bVh1 * (3 / dB)
                            End If

                        Case dB > 3 And dB < 4
                            Dim vh1s3 As Double
                            Dim vh1s4 As Double

                            vh1s3 = vh1_AIRNAMIC(dA, 3, dH1, dVol, uLT.A_EFF, pl5)
                            vh1s4 = vh1_AIRNAMIC(dA, 4, dH1, dVol, uLT.A_EFF, pl5)

                            ' Linear interpolation between the values at 3 and 4, e.g. B 3.5 gives
                            ' the midpoint.
                            bVh1 = vh1s3 + (vh1s3 - vh1s4) / -1 * (dB - 3)

                        Case dB >= 4

                            bVh1 = vh1_AIRNAMIC(dA, dB, dH1, dVol, uLT.A_EFF, pl5)

                    End Select
                Loop While completed = False


        End Select
        Return bVh1

    End Function
#End Region
#Region "Helper classes"

    ''' <summary>
    ''' Fitted velocity at height for one spacing B. A equal to B uses the direct formula, scaled by
    ''' 3/B above 3. B of exactly 3 or of at least 4 uses a polynomial in A, normalised to its value
    ''' at the reference A of 2.7. B below 2 gives NaN, and any other B matches no case and returns
    ''' 0.
    ''' </summary>
    Private Function vh1_AIRNAMIC(dA As Double, dB As Double, dH1 As Double, dVol As Double, Aeff As Double, P5 As Double) As Double

        Dim vh1, H1, Q, dtv As Double
        Dim vh1y, x, c, dARef, dNorm, dScale As Double

        Select Case True
            Case dA = dB

                H1 = dH1
                Q = dVol * 3.6
                dtv = Aeff
                vh1 = 0.6984 / H1 * (((Q * 2 * P5) / (3600 * Math.Sqrt(dtv) * dA)) ^ 1.184)

                If dB > 3 Then
                    vh1 = vh1 * (3 / dB)
                End If
            Case dB < 2
                vh1 = Double.NaN


            Case dB = 3
                ' reference value for a = 2.7 and H1 = 1
                H1 = 1
                dARef = 2.7
                Q = dVol * 3.6
                dtv = Aeff
                vh1y = 0.6984 / H1 * dARef / 3 * (((Q * 2 * P5) / (3600 * Math.Sqrt(dtv) * dARef)) ^ 1.184)

                x = 2.7
                c = 1
                ' dNorm is the polynomial at the reference point, so dScale maps the polynomial
                ' back onto the reference velocity and the result equals vh1y when dA is 2.7.
                dNorm = (-0.0142 * x ^ 3 + 0.0754 * x ^ 2 - 0.1335 * x + 0.3941) * (-0.39 * c + 1.47)
                dScale = vh1y / dNorm

                x = dA
                c = 1
                vh1 = (-0.0142 * x ^ 3 + 0.0754 * x ^ 2 - 0.1335 * x + 0.3941) * (-0.39 * c + 1.47) * dScale


            Case dB >= 4

                x = 2.7
                c = 1
                dNorm = (0.021 * x ^ 4 - 0.2455 * x ^ 3 + 0.9569 * x ^ 2 - 1.4791 * x + 1.0745) * (-0.39 * c + 1.47)

                dARef = 2.7
                H1 = 1
                Q = dVol * 3.6
                dtv = Aeff
                dScale = 0.8832 * dARef / 4 / H1 * (((Q * 2 * P5) / (3600 * Math.Sqrt(dtv) * dARef)) ^ 1.184) / dNorm

                x = dA
                ' For B of at least 4, the height enters through the linear factor in c instead of
                ' dividing by it.
                c = dH1
                vh1 = (0.021 * x ^ 4 - 0.2455 * x ^ 3 + 0.9569 * x ^ 2 - 1.4791 * x + 1.0745) * (-0.39 * c + 1.47) * dScale

        End Select

        Return vh1

    End Function
    ''' <summary>
    ''' Calculate the exhaust speed from vh1 parameters
    ''' </summary>
    ''' <param name="vh1"></param>
    ''' <param name="da"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function calc_c2(vh1 As Vh1Type, da As Double) As Double

        ' Interpolates a value from the s table at spacing da. The table is log-spaced, with s(1)
        ' at ANFANG and s(Anzahl) at ENDE. Spacings below or above the range return the end
        ' values, and NaN passes through.
        Dim FeldAbstand, rest As Double
        Dim ganz As Integer
        Dim calc_c2Result As Double

        Select Case True

            Case Double.IsNaN(da)
                calc_c2Result = da

            Case da < vh1.ANFANG
                calc_c2Result = vh1.s(1)

            Case da > vh1.ENDE
                calc_c2Result = vh1.s(vh1.Anzahl)

            Case Double.IsNaN(FeldAbstand)
                calc_c2Result = FeldAbstand

            Case Else
                ' Maps da onto a 1-based table position. E.g. ANFANG 1, ENDE 10 and Anzahl 11 put
                ' da 3.162 at log(3.162) * 10 / log(10) + 1 = 6, so ganz is 6, rest is 0, and s(6)
                ' is returned.
                FeldAbstand = Math.Log(da / vh1.ANFANG) * (vh1.Anzahl - 1) / System.Math.Log(vh1.ENDE / vh1.ANFANG) + 1
                ganz = CInt(Fix(FeldAbstand))
                rest = FeldAbstand - ganz

                calc_c2Result = 0
                ' At index 40 there is no next slot, so the slope is 0 and s(40) is returned.
                If ganz <> vh1.s.GetUpperBound(0) Then
                    calc_c2Result = vh1.s(ganz + 1) - vh1.s(ganz)
                End If
                calc_c2Result = vh1.s(ganz) + calc_c2Result * rest
        End Select
        Return calc_c2Result

    End Function

    ''' <summary>
    ''' Calculate the value of the XK curve
    ''' </summary>
    ''' <param name="sLTKey"></param>
    ''' <param name="dHoehe"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function calc_h1x(sLTKey As String, dHoehe As Double) As Double

        ' Interpolates the height correction from the H1 table of the series at dHoehe, on the
        ' same log spacing as calc_c2. Heights outside H1_MIN to M1_MAX give NaN.
        Dim FeldAbstand, differenz As Double
        Dim ganz As Integer
        Dim dResult As Double

        Dim h1 As New H1Type(GetLegacy_H1(sLTKey))


        ' Rounding to 4 places lets a height a hair below H1_MIN through instead of rejecting it.
        If Math.Round(dHoehe, 4) < h1.H1_MIN Or dHoehe > h1.M1_MAX Then
            dResult = Double.NaN
        Else
            ' E.g. H1_MIN 1, M1_MAX 4 and Anzahl 3 put height 2 at log(2) * 2 / log(4) + 1 = 2, so
            ' H(2) is returned. The top height lands exactly on Anzahl and takes the last entry.
            FeldAbstand = Math.Log(dHoehe / h1.H1_MIN) * (h1.Anzahl - 1) / System.Math.Log(h1.M1_MAX / h1.H1_MIN) + 1
            ganz = CInt(Int(FeldAbstand))

            Select Case True
                Case ganz = h1.Anzahl
                    dResult = h1.H(ganz)
                Case ganz < h1.Anzahl
                    FeldAbstand = FeldAbstand - ganz
                    differenz = h1.H(ganz + 1) - h1.H(ganz)
                    dResult = h1.H(ganz) + differenz * FeldAbstand
            End Select
        End If
        Return dResult

    End Function

    ''' <summary>
    ''' calculates the effective ISO area from actual diameter, type and outflowrange
    ''' </summary>
    ''' <param name="Serie"></param>
    ''' <param name="Length"></param>
    ''' <param name="Height"></param>
    ''' <param name="bExaustAir"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function dAeff(Serie As String, Length As Double, Height As Double, bExaustAir As Boolean) As Double

        ' Trailing dashes are stripped so "AT-" and "AT" match the same case. Sizes arrive in
        ' millimetres and are converted to metres. An unlisted series returns 0.
        Dim Ae, GUrFakt As Double
        Serie = Serie.TrimEnd("-"c)
        GUrFakt = 1#
        Length = Length / 1000
        Height = Height / 1000

        Select Case Serie

            Case "AH", "AF"
                ' Each series subtracts a fixed frame allowance from both sides and applies a
                ' free-area factor; exhaust air divides by a further series factor. E.g. supply
                ' "AT" at 1000 x 200 gives 0.975 * 0.175 * 0.714652778, about 0.1219.
                If bExaustAir Then : GUrFakt = 1.342582902 : End If

                Ae = (Length - 0.02183434036) * (Height - 0.02183434036) * 0.533514828 / GUrFakt


            Case "AT", "VAT", "TR", "TRS", "TRE", "KS"
                If bExaustAir Then : GUrFakt = 1.284885726 : End If

                Ae = (Length - 0.025) * (Height - 0.025) * 0.714652778 / GUrFakt


            Case "AWT"
                If bExaustAir Then : GUrFakt = 1.382382729 : End If
                Ae = (Length - 0.025) * (Height - 0.025) * 0.496521164 / GUrFakt

            Case "ASL", "SL"
                If bExaustAir Then : GUrFakt = 1.076674756 : End If
                Ae = (Length - 0.025) * (Height - 0.025) * 0.714559387 / GUrFakt

        End Select
        Return Ae

    End Function

    ''' <summary>
    ''' Swaps the items passed in
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="da"></param>
    ''' <param name="db"></param>
    ''' <remarks></remarks>
    Public Sub Swap(Of T)(ByRef da As T, ByRef db As T)
        ' Generic exchange through a temporary; CalculateVelocityH1 uses it to order spacings A
        ' and B.
        Dim dc As T
        dc = da : da = db : db = dc
    End Sub

#End Region

End Module
