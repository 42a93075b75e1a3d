' Shared decibel helpers for eight-band spectra. SumOfTwoLogs builds a spectrum from two
' logarithmic terms. Lp_Rad, Daempfung_Str and LogOfSumOfLogs collapse spectra into one level by
' energy addition, 10·log10(Σ10^(L/10)). Lw_Reflexion and PressureLossSilencer both work from the
' connection area R·G. No field is written after initialization, so calls can come in any order.
#Region "Imports"

Imports System.Math
Imports CYSADEX.Core.Extensions
#End Region

Namespace Formulars.VolumeFlowFormulas

    <CYSADEX.Core.Extensions.HideModuleName>
    Public Module AcousticFormulars

#Region "Konstanten"

        Const deckendaemmung As Double = 4
        Const raumdaemmung As Double = 5
        Const luftdichte As Double = 1.2
        Const raumwinkel As Double = 2 * PI
        Const schallgeschwindigkeit As Double = 340

#End Region
#Region "Variables"

        Private korrekturAverage() As Double = {-26.2, -16.1, -8.6, -3.2, 0, luftdichte, 1, -1.1}

#End Region

        ''' <summary>
        ''' Non-positive values and arrays not of length 8 are rejected. Band i is k1·log10(value1)
        ''' + k2·log10(value2) + c. For example, 10·log10(100) + 20·log10(10) + 5 = 45.
        ''' </summary>
        Public Function SumOfTwoLogs(ByVal k1() As Double, ByVal value1 As Double, ByVal k2() As Double, ByVal value2 As Double, ByVal c() As Double) As Double()
            If value1 <= 0 OrElse value2 <= 0 OrElse k1.Length <> 8 OrElse k2.Length <> 8 OrElse c.Length <> 8 Then
                Throw New ArgumentOutOfRangeException("No correct parameters")
            End If
            Dim listResult(7) As Double
            Dim l1 As Double = Log10(value1)
            Dim l2 As Double = Log10(value2)
            For i = 0 To 7
                listResult(i) = k1(i) * l1 + k2(i) * l2 + c(i)
            Next

            Return listResult
        End Function


        ''' <summary>
        ''' Two 60 dB inputs give 10·log10(2·10^6) ≈ 63.01 dB; an empty array sums to 0 and yields
        ''' negative infinity.
        ''' </summary>
        Public Function LogOfSumOfLogs(ByVal sumValues() As Double) As Double
            Return 10 * Log10(sumValues.Sum(Function(x) 10 ^ (x / 10)))
        End Function

        ''' <summary>
        ''' listLw_Ab needs at least eight levels. Each band loses 4 + 5 = 9 dB and gains its
        ''' correction before the energy sum.
        ''' </summary>
        Public Function Lp_Rad(ByVal listLw_Ab() As Double) As Double
            Dim result As Double
            Dim index As Integer = 0
            For Each Lw As Double In {-26.2, -16.1, -8.6, -3.2, 0, luftdichte, 1, -1.1}
                result += 10 ^ ((listLw_Ab(index) - deckendaemmung - raumdaemmung + Lw) / 10)
                index += 1
            Next

            result = 10 * Log10(result)
            Return result
        End Function

        Public Function Lw_Reflexion(ByVal Size As Double, ByVal R As Double, ByVal G As Double) As Double()
            ' Berechnung der Schallverluste aufgrund der Reflexion
            Dim G_list(7) As Double
            Dim anschlussquerschnitt As Double = GetAnschlussQuerschnitt(R, G)
            Dim index As Integer = 0
            For Each freq In {63, 125, 250, 500, 1000, 2000, 4000, 8000}
                Dim m As Double = raumwinkel / anschlussquerschnitt * (schallgeschwindigkeit / (4 * PI * freq)) ^ 2
                Dim Lw_k As Double = 10 * Log10(1 + m)
                Dim L_wr As Double = Lw_k + 1 * (0.04283 * Log10(freq * Sqrt(anschlussquerschnitt)) - 0.0303)
                G_list(index) = L_wr
                index += 1
            Next
            Return G_list
        End Function

        ''' <summary>
        ''' A listLwStr longer than the eight corrections throws IndexOutOfRangeException.
        ''' </summary>
        Public Function Daempfung_Str(ByVal lp_str As Double, ByVal listLwStr() As Double) As Double
            Dim result As Double
            Dim index As Integer = 0
            For Each Lw As Double In listLwStr
                result += 10 ^ ((Lw + korrekturAverage(index)) / 10)
                index += 1
            Next

            result = 10 * Log10(result)
            Return result - lp_str
        End Function

        ''' <summary>
        ''' For example, 360 m³/h through R·G = 0.0304 m² gives 3.29 m/s and 0.6·v² ≈ 6.49; with
        ''' zeta 3.02 this is about 19.6.
        ''' </summary>
        Public Function PressureLossSilencer(ByVal volumeFlow As Double, ByVal R As Double, ByVal G As Double, ByVal zeta As Double) As Double
            Dim v_str As Double = volumeFlow / (3600 * GetAnschlussQuerschnitt(R, G)) 'Zeit: Wechsel von m3/h in m3/s
            Dim ps As Double = 0.6 * v_str ^ 2
            Dim dp As Double = zeta * ps
            Return dp
        End Function


        Private Function GetAnschlussQuerschnitt(R As Double, G As Double) As Double
            Return R * G
        End Function

        Private Function GetM(G As Double, R As Double) As Double
            Return G / R
        End Function

    End Module

End Namespace
