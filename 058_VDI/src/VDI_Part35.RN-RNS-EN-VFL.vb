' Builds, for four product variants, a string-keyed dictionary of dimension values and code
' letters from a VDI100.VDI110 record set and an order code. Each function looks up record-type
' indices in V110.V800 under ordercode.VDI800 and derives a selector number: from accessory keys
' in Vars_RN, Vars_RNS and Vars_EN, and from the SA160 index in Vars_VFL. It passes the selector
' and the indices to CopyIndexToString and CopyIndexToDic. It then parses numeric fields from the
' row V110(iSA700) and its V730 children, computes derived lengths, and adds them, with AF1 to AF6
' and VDIIND, to the dictionary returned by CopyIndexToDic. The functions share no state; within
' each, the base dictionary must exist before the Add calls, and Add throws if CopyIndexToDic
' already placed one of the same keys.
Option Compare Binary
Option Explicit On
Option Infer On
Option Strict On
Imports Tools.Interchange.OrderCode
Partial Public Class VDI_Part35
    Inherits VDI

    ''' <summary>
    ''' Returns the dimension dictionary for the RN variant. Accessory keys are reduced to boolean
    ''' flags, and the flags to a selector iBin. iBin drives both the index lookup through
    ''' CopyIndexToString and CopyIndexToDic and the decoding further down that yields DG, LC and
    ''' the AF2 letter. Dimensions come from the first two V730 rows under V110(iSA700); fields are
    ''' parsed with CDbl, so a non-numeric field throws InvalidCastException.
    ''' </summary>
    Private Function Vars_RN(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        ' 1 is the selector when no accessory combination matches; 2 and 3 mark the magnet
        ' variants, and 11 to 38 the strainer combinations.
        Dim iBin As Integer = 1
        Dim iBin1 As Boolean
        Dim iBin2 As Boolean
        Dim iBin3 As Boolean
        Dim iBin4 As Boolean
        Dim iBin5 As Boolean
        Dim ix025 As Boolean
        Dim ix050 As Boolean
        Dim ix100 As Boolean
        Dim ix500 As Boolean
        Dim ix1000 As Boolean
        Dim ix1500 As Boolean
        Dim ix2000 As Boolean
        '--------------------------------------------------------------------------
        ' CBT -----------------------------------------------------------------
        '--------------------------------------------------------------------------
        '1111111111122222222223333333333444444444455555555556666666666777777777
        '12345678901234567890123456789012345678901234567890123456789012345678901
        '**sac+++160100004500007001007004+ S050000000000000000000000000000000000
        '   10 054.85 187.18  10.00  15.00 130.00  40.00  68.00  40.00  40.00
        '      265.00 290.00 162.50 012.00 006.00 011.00 015.00 032.00 00290
        '                                                                    390
        ' 1 DN        10 
        ' 2 DG      054.85 
        ' 3 L       187.18 
        ' 4 LC      265.00 
        ' 5 DLK      10.00 
        ' 6 A        15.00 
        ' 7 B       130.00 
        ' 8 S        40.00 
        ' 9 LD       68.00 
        '10 DA       40.00 
        '11 LIP      40.00 
        '12 LWL     290.00 
        '13 BWL     162.50 
        '14 H        12.00 
        '15 T         6.00 
        '16 G        11.00 
        '17 N        15.00 
        '18 LP      032.00 
        '------------------------------------------------------   
        Dim dic As Dictionary(Of String, String)
        'wenn Sonderausführung VSR dann die passende vdiIndexNr aktualisieren
        '==============================================================
        If Not ordercode.Accessories Is Nothing AndAlso ordercode.Accessories.Count > 0 Then
            ' Every accessory key is split on "/": the first part sets a size flag, the part after
            ' the slash a length flag, and the key prefix a family flag. Flags only ever turn on,
            ' so with several keys they combine, and a size from one key can pair with a length
            ' from another.
            With ordercode.Accessories '	CS.STRAINER	Siebkorb
                For Each x As String In .Keys
                    Dim a As String() = x.Split("/"c)
                    ' Select Case True stops at the first true case, so the order of the checks
                    ' matters: a first part containing both "050" and "100" sets only ix050.
                    Select Case True
                        Case a(0).Contains("025") : ix025 = True
                        Case a(0).Contains("050") : ix050 = True
                        Case a(0).Contains("100") : ix100 = True
                    End Select
                    ' A key without a "/" has an upper bound of 0 and sets no length flag, so on
                    ' its own it cannot match any strainer selector below.
                    If a.GetUpperBound(0) > 0 Then
                        Select Case True
                            Case a(1).Contains("x500") : ix500 = True
                            Case a(1).Contains("x1000") : ix1000 = True
                            Case a(1).Contains("x1500") : ix1500 = True
                            Case a(1).Contains("x2000") : ix2000 = True
                        End Select
                    End If
                    Select Case True
                        ' The prefix test uses the whole key, not a split part, so "CS050/x500"
                        ' sets iBin1 together with ix050 and ix500.
                        Case x.StartsWith("CS") : iBin1 = True '	CS.STRAINER	Siebkorb
                        Case x.StartsWith("CA") : iBin3 = True '	CA.STRAINER	Siebkorb mit Absperrklappe
                        Case x.StartsWith("CF") : iBin2 = True '	CF.STRAINER	Siebkorb mit Spüleinrichtung
                        Case x.StartsWith("EL") : iBin5 = True '  M.STRAINER - ELEMENT - MAGNET
                        Case x.StartsWith("WL") : iBin4 = True '  M.STRAINER - WILSON - MAGNET
                    End Select
                Next
            End With
            '--------------------------------------------------------------------------
            If iBin5 And Not (iBin2 Or iBin3 Or iBin1) Then iBin = 2
            ' WL wins over EL when both are present because it is applied second. Any CA, CF or CS
            ' key blocks both.
            If iBin4 And Not (iBin2 Or iBin3 Or iBin1) Then iBin = 3

            ' These tests run in order and each true one overwrites iBin, so the last match wins.
            ' Example: a single key "CF025/x1000" sets iBin2, ix025 and ix1000, and only the test
            ' for 32 is true. A family flag without a listed size and length pair, such as CA with
            ' 025, leaves iBin at 1; because CA, CF and CS block the magnet lines, iBin cannot be
            ' 2 or 3 in that case.
            If iBin3 And ix050 And ix500 Then iBin = 11
            If iBin3 And ix050 And ix1000 Then iBin = 12
            If iBin3 And ix050 And ix1500 Then iBin = 13
            If iBin3 And ix100 And ix500 Then iBin = 15
            If iBin3 And ix100 And ix1000 Then iBin = 16
            If iBin3 And ix100 And ix1500 Then iBin = 17
            If iBin1 And ix025 And ix500 Then iBin = 21
            If iBin1 And ix025 And ix1000 Then iBin = 22
            If iBin1 And ix025 And ix1500 Then iBin = 23
            If iBin1 And ix050 And ix500 Then iBin = 25
            If iBin1 And ix050 And ix1000 Then iBin = 26
            If iBin1 And ix050 And ix1500 Then iBin = 27
            If iBin2 And ix025 And ix500 Then iBin = 31
            If iBin2 And ix025 And ix1000 Then iBin = 32
            If iBin2 And ix025 And ix1500 Then iBin = 33
            If iBin2 And ix025 And ix2000 Then iBin = 34
            If iBin2 And ix050 And ix500 Then iBin = 35
            If iBin2 And ix050 And ix1000 Then iBin = 36
            If iBin2 And ix050 And ix1500 Then iBin = 37
            If iBin2 And ix050 And ix2000 Then iBin = 38
        End If
        '--------------------------------------------------------------------------
        Dim iSA200 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim iSA250 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim iSA260 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim iSA300 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim iSA350 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim iSA360 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim iSA400 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim iSA450 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim iSA460 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim iSA500 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
        Dim iSA550 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim iSA560 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim iSA700 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim iSA71001 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim iSA760 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)
        ' auswahl becomes the VDIIND entry, and dic is the base dictionary that the later Add
        ' calls extend. Both receive the selector before it is decoded below.
        Dim auswahl = CopyIndexToString(iBin, iSA200, iSA250, iSA260, iSA300, iSA350, iSA360, iSA400, iSA450, iSA460, iSA500, iSA550, iSA560, iSA700)
        dic = CopyIndexToDic(iBin, iSA200, iSA250, iSA260, iSA300, iSA350, iSA360, iSA400, iSA450, iSA460, iSA500, iSA550, iSA560, iSA700)
        '*** BEGIN***************************************************************
        Dim [iS] As Integer = iBin
        Dim sVDI As Integer
        ' Element 0 is a placeholder so that indices 1 to 6 line up with the keys AF1 to AF6. Only
        ' elements 2 and 4 are ever changed, and only to "B".
        Dim af As String() = {"", "E", "A", "B", "A", "B", "A"}
        '---------------------------------------------------Masse DIN EN 13774
        Dim dDN As Double = CDbl(V110(iSA700).sArray(6))
        '---------------------------------------------------nach VDI 3824 DIN VDE 0160
        Dim dE As Double = CDbl(V110(iSA700).V730(1).sArray(3))
        ' Fields 3 to 8 of the first V730 row feed, in order, dE, dF, dA, dB, dD and the count
        ' iLKons. iLKons goes through CInt, so a fractional field is rounded to the nearest even
        ' integer (2.5 becomes 2).
        Dim dF As Double = CDbl(V110(iSA700).V730(1).sArray(4))
        Dim dA As Double = CDbl(V110(iSA700).V730(1).sArray(5))
        Dim dB As Double = CDbl(V110(iSA700).V730(1).sArray(6))
        Dim dD As Double = CDbl(V110(iSA700).V730(1).sArray(7))
        Dim iLKons As Integer = CInt(V110(iSA700).V730(1).sArray(8))
        'Schwimmerbaulänge
        Dim dLPT As Double
        Dim dDG As Double
        Dim dDL As Double = 0
        Dim dDA As Double = 0
        ' The "-D" test searches the whole text of the order code, so that substring anywhere
        ' turns on LD and DA; otherwise both stay 0. CInt rounds these fields before they are
        ' stored as Double.
        If ordercode.ToString.Contains("-D") Then
            dDL = CInt(V110(iSA700).V730(1).sArray(9))
            dDA = CInt(V110(iSA700).V730(1).sArray(10))
        End If
        '---------------------------------------------------Festkörperkontakt
        '+++VDI Zeitung; Band140 (1998) Nr. 9 – September+++
        Dim dLWT As Double = CDbl(V110(iSA700).V730(2).sArray(3))
        ' The second V730 row supplies LWL, BWL, H, T and G from fields 3 to 7.
        Dim dBWT As Double = CDbl(V110(iSA700).V730(2).sArray(4))
        Dim dH As Double = CDbl(V110(iSA700).V730(2).sArray(5))
        Dim dT As Double = CDbl(V110(iSA700).V730(2).sArray(6))
        Dim dG As Double = CDbl(V110(iSA700).V730(2).sArray(7))
        '+++Gesamtlänge+++
        Dim dDLN1 As Double = dE
        ' L starts as dE and switches to dF when iSA300 is 2. The block below runs last, so when
        ' iSA700 is 1 and iSA200 is 2 it overrides both with the constant 332, and A with 40.
        If iSA300 = 2 Then dDLN1 = dF
        Dim dDLN2 As Double = 50
        If iSA700 = 1 And iSA200 = 2 Then
            dDLN1 = 332.0#
            dDLN2 = 40.0#
        End If
        '+++Schnittstelle zur Auswahl+++
        Dim dLIP As Double = 0.0#
        ' LIP is written as 1 only for iSA350 = 3, otherwise as 0; Vars_RNS tests for 2 instead.
        If iSA350 = 3 Then dLIP = 1
        ' Computed after the overrides above, so with the constants it is 332 + DN, for example
        ' 342 for DN 10.
        Dim dLP As Double = dDLN1 + dDN
        '----------------------------------------------Kodierung Kurzbeschreibung
        If iBin = 2 Or iBin = 3 Then
            ' The magnet variants only switch AF2 to "B"; DG and LC are left at 0.
            af(2) = "B"
        Else
            ' Any other selector, including the default 1, is decoded: hundreds give sVDI, tens
            ' give sPart, and the remaining units digit picks width and length. Example 26: sPart
            ' 2, units 6, dLW 50, DG = DN + 2 * 50 + 11, LC 1000. Example 11: sPart 1, units 1,
            ' dLW 25 doubled to 50, DG = DN + 100, LC 500. With no accessories, iBin 1 gives DG =
            ' DN + 50, LC 500 and AF2 "B".
            sVDI = 0
            If iBin > 100 Then sVDI = 1
            If iBin > 200 Then sVDI = 2
            iBin = iBin - sVDI * 100
            Dim sPart As Integer = 0
            If iBin > 10 Then sPart = 1
            If iBin > 20 Then sPart = 2
            If iBin > 30 Then sPart = 3
            iBin = iBin - sPart * 10
            Dim dLW As Double = 25
            If iBin > 4 Then dLW = 50
            If sPart = 1 Then dLW = dLW * 2.0#
            dDG = dDN + dLW * 2.0#
            If sPart >= 2 Then dDG = dDG + 11
            ' Units 1 and 5 keep 500, while 2 or 6, 3 or 7, and 4 or 8 give 1000, 1500 and 2000.
            dLPT = 500
            If iBin = 2 Or iBin = 6 Then dLPT = 1000
            If iBin = 3 Or iBin = 7 Then dLPT = 1500
            If iBin = 4 Or iBin = 8 Then dLPT = 2000
            If sVDI = 0 Then af(2) = "B"
            If sVDI = 1 Then
                af(2) = "B"
                af(4) = "B"
            End If
            If sVDI = 2 Then
                af(2) = "B"
                af(4) = "B"
            End If
        End If '*** ENDE***************************************************************
        iBin = [iS]
        ' Double.ToString uses the current culture, so the decimal separator in these values
        ' follows the thread culture.
        dic.Add("DN", dDN.ToString)
        dic.Add("L", dDLN1.ToString)
        dic.Add("LC", dLPT.ToString)
        dic.Add("DG", dDG.ToString)
        dic.Add("DLK", dA.ToString)
        dic.Add("A", dDLN2.ToString)
        dic.Add("B", dB.ToString)
        dic.Add("S", dD.ToString)
        dic.Add("LD", dDL.ToString)
        dic.Add("DA", dDA.ToString)
        dic.Add("LIP", dLIP.ToString)
        dic.Add("LWL", dLWT.ToString)
        dic.Add("BWL", dBWT.ToString)
        dic.Add("H", dH.ToString)
        dic.Add("T", dT.ToString)
        dic.Add("G", dG.ToString)
        ' N comes from the integer count in field 8, so it is written without decimals.
        dic.Add("N", iLKons.ToString)
        dic.Add("LP", dLP.ToString)
        dic.Add("AF1", af(1).ToString)
        dic.Add("AF2", af(2).ToString)
        dic.Add("AF3", af(3).ToString)
        dic.Add("AF4", af(4).ToString)
        dic.Add("AF5", af(5).ToString)
        dic.Add("AF6", af(6).ToString)
        dic.Add("VDIIND", auswahl)
        '========================================================
        Return dic
    End Function

    ''' <summary>
    ''' Returns the dimension dictionary for the RNS variant. The accessory scan and selector table
    ''' match Vars_RN, but the dimensions come from the first V730 row and L defaults to the
    ''' constant 250. The selector decoding is skipped entirely when iBin is 1. Here DG carries
    ''' dLPA, and LPC carries dLT, which defaults to LP.
    ''' </summary>
    Private Function Vars_RNS(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim iBin As Integer = 1
        Dim iBin1 As Boolean
        Dim iBin2 As Boolean
        Dim iBin3 As Boolean
        Dim iBin4 As Boolean
        Dim iBin5 As Boolean
        Dim ix025 As Boolean
        Dim ix050 As Boolean
        Dim ix100 As Boolean
        Dim ix500 As Boolean
        Dim ix1000 As Boolean
        Dim ix1500 As Boolean
        Dim ix2000 As Boolean
        '--------------------------------------------------------------------------
        ' CBT -----------------------------------------------------------------
        '--------------------------------------------------------------------------
        '1111111111122222222223333333333444444444455555555556666666666777777777
        '12345678901234567890123456789012345678901234567890123456789012345678901
        '**sac+++161010005000009001007004+ S0500000000000000000000000000000000000
        '      10 085.00 225.00  38.00  15.00 160.00  60.00  60.00  94.00
        '         325.00 454.25 107.50 012.00 006.00 010.00 015.00 296.25 00290
        '                                                                      390
        '111 DN        10 *****
        '122 L        225.00 *****
        '123 A         38.00 *****
        '124 LIP       15.00 *****
        '125 LC       160.00 *****
        '211 DG        60.00 *****
        '212 LPC       60.00 *****
        '213 LWL      454.25 *****
        '214 LWR      107.50 *****
        '311 H         12.00 *****
        '312 T          6.00 *****
        '313 G         10.00 *****
        '411 LP       325.00 *****
        '------------------------------------------------------   
        Dim dic As Dictionary(Of String, String)
        'wenn Sonderausführung VSR dann die passende vdiIndexNr aktualisieren
        '==============================================================
        If Not ordercode.Accessories Is Nothing AndAlso ordercode.Accessories.Count > 0 Then
            With ordercode.Accessories '	CS.STRAINER	Siebkorb
                For Each x As String In .Keys
                    Dim a As String() = x.Split("/"c)
                    Select Case True
                        Case a(0).Contains("025") : ix025 = True
                        Case a(0).Contains("050") : ix050 = True
                        Case a(0).Contains("100") : ix100 = True
                    End Select
                    If a.GetUpperBound(0) > 0 Then
                        Select Case True
                            Case a(1).Contains("x500") : ix500 = True
                            Case a(1).Contains("x1000") : ix1000 = True
                            Case a(1).Contains("x1500") : ix1500 = True
                            Case a(1).Contains("x2000") : ix2000 = True
                        End Select
                    End If
                    Select Case True
                        Case x.StartsWith("CS") : iBin1 = True '	CS.STRAINER	Siebkorb
                        Case x.StartsWith("CA") : iBin3 = True '	CA.STRAINER	Siebkorb mit Absperrklappe 
                        Case x.StartsWith("CF") : iBin2 = True '	CF.STRAINER	Siebkorb mit Spüleinrichtung
                        Case x.StartsWith("EL") : iBin5 = True '	M.STRAINER - ELEMENT - MAGNET
                        Case x.StartsWith("WL") : iBin4 = True '	M.STRAINER - WILSON - MAGNET
                    End Select
                Next
            End With
            '--------------------------------------------------------------------------
            If iBin5 And Not (iBin2 Or iBin3 Or iBin1) Then iBin = 2
            ' As in Vars_RN, a WL key overrides an EL key because it is tested second, and any CS,
            ' CA or CF key blocks both.
            If iBin4 And Not (iBin2 Or iBin3 Or iBin1) Then iBin = 3

            ' Same overwrite rule as in Vars_RN: the last true test decides the selector.
            If iBin3 And ix050 And ix500 Then iBin = 11
            If iBin3 And ix050 And ix1000 Then iBin = 12
            If iBin3 And ix050 And ix1500 Then iBin = 13
            If iBin3 And ix100 And ix500 Then iBin = 15
            If iBin3 And ix100 And ix1000 Then iBin = 16
            If iBin3 And ix100 And ix1500 Then iBin = 17
            If iBin1 And ix025 And ix500 Then iBin = 21
            If iBin1 And ix025 And ix1000 Then iBin = 22
            If iBin1 And ix025 And ix1500 Then iBin = 23
            If iBin1 And ix050 And ix500 Then iBin = 25
            If iBin1 And ix050 And ix1000 Then iBin = 26
            If iBin1 And ix050 And ix1500 Then iBin = 27
            If iBin2 And ix025 And ix500 Then iBin = 31
            If iBin2 And ix025 And ix1000 Then iBin = 32
            If iBin2 And ix025 And ix1500 Then iBin = 33
            If iBin2 And ix025 And ix2000 Then iBin = 34
            If iBin2 And ix050 And ix500 Then iBin = 35
            If iBin2 And ix050 And ix1000 Then iBin = 36
            If iBin2 And ix050 And ix1500 Then iBin = 37
            If iBin2 And ix050 And ix2000 Then iBin = 38
        End If
        '--------------------------------------------------------------------------
        Dim iSA200 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim iSA250 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim iSA260 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim iSA300 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim iSA350 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim iSA360 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim iSA400 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim iSA450 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim iSA460 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim iSA500 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
        Dim iSA550 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim iSA560 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim iSA700 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim iSA71001 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim iSA760 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)
        ' The undecoded selector is passed here; the decoding below works on a local copy of the
        ' digits.
        Dim auswahl = CopyIndexToString(iBin, iSA200, iSA250, iSA260, iSA300, iSA350, iSA360, iSA400, iSA450, iSA460, iSA500, iSA550, iSA560, iSA700)
        dic = CopyIndexToDic(iBin, iSA200, iSA250, iSA260, iSA300, iSA350, iSA360, iSA400, iSA450, iSA460, iSA500, iSA550, iSA560, iSA700)
        '*** BEGIN***************************************************************
        Dim [iS] As Integer = iBin
        Dim sVDI As Integer
        Dim af As String() = {"", "E", "A", "B", "A", "B", "A"}
        '---------------------------------------------------Masse DIN EN 13774
        Dim dDN As Double = CDbl(V110(iSA700).sArray(6))
        Dim dLPT As Double
        Dim dLIP As Double
        Dim dLPA As Double
        Dim dLT As Double
        '---------------------------------------------------Festkörperkontakt
        '+++VDI Zeitung; Band140 (1998) Nr. 9 – September+++
        Dim dLWT As Double = CDbl(V110(iSA700).V730(1).sArray(3))
        ' Fields 3 to 7 of the first V730 row feed LWL, BWL, H, T and G here, whereas Vars_RN
        ' reads them from the second row.
        Dim dBWT As Double = CDbl(V110(iSA700).V730(1).sArray(4))
        Dim dH As Double = CDbl(V110(iSA700).V730(1).sArray(5))
        Dim dT As Double = CDbl(V110(iSA700).V730(1).sArray(6))
        Dim dG As Double = CDbl(V110(iSA700).V730(1).sArray(7))
        '+++Gesamtlänge+++
        dLIP = 0
        ' LIP is 1 for iSA350 = 2. The same condition, together with iSA700 = 1, switches L to 332
        ' and A to 40.
        If iSA350 = 2 Then dLIP = 1
        Dim dDLN1 As Double = 250.0#
        Dim dDLN2 As Double = 50.0#
        If iSA700 = 1 And iSA350 = 2 Then
            dDLN1 = 332.0#
            dDLN2 = 40.0#
        End If
        '+++Schnittstelle zur Auswahl+++
        Dim dLP As Double = dDLN1 + dDN
        ' LPC defaults to LP, for example 250 + DN = 260 for DN 10.
        dLT = dLP
        ' With the default selector 1 nothing below runs, so LC and DG are written as 0 and AF2
        ' stays "A", unlike in Vars_RN.
        If iBin > 1 Then
            If iBin = 2 Or iBin = 3 Then
                af(2) = "B"
            Else
                sVDI = 0
                If iBin > 100 Then sVDI = 1
                If iBin > 200 Then sVDI = 2
                iBin = iBin - sVDI * 100
                Dim sPart As Integer = 0
                If iBin > 10 Then sPart = 1
                If iBin > 20 Then sPart = 2
                If iBin > 30 Then sPart = 3
                iBin = iBin - sPart * 10
                Dim dLW As Double = 25
                If iBin > 4 Then dLW = 50
                If sPart = 1 Then dLW = dLW * 2.0#
                ' Same decoding as in Vars_RN, stored in dLPA: selector 35 gives sPart 3, units 5
                ' and dLW 50, so DG = DN + 100 + 11.
                dLPA = dDN + dLW * 2.0#
                If sPart >= 2 Then dLPA = dLPA + 11
                dLPT = 500
                If iBin = 2 Or iBin = 6 Then dLPT = 1000
                If iBin = 3 Or iBin = 7 Then dLPT = 1500
                If iBin = 4 Or iBin = 8 Then dLPT = 2000
                If sVDI = 0 Then af(2) = "B"
                If sVDI = 1 Then
                    dLT = dDLN1 + dDN + 375.0# + dDN
                    af(2) = "B"
                    af(4) = "B"
                End If
                If sVDI = 2 Then  'zwei Anschlüsse
                    dLT = dDLN1 + dDN + dLWT + dDN
                    af(2) = "B"
                    af(4) = "B"
                End If
            End If
        End If '*** ENDE***************************************************************
        iBin = [iS]
        dic.Add("DN", dDN.ToString)
        dic.Add("L", dDLN1.ToString)
        dic.Add("A", dDLN2.ToString)
        dic.Add("LIP", dLIP.ToString)
        dic.Add("LC", dLPT.ToString)
        dic.Add("DG", dLPA.ToString)
        dic.Add("LPC", dLT.ToString)
        dic.Add("LWL", dLWT.ToString)
        dic.Add("BWL", dBWT.ToString)
        dic.Add("H", dH.ToString)
        dic.Add("T", dT.ToString)
        dic.Add("G", dG.ToString)
        dic.Add("LP", dLP.ToString)
        dic.Add("AF1", af(1).ToString)
        dic.Add("AF2", af(2).ToString)
        dic.Add("AF3", af(3).ToString)
        dic.Add("AF4", af(4).ToString)
        dic.Add("AF5", af(5).ToString)
        dic.Add("AF6", af(6).ToString)
        dic.Add("VDIIND", auswahl)
        '========================================================
        Return dic
    End Function

    ''' <summary>
    ''' Returns the dimension dictionary for the EN variant. The selector depends only on how many
    ''' accessory keys there are and, for a single key, on its prefix. The selector then chooses
    ''' which of LPTW and LPTX are computed and which AF letters turn to "B". Most other values are
    ''' constants or simple offsets of fields read from V110(iSA700) and its first V730 row.
    ''' </summary>
    Private Function Vars_EN(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim bin As Integer = 1
        If ordercode.Accessories IsNot Nothing Then
            ' One key starting with "TX" gives 2, one starting with "WT" gives 3, and any other
            ' single key gives 1. Exactly two keys give 4 whatever they are, and no keys or three
            ' or more keep 1.
            Select Case ordercode.Accessories.Count
                Case 1
                    If ordercode.Accessories.Keys(0).StartsWith("TX") Then bin = 2
                    If ordercode.Accessories.Keys(0).StartsWith("WT") Then bin = 3
                Case 2
                    bin = 4
            End Select
        End If
        Dim iSA200 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim iSA250 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim iSA260 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim iSA300 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim iSA350 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim iSA360 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim iSA400 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim iSA450 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim iSA460 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim iSA500 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
        Dim iSA550 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim iSA560 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim iSA700 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim iSA71001 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim iSA760 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)
        Dim auswahl = CopyIndexToString(bin, iSA200, iSA250, iSA260, iSA300, iSA350, iSA360, iSA400, iSA450, iSA460, iSA500, iSA550, iSA560, iSA700)
        Dim dic As Dictionary(Of String, String) = CopyIndexToDic(bin, iSA200, iSA250, iSA260, iSA300, iSA350, iSA360, iSA400, iSA450, iSA460, iSA500, iSA550, iSA560, iSA700)
        '######################################################################
        Dim L, B, Hx, H2, WS, LTX, S, RB, RD, LPTX, LWT, E, F, A, D, R, LPTW As Double
        Dim af As String() = {"", "E", "A", "B", "A", "B", "A"}
        ' These fields go through CInt, so fractional text is rounded to the nearest even integer
        ' before it is stored as Double.
        Hx = CInt(V110(iSA700).sArray(3)) 'Höhe x
        B = CInt(V110(iSA700).sArray(4)) 'Gesamtbreite
        L = CInt(V110(iSA700).sArray(5)) 'Länge

        H2 = CInt(V110(iSA700).V730(1).sArray(3)) 'Gesamthöhe

        Dim iFarbe As Integer = 1
        ' FARBE1 is 4 when iSA200 is 2, otherwise 1.
        If iSA200 = 2 Then iFarbe = 4
        WS = 1.0#
        LTX = 1500.0#
        RB = 38.0#
        RD = 1.0#
        S = 50.0#

        ' CInt rounds B / 100 to even: B = 250 gives 2, B = 300 gives 3, and B = 350 gives 4.
        Dim NTX As Integer = CInt(B / 100)

        LWT = CInt(V110(iSA700).V730(1).sArray(4))

        ' E and F are the height Hx and the width B, each plus 34.
        E = Hx + 34
        F = B + 34

        A = 38.0#
        D = 13.0#
        R = CInt(V110(iSA700).V730(1).sArray(5))

        ' Example: Hx = 200 gives (200 - 28.713) / 42.426 ≈ 4.04, which rounds to NWT = 4. A small
        ' Hx yields 0 or a negative count.
        Dim nwt As Integer = CInt(((Hx - 28.713) / 42.426))

        ' LPTX and LPTW stay 0 unless the selector sets them. Example: L = 100, B = 300 and Hx =
        ' 200 give 100 + 250 = 350.
        If bin = 2 Then
            LPTX = L + (B + Hx) / 2
            af(2) = "B"
        End If
        If bin = 3 Then
            LPTW = L + (B + Hx) / 2
            af(2) = "B"
        End If
        ' With two accessories, LPTX is measured on from LPTW: with the numbers above and LWT = 50
        ' it is 350 + 50 + 250 = 650. AF2 and AF4 both become "B".
        If bin = 4 Then
            LPTW = L + (B + Hx) / 2
            LPTX = LPTW + LWT + (B + Hx) / 2
            af(2) = "B"
            af(4) = "B"
        End If
        ' The key "H" carries Hx, while the separate key H2 carries field 3 of the first V730 row.
        dic.Add("H", Hx.ToString)
        dic.Add("L", L.ToString)
        dic.Add("B", B.ToString)
        dic.Add("H2", H2.ToString)
        dic.Add("WS", WS.ToString)
        dic.Add("LTX", LTX.ToString)
        dic.Add("S", S.ToString)
        dic.Add("RB", RB.ToString)
        dic.Add("RD", RD.ToString)
        dic.Add("LPTX", LPTX.ToString)
        dic.Add("LWT", LWT.ToString)
        dic.Add("E", E.ToString)
        dic.Add("F", F.ToString)
        dic.Add("A", A.ToString)
        dic.Add("D", D.ToString)
        dic.Add("R", R.ToString)
        dic.Add("LPTW", LPTW.ToString)
        dic.Add("AF1", af(1).ToString)
        dic.Add("AF2", af(2).ToString)
        dic.Add("AF3", af(3).ToString)
        dic.Add("AF4", af(4).ToString)
        dic.Add("AF5", af(5).ToString)
        dic.Add("AF6", af(6).ToString)
        dic.Add("NTX", NTX.ToString)
        dic.Add("NWT", nwt.ToString)
        dic.Add("FARBE1", iFarbe.ToString)
        '-----------------------------------------------------
        dic.Add("VDIIND", auswahl)
        Return dic
    End Function

    ''' <summary>
    ''' Returns the dimension dictionary for the VFL variant. No accessory keys are read. The SA160
    ''' index fills the first slot passed to CopyIndexToString and CopyIndexToDic, where the other
    ''' functions pass their selector. Only DN, DA and L are read from the records.
    ''' </summary>
    Private Function Vars_VFL(V110 As VDI100.VDI110, ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        Dim iBin, iBin1, iBin2 As Integer
        With ordercode
            '-------------------------------------------------------------
            Dim iSA160 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
            Dim iSA200 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
            Dim iSA250 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
            Dim iSA260 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
            Dim iSA300 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
            Dim iSA350 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
            Dim iSA360 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
            Dim iSA400 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
            Dim iSA450 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
            Dim iSA460 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
            Dim iSA500 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
            Dim iSA550 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
            Dim iSA560 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
            Dim iSA700 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
            Dim iSA71001 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
            Dim iSA760 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA760)
            Dim auswahl = CopyIndexToString(iSA160, iSA200, iSA250, iSA260, iSA300, iSA350, iSA360, iSA400, iSA450, iSA460, iSA500, iSA550, iSA560, iSA700)
            Dim dic As Dictionary(Of String, String) = CopyIndexToDic(iSA160, iSA200, iSA250, iSA260, iSA300, iSA350, iSA360, iSA400, iSA450, iSA460, iSA500, iSA550, iSA560, iSA700)
            '--------------------------------------------
            Dim dDN As Double = CInt(V110(iSA700).sArray(6))
            Dim dA As Double = CInt(V110(iSA700).V730(1).sArray(3))
            Dim dL As Double = CInt(V110(iSA700).V730(1).sArray(4))

            dic.Add("DN", dDN.ToString)
            dic.Add("DA", dA.ToString)
            dic.Add("L", dL.ToString)
            ' iBin, iBin1 and iBin2 keep their Integer default, so FARBE, FARBE1 and FARBE2 are
            ' written as "0".
            dic.Add("FARBE", iBin.ToString)
            dic.Add("FARBE1", iBin1.ToString)
            dic.Add("FARBE2", iBin2.ToString)
            '-----------------------------------------------------
            dic.Add("VDIIND", auswahl)
            Return dic
        End With
    End Function

End Class
