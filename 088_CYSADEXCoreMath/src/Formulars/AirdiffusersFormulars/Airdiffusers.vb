Imports System
Imports System.Collections.Generic
Imports CYSADEX.Core.Extensions

Namespace Formulars.AirdiffusersFormulars

    <CYSADEX.Core.Extensions.HideModuleName>
    Public Module Airdiffusers


#Region "Berechnungen - SchallleistungenPegel im Oktavband"

        ''' <summary>
        ''' Oktavbandschallleistungspegel
        ''' </summary>
        ''' <param name="schallLeistungspegel">Schallleistungspegel Basis</param>
        ''' <param name="korrekturWertFrequenz">Wert aus Tabelle</param>
        ''' <returns>Oktavbandschallleistungspegel</returns>
        ''' <remarks>Excel-Source: SUMME(D2:AG2)</remarks>
        Public Function SchallleistungspegelImOktavband(schallLeistungspegel As Double, korrekturWertFrequenz As Double) As Double
            Return schallLeistungspegel + korrekturWertFrequenz
        End Function

#End Region


#Region "Berechnungen - LWNC"

        ''' <summary>
        ''' LWNC [dB(A)] (GERÄUSCHKLASSE)
        ''' </summary>
        ''' <param name="arrFrequency">Frequenzbänder</param>
        ''' <param name="LW">Tabellenwerte</param>
        ''' <returns>LWNC [dB(A)] (GERÄUSCHKLASSE)</returns>
        Public Function LWNC(arrFrequency As Integer(), LW As List(Of Double)) As Integer

            ' Source URL: http://www.vdi.de/technik/fachthemen/bauen-und-gebaeudetechnik/fachbereiche/raumlufttechnik-klimatechnik/richtlinienarbeit-raumlufttechnik-klimatechnik/gebwaerung/vdi-3733-entwurf/

            Dim f(8) As Double
            Dim Lp(8) As Double
            Dim n As Integer
            Dim s As String
            Dim CT(12) As String    '=Constant Table
            Dim P(12, 8) As Double
            Dim dLp(8) As Double
            Dim dLpMax As Double = 0
            Dim _nf As Integer     'Index frequency
            Dim i, k As Integer

            Dim temp As Integer = 0
            For Each value As Integer In arrFrequency
                temp += 1
                f(temp) = CInt(value)

                If f(temp) < 11 Then
                    'Frequenzbandbreite -> Khz
                    f(temp) = f(temp) * 1000
                End If
            Next
            n = temp


            ' NOTE: Start with index 1 as a dummy to prevent error of dividing by zero:
            ' ======================================================================

            temp = 0

            For Each value As Double In LW
                temp += 1
                Lp(temp) = CDbl(value)
            Next


            s = "63  125  250  500  1000 2000 4000 8000"

            CT(1) = "479 354 275 223 182 150 120 092"
            CT(2) = "512 394 319 269 230 200 171 146"
            CT(3) = "544 435 362 315 278 250 223 199"
            CT(4) = "577 475 406 360 327 300 275 253"
            CT(5) = "610 515 450 406 375 350 327 306"
            CT(6) = "643 555 494 452 423 400 378 359"
            CT(7) = "676 595 537 498 472 450 430 413"
            CT(8) = "709 635 581 544 520 500 482 466"
            CT(9) = "742 675 625 590 568 550 534 520"
            CT(10) = "775 716 669 636 616 600 585 573"
            CT(11) = "808 756 712 682 665 650 637 626"
            CT(12) = "840 796 756 728 713 700 689 680"


            ' Table in array P
            ' ================
            For i = 1 To 12
                For k = 1 To 8
                    P(i, k) = VBLang.Val(VBLang.Mid(CT(i), (k - 1) * 4 + 1, 3)) / 10
                Next k
            Next i


            ' Finding the curve that passes thru your spectrum
            ' ================================================

            For i = 1 To n
                _nf = CInt(VBLang.InStr(s, f(i).ToString()) / 5 + 1)      ' N, Filter number 1 - 8
                dLp(_nf) = 0 ' this is to monitor if any rows match
                For k = 1 To 12
                    If P(k, _nf) >= Lp(i) And dLp(_nf) = 0 Then
                        'If Band pressure within limits and no row found yet.
                        dLp(_nf) = 5 * k + 10
                        If dLp(_nf) > 15 Then
                            'if above row NC10
                            dLp(_nf) = dLp(_nf) - 5 + (Lp(i) - P(k - 1, _nf)) / ((P(k, _nf) - P(k - 1, _nf)) / 5)
                        End If
                    ElseIf Lp(i) > P(12, _nf) Then
                        'if above curve 65
                        dLp(_nf) = 999
                    End If
                Next k
            Next i


            ' Finding the highest value of dLp
            ' ================================
            For i = 1 To n
                _nf = CInt(VBLang.InStr(s, CStr(f(i))) / 5 + 1)
                If dLpMax <= dLp(_nf) Then dLpMax = dLp(_nf)
            Next i

            Return CInt(System.Math.Ceiling(dLpMax))

        End Function

#End Region

#Region "Berechnungen - dB(A)"

        ''' <summary>
        ''' dB(A) -Wert
        ''' </summary>
        ''' <param name="Frequenzen_Hz">Mittelfrequenz [Hz]</param>
        ''' <param name="Schallpegel_dB">Schallpegel [dB]</param>
        ''' <returns>Gesamtschallpegel [dB(A)]</returns>
        Public Function dB_A(Frequenzen_Hz As List(Of Double), Schallpegel_dB As List(Of Double)) As Single

            Dim a(30) As Single
            Dim _Hz(30) As Single
            Dim CT As String 'Correct_Table_A

            Dim x As Integer = 0
            For Each value As Double In Frequenzen_Hz
                x += 1
                _Hz(x) = CSng(value)
                If _Hz(x) < 11 Then  'Frequenzbandbreite -> Khz 
                    _Hz(x) = _Hz(x) * 1000
                End If
            Next

            Dim k As Integer = x

            x = 0
            For Each value As Double In Schallpegel_dB
                x += 1
                a(x) = CSng(value)
            Next


            CT = "40   50   63   80   100  125  160  200  250  315  400  500  630  800  1000 1250 1600 2000 2500 3150 4000 5000 6300 800010000"

            'Table-data from DIN IEC 60651 (DIN 45633)
            Dim _Korrektur As Single() = New Single() {-99.9F, -30.2F, -25.2F, -22.4F, -19.1F, -15.6F, -13.4F, -10.9F, -8.4F, -6.6F, -4.8F, -3.1F, -1.9F, -0.8F, 0, 0.6F, 1, 1.2F, 1.3F, 1.2F, 0.9F, 0.5F, -0.1F, -1.1F, -2.5F}
            Dim sum As Single = 0.0F
            Dim i As Integer

            For x = 1 To k
                i = CInt(VBLang.InStr(CT, CStr(_Hz(x))) / 5 + 1)
                If i > 1 And i < 151 Then sum = sum + (10 ^ ((a(x) + _Korrektur(i - 1)) / 10))
                'note: sum must be <> 0 to avoid logarithm ERROR
            Next

            If sum > 0.0 Then
                Return CSng(10 * (System.Math.Log10(sum))) ' 10 * log1 = 0 dB
            Else
                Return 0.0F
            End If

        End Function

#End Region


    End Module


End Namespace
