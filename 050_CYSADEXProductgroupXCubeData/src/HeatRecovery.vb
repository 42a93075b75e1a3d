' Base for the heat-recovery calculations: Calculate returns Nothing here, and the plate and rotor
' subclasses override it and reuse the classification helpers. GetDIN13053_H and
' GetEnergyEfficiencyValue derive the same figure from the heat-recovery power and the electrical
' power that GetPE returns, so overriding GetPE changes both.
Imports CYSADEX.Core.Extensions
Public Class HeatRecovery

    Public Property Manufacter As String

    Sub New(xcubetype As XCubeType)
        InitData(xcubetype)
    End Sub

    Private Sub InitData(xcubetype As XCubeType)
        Me.Manufacter = "Klingenburg"
    End Sub

    Public Overridable Function Calculate(heatrecoveryinput As HeatRecoveryIn, PreHeaterData As XCubePreHeaterData, Optional xcubeType As XCubeType = XCubeType.None) As HeatRecoveryOut
        Return Nothing
    End Function


    Protected Overridable Function GetDIN13053_H(volumeflow As Double, backradiatedheat As Double, powerOfHeatRecovery As Double, pressuredrop As Double) As HClass

        'umrechnen auf m3h
        Dim volumeflowm3h = volumeflow * 3.6

        Trace.WriteLine($"   H-Klassen-Berechnung mit: V= {volumeflowm3h} m3/h; R-W-Z= {backradiatedheat}%; Q(WRG)= {powerOfHeatRecovery} kW; DeltaP(WRG)= {pressuredrop} Pa ")

        Dim pwelectrical = GetPE(volumeflow, pressuredrop)

        Trace.WriteLine($"    P(el)= {pwelectrical}")

        Dim Epsilon = powerOfHeatRecovery / pwelectrical

        Trace.WriteLine($"    Epsilon= {Epsilon}")

        ' Epsilon is Q divided by P(el). With Q = 10 kW and P(el) ≈ 0.333, Epsilon is 30, so nue =
        ' R × 29/30, and R = 75 gives 72.5, which is H1 because each band's lower bound is
        ' inclusive.
        Dim nue = backradiatedheat * ((Epsilon - 1) / Epsilon)

        Trace.WriteLine($"    Nue= {nue}")

        If nue >= 71 Then
            Return HClass.H1
        ElseIf nue >= 64 Then
            Return HClass.H2
        ElseIf nue >= 55 Then
            Return HClass.H3
        ElseIf nue >= 45 Then
            Return HClass.H4
        ElseIf nue >= 36 Then
            Return HClass.H5
        Else
            Return HClass.H6
        End If
    End Function

    Protected Overridable Function GetPE(volumeflow As Double, pressuredrop As Double) As Double

        ' l/s × Pa / 1,000,000 is kW, which is then divided by 0.6. For example, 1000 l/s at 200
        ' Pa gives 0.2 / 0.6 ≈ 0.333.
        Return volumeflow * 3.6 * pressuredrop / 3600000 / 0.6
    End Function

    Protected Overridable Function GetEnergyEfficiencyValue(volumeflow As Double, backradiatedheat As Double, powerOfHeatRecovery As Double, pressuredrop As Double) As Double

        Dim Pe As Double = GetPE(volumeflow, pressuredrop)

        Dim Epsilon As Double = powerOfHeatRecovery / Pe
        Dim Nue As Double = backradiatedheat * ((Epsilon - 1) / Epsilon)

        Return Nue
    End Function


End Class
