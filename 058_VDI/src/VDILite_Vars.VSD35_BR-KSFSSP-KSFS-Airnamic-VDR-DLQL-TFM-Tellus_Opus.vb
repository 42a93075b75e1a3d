' Each shared function reads the current signatures of one order code's options, addressed by part
' and option keys, and turns them into a fresh VdiVariableData of numeric variables and named
' colors. A function either takes a number through GetValue(Of Double) or compares an option's
' Presentation text. It then maps the choice through If/ElseIf chains onto fixed dimension rows or
' 0/1 flags, and adds the results under published names, which often differ from the local
' variable names. The functions share no state and need no call order, and every call builds its
' own result object.
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Locals declared As Double start at 0 in VB, so a value that no branch sets is still added,
    ''' as 0. RVStufe picks the dimension row and D picks C. The variant text in Farbe1AA chooses
    ''' between two row tables and also sets A. Farbe1AA never becomes a color itself.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VSD35_BR(ordercode As IOrderCode) As VdiVariableData
        Dim VariableData As New VdiVariableData
        Dim L1, A1, A4, B1, B4, B3, D, RV, H4, C3, C2, L3, M, A, C, B01, RVStufe As Double
        Dim Farbe1AA, Farbe2AA As String
        Dim Farbe1 As String = String.Empty
        Farbe2AA = "RAL 9005"
        ' RVStufe is compared against 1, 2 and 3 below, and any other number, including 0 or 4,
        ' falls to the last row of whichever table applies.
        RVStufe = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Farbe1AA = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation

        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "M" Then
            M = 1
        Else
            M = 0
        End If

        L1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        ' D is the selected value plus 2, so a selection of 121 gives 123 and later sets C to 46.
        D = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)() + 2

        ' C2 is read as text, not as a number, so only these six exact strings give a nonzero
        ' value, and anything else gives 0. C2 is published as "Y".
        If ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "30" Then
            C2 = 30
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "55" Then
            C2 = 55
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "80" Then
            C2 = 80
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "104" Then
            C2 = 104
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "105" Then
            C2 = 105
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "129" Then
            C2 = 129
        Else
            C2 = 0
        End If

        ' L3 always trails L1 by 5, for example 1000 gives 995.
        L3 = L1 - 5

        ' "AS", "AK" and "AA" use the first table, which has smaller B3 and H4 values. Every other
        ' text uses the second. For example, "DS" with RVStufe 2 gives C3 62, B3 176 and H4 202,
        ' while "AA" with RVStufe 2 gives C3 62, B3 138 and H4 182.
        If Farbe1AA = "AS" Or Farbe1AA = "AK" Or Farbe1AA = "AA" Then
            If RVStufe = 1 Then
                C3 = 35
                B3 = 100
                H4 = 152
            ElseIf RVStufe = 2 Then
                C3 = 62
                B3 = 138
                H4 = 182
            ElseIf RVStufe = 3 Then
                C3 = 89
                B3 = 176
                H4 = 200
            Else
                C3 = 116
                B3 = 214
                H4 = 232
            End If
        Else
            If RVStufe = 1 Then
                C3 = 35
                B3 = 138
                H4 = 172
            ElseIf RVStufe = 2 Then
                C3 = 62
                B3 = 176
                H4 = 202
            ElseIf RVStufe = 3 Then
                C3 = 89
                B3 = 214
                H4 = 220
            Else
                C3 = 116
                B3 = 254
                H4 = 252
            End If
        End If

        ' The comparison uses D after the +2 adjustment, so a raw selection of 136 matches 138 and
        ' gives C 40. Any unlisted size gives 48.
        If D = 123 Then
            C = 46
        ElseIf D = 138 Then
            C = 40
        Else
            C = 48
        End If

        ' This grouping is not the one used above, because it pairs "AS" with "DS". So "AK" and
        ' "AA" get A 16 here even though they share the first table with "AS".
        If Farbe1AA = "AS" Or Farbe1AA = "DS" Then
            A = 40
        Else
            A = 16
        End If

        Dim Schalter As String
        Schalter = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation

        ' Each group of three Schalter codes sets the same four flags. For example, "C5" sets A4
        ' and B4 to 1 and leaves A1 and B1 at 0. An unlisted code clears all four.
        If Schalter = "A1" Or Schalter = "A2" Or Schalter = "A3" Then
            A1 = 1
            A4 = 1
            B1 = 0
            B4 = 0
        ElseIf Schalter = "A5" Or Schalter = "A6" Or Schalter = "A7" Then
            A1 = 0
            A4 = 1
            B1 = 0
            B4 = 0
        ElseIf Schalter = "B1" Or Schalter = "B2" Or Schalter = "B3" Then
            A1 = 0
            A4 = 0
            B1 = 1
            B4 = 1
        ElseIf Schalter = "B5" Or Schalter = "B6" Or Schalter = "B7" Then
            A1 = 0
            A4 = 0
            B1 = 0
            B4 = 1
        ElseIf Schalter = "C1" Or Schalter = "C2" Or Schalter = "C3" Then
            A1 = 1
            A4 = 1
            B1 = 1
            B4 = 1
        ElseIf Schalter = "C5" Or Schalter = "C6" Or Schalter = "C7" Then
            A1 = 0
            A4 = 1
            B1 = 0
            B4 = 1
        Else
            A1 = 0
            A4 = 0
            B1 = 0
            B4 = 0
        End If

        ' RV is 1 for every selection except "000", and B01 is 1 only for "B01".
        If ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "000" Then
            RV = 0
            B01 = 0
        ElseIf ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "B01" Then
            RV = 1
            B01 = 1
        Else
            RV = 1
            B01 = 0
        End If

        ' Only four codes have their own color string, and any other selection, including an empty
        ' one, falls back to the last string.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PH1" Then
            Farbe1 = "RAL 9010"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PH2" Then
            Farbe1 = "RAL 9003"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PH4" Then
            Farbe1 = "RAL 9005"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS3" Then
            Farbe1 = "RAL 9002"
        Else
            Farbe1 = "ALUMINIUMMATT"
        End If
        ' The published names mostly match the locals, except that C3 goes out as "P", C2 as "Y"
        ' and A as "HL".
        VariableData.AddVariable("L1", L1)
        VariableData.AddVariable("A1", A1)
        VariableData.AddVariable("A4", A4)
        VariableData.AddVariable("B1", B1)
        VariableData.AddVariable("B4", B4)
        VariableData.AddVariable("RV", RV)
        VariableData.AddVariable("H4", H4)
        VariableData.AddVariable("B3", B3)
        VariableData.AddVariable("B01", B01)
        VariableData.AddVariable("D", D)
        VariableData.AddVariable("C", C)
        VariableData.AddVariable("M", M)
        VariableData.AddVariable("L3", L3)
        VariableData.AddVariable("P", C3)
        VariableData.AddVariable("Y", C2)
        VariableData.AddVariable("HL", A)
        VariableData.AddColor("FARBE1", Farbe1.ToString)
        ' FARBE2 is always the fixed string assigned at the start, whatever options are chosen.
        VariableData.AddColor("FARBE2", Farbe2AA.ToString)
        Return VariableData
    End Function


    ''' <summary>
    ''' Builds dimensions from the size step N and adjusts the HS value by HG. It also turns two
    ''' option texts into flags and picks one of two fixed color strings.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KSFSSP(ordercode As IOrderCode) As VdiVariableData
        Dim VariableData As New VdiVariableData
        Dim BG, HG, BS, HS, TG, OB, UN, ST, H, N, PM As Double
        Dim Schalter As String
        Dim Farbe1 As String = String.Empty

        BG = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        HG = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        TG = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        ' N picks a row below, and any value outside 1 to 5, including 0, takes the last row.
        N = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)()

        ' For example, N 2 gives HS 1571, BS 1510, H 315 and ST 0. ST becomes 1 from N 4 upward.
        If N = 1 Then
            HS = 1456
            BS = 800
            H = 200
            ST = 0
        ElseIf N = 2 Then
            HS = 1571
            BS = 1510
            H = 315
            ST = 0
        ElseIf N = 3 Then
            HS = 1656
            BS = 2220
            H = 400
            ST = 0
        ElseIf N = 4 Then
            HS = 1756
            BS = 3020
            H = 500
            ST = 1
        ElseIf N = 5 Then
            HS = 1886
            BS = 3730
            H = 630
            ST = 1
        Else
            HS = 1966
            BS = 4440
            H = 710
            ST = 1
        End If

        ' This must run after the N table because it adds to the HS set there. For example, N 2
        ' with HG 652 gives 1571 + 241 = 1812. Any HG other than the three listed leaves HS
        ' unchanged.
        If HG = 553 Then
            HS = HS + 142
        ElseIf HG = 652 Then
            HS = HS + 241
        ElseIf HG = 794 Then
            HS = HS + 383
        End If

        Schalter = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation

        ' The two flags cover four cases. "TLBR" sets only UN, "TRBL" sets only OB, "TRBR" sets
        ' both, and any other text sets neither.
        If Schalter = "TLBR" Then
            OB = 0
            UN = 1
        ElseIf Schalter = "TRBL" Then
            OB = 1
            UN = 0
        ElseIf Schalter = "TRBR" Then
            OB = 1
            UN = 1
        Else
            OB = 0
            UN = 0
        End If

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "PM" Then
            PM = 1
        Else
            PM = 0
        End If

        ' Only "SPC" gives the first color string, and every other selection gives the second.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "SPC" Then
            Farbe1 = "RAL 9010"
        Else
            Farbe1 = "STAHLMATT"
        End If
        VariableData.AddVariable("BG", BG)
        VariableData.AddVariable("HG", HG)
        VariableData.AddVariable("BS", BS)
        VariableData.AddVariable("HS", HS)
        ' The local TG is published under the name "TS".
        VariableData.AddVariable("TS", TG)
        VariableData.AddVariable("OB", OB)
        VariableData.AddVariable("UN", UN)
        VariableData.AddVariable("ST", ST)
        VariableData.AddVariable("H", H)
        VariableData.AddVariable("N", N)
        VariableData.AddVariable("PM", PM)
        VariableData.AddColor("FARBE1", Farbe1.ToString())
        Return VariableData
    End Function

    ''' <summary>
    ''' Passes three numeric dimensions through unchanged and picks one of two fixed color strings
    ''' from part 01 option 03.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KSFS(ordercode As IOrderCode) As VdiVariableData
        Dim VariableData As New VdiVariableData
        Dim BG, HG, TG As Double
        Dim Farbe1 As String = String.Empty

        BG = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        HG = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        TG = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()


        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "SPC" Then
            Farbe1 = "RAL 9010"
        Else
            Farbe1 = "STAHLALT"
        End If

        VariableData.AddVariable("BG", BG)
        VariableData.AddVariable("HG", HG)
        VariableData.AddVariable("TG", TG)
        VariableData.AddColor("FARBE1", Farbe1.ToString)

        Return VariableData
    End Function

    ''' <summary>
    ''' Selects a fixed dimension row from the width text and publishes it together with a constant
    ''' value and a color. The color defaults to a fixed string and is replaced by free text only
    ''' for one option code.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Airnamic(ordercode As IOrderCode) As VdiVariableData
        Dim VariableData As New VdiVariableData
        Dim Tiefe, Breite, B01, Hoehe, Hauptschalter, Stuetze As Double
        ' Breitenstufe is kept as text, so the "L" and "H" suffixes of a width are told apart only
        ' where a branch lists them separately.
        Dim Breitenstufe As String = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        Dim Farbe1 As String = String.Empty
        ' Hauptschalter never changes, so "C" is always published as 60.
        Hauptschalter = 60
        Farbe1 = "RAL 9010"

        ' "160" sets every dimension to 0, and this gives the same output as leaving them unset.
        If Breitenstufe = "160" Then
            Tiefe = 0
            Breite = 0
            B01 = 0
            Stuetze = 0
        ElseIf Breitenstufe = "250" Then
            Tiefe = 274
            Breite = 243
            B01 = 158
            Stuetze = 130
        ElseIf Breitenstufe = "300L" Or Breitenstufe = "300H" Then
            Hoehe = 290
            Breite = 250
            B01 = 158
            Stuetze = 139
        ElseIf Breitenstufe = "400L" Or Breitenstufe = "400H" Then
            Tiefe = 362
            Breite = 290
            B01 = 198
            Stuetze = 166
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "Q" Then
            Hoehe = 567
            Breite = 345
            B01 = 248
            Stuetze = 194
        Else
            Tiefe = 573
            Breite = 344
            B01 = 248
            Stuetze = 195
        End If

        ' Only "S1" replaces the default color, with the free text of option 02. Any other code
        ' keeps the fixed string.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "S1" Then
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        ' The published names differ from the locals. Hoehe becomes "Q3", Breite "H3", B01 "D",
        ' Stuetze "A", Hauptschalter "C" and Tiefe "D3".
        VariableData.AddVariable("Q3", Hoehe)
        VariableData.AddVariable("H3", Breite)
        VariableData.AddVariable("D", B01)
        VariableData.AddVariable("A", Stuetze)
        VariableData.AddVariable("C", Hauptschalter)
        VariableData.AddVariable("D3", Tiefe)
        VariableData.AddColor("Farbe1", Farbe1.ToString)

        Return VariableData
    End Function

    ''' <summary>
    ''' Looks up a dimension row from the size D3 and the Kopplung text, derives two values from D3,
    ''' and adds a color that option text can override.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VDR(ordercode As IOrderCode) As VdiVariableData
        Dim VariableData As New VdiVariableData
        Dim D3, R, H1, H2, D, H3, Q3, C, A, N, D4, E As Double
        Dim Kopplung As String
        Dim Farbe1 As String = String.Empty

        Kopplung = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        ' E is 19 for "E1", 21 for "E3" and 20 for any other text, and it is published as "AN".
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "E1" Then
            E = 19
        ElseIf ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "E3" Then
            E = 21
        Else
            E = 20
        End If

        D3 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        C = 45

        ' Both values follow from D3. For example, D3 400 gives D4 398 and N 399, and N is
        ' published under the name "D3".
        D4 = D3 - 2
        N = D3 - 1

        ' "H" and an empty Kopplung share the same rows. The "V" rows repeat the same values
        ' except H3, so for D3 630 H3 is 623 with "H" and 486 with "V".
        If D3 = 315 And (Kopplung = "H" Or Kopplung = "") Then
            R = 450
            H1 = 122
            H2 = 77
            D = 248
            H3 = 448
            Q3 = 415
            A = 292

        ElseIf D3 = 400 And (Kopplung = "H" Or Kopplung = "") Then
            R = 570
            H1 = 139
            H2 = 84
            D = 313
            H3 = 528
            Q3 = 500
            A = 339

        ElseIf D3 = 630 And (Kopplung = "H" Or Kopplung = "") Then
            R = 870
            H1 = 184
            H2 = 114
            D = 398
            H3 = 623
            Q3 = 750
            A = 392
        ElseIf D3 = 800 And (Kopplung = "H" Or Kopplung = "") Then
            R = 1070
            H1 = 220
            H2 = 135
            D = 498
            H3 = 745
            Q3 = 920
            A = 464

        ElseIf D3 = 315 And Kopplung = "V" Then
            R = 450
            H1 = 122
            H2 = 77
            D = 248
            H3 = 305
            Q3 = 415
            A = 292
        ElseIf D3 = 400 And Kopplung = "V" Then
            R = 570
            H1 = 139
            H2 = 84
            D = 313
            H3 = 411
            Q3 = 500
            A = 339
        ElseIf D3 = 630 And Kopplung = "V" Then
            R = 870
            H1 = 184
            H2 = 114
            D = 398
            H3 = 486
            Q3 = 750
            A = 392
        ElseIf D3 = 800 And Kopplung = "V" Then
            R = 1070
            H1 = 220
            H2 = 135
            D = 498
            H3 = 570
            Q3 = 920
            A = 464
        Else
            ' Any size other than 315, 400, 630 or 800, or any other Kopplung text, sets all seven
            ' dimensions to 1 instead of leaving them at 0.
            R = 1
            H1 = 1
            H2 = 1
            D = 1
            H3 = 1
            Q3 = 1
            A = 1
        End If

        ' "P1" takes the color from the free text of option 02, and anything else uses the fixed
        ' string.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe1 = "RAL 9010"
        End If

        VariableData.AddVariable("D4", D4)
        VariableData.AddVariable("R", R)
        VariableData.AddVariable("H1", H1)
        VariableData.AddVariable("H2", H2)
        VariableData.AddVariable("D", D)
        VariableData.AddVariable("H3", H3)
        VariableData.AddVariable("Q3", Q3)
        VariableData.AddVariable("C", C)
        VariableData.AddVariable("A", A)
        VariableData.AddVariable("D3", N)
        VariableData.AddVariable("AN", E)
        VariableData.AddColor("FARBE1", Farbe1.ToString)

        Return VariableData
    End Function

    ''' <summary>
    ''' Turns three option texts into 0/1 flags and looks up dimensions by size and the V flag. Q3
    ''' comes from one of two numeric options, chosen by the Kopplung text, with a fallback used
    ''' when that option is 0.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DLQL(ordercode As IOrderCode) As VdiVariableData
        Dim VariableData As New VdiVariableData
        Dim D3, H3, D, A, C, Q, Q3, V, M, L As Double
        Dim Farbe1 As String = String.Empty
        Dim Kopplung As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        ' V has to be set before the size table, because each row depends on both D3 and V.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "V" Then
            V = 1
        Else
            V = 0
        End If

        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "M" Then
            M = 1
        Else
            M = 0
        End If

        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "L" Then
            L = 1
        Else
            L = 0
        End If

        D3 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        ' The A and C defaults are set before the table, and only some rows override them. The V 1
        ' rows never set A, so it stays 0, and only D3 500 with V 0 lowers C to 48.
        A = 0
        C = 50

        ' A D3 outside 250, 300, 400, 500 and 600 matches no branch, so D, Q and H3 stay 0. For
        ' example, D3 400 with V 1 gives D 198, Q 354, H3 36, A 0 and C 50.
        If D3 = 250 And V = 0 Then
            D = 158
            Q = 216
            H3 = 250
            A = 139
        ElseIf D3 = 300 And V = 0 Then
            D = 158
            Q = 290
            H3 = 250
            A = 139
        ElseIf D3 = 400 And V = 0 Then
            D = 198
            Q = 372
            H3 = 295
            A = 164
        ElseIf D3 = 500 And V = 0 Then
            D = 248
            Q = 476
            H3 = 345
            A = 189
            C = 48
        ElseIf D3 = 600 And V = 0 Then
            D = 313
            Q = 590
            H3 = 410
            A = 222
        ElseIf D3 = 250 And V = 1 Then
            D = 123
            Q = 198
            H3 = 20
        ElseIf D3 = 300 And V = 1 Then
            D = 158
            Q = 272
            H3 = 26
        ElseIf D3 = 400 And V = 1 Then
            D = 198
            Q = 354
            H3 = 36
        ElseIf D3 = 500 And V = 1 Then
            D = 248
            Q = 458
            H3 = 47
        ElseIf D3 = 600 And V = 1 Then
            D = 313
            Q = 572
            H3 = 56
        End If

        ' With Kopplung "P", option 02 is used, and a value of 0 falls back to D3 minus 2, so D3
        ' 300 gives 298. Any other Kopplung reads option 03 instead, and its 0 falls back to the
        ' constant 593.
        If Kopplung = "P" Then
            If (ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)() = 0) Then
                Q3 = D3 - 2
            Else
                Q3 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
            End If
        Else
            If (ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)() = 0) Then
                Q3 = 593
            Else
                Q3 = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
            End If
        End If

        ' The color is the free text of option 02 only when option 01 is "P1", and otherwise it is
        ' the fixed string.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe1 = "RAL 9010"
        End If

        VariableData.AddVariable("H3", H3)
        VariableData.AddVariable("D", D)
        VariableData.AddVariable("A", A)
        VariableData.AddVariable("C", C)
        VariableData.AddVariable("Q", Q3)
        VariableData.AddVariable("Q3", Q)
        VariableData.AddVariable("V", V)
        VariableData.AddVariable("M", M)
        VariableData.AddVariable("L", L)
        VariableData.AddColor("FARBE1", Farbe1.ToString)
        Return VariableData
    End Function

    ''' <summary>
    ''' Derives several lengths from the selected length L and publishes them with a fixed width and
    ''' one fixed color string. That string is added twice, once plain and once shaded.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TFM(ordercode As IOrderCode) As VdiVariableData
        Dim VariableData As New VdiVariableData
        Dim L, E, B, D, G, O, LF As Double
        L = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        B = 600
        ' E always trails L by 60, for example 900 gives 840.
        E = L - 60

        ' Only 600, 900 and 1200 set D, LF, G and O, and any other length leaves them at 0. In
        ' every row LF is L minus 53, for example 900 gives 847.
        If L = 600 Then
            D = 248
            LF = 547
            G = 48
            O = 300
        ElseIf L = 900 Then
            D = 313
            LF = 847
            G = 50
            O = 600
        ElseIf L = 1200 Then
            D = 348
            LF = 1147
            G = 50
            O = 600
        End If

        Dim Farbe1 As String
        Farbe1 = "RAL 9010"
        VariableData.AddColor("FARBE1", Farbe1.ToString)
        ' Both color entries use the same string, and they are added before the numeric variables.
        VariableData.AddColorShaded("FARBE2", Farbe1.ToString)

        VariableData.AddVariable("L", L)
        VariableData.AddVariable("B", B)
        VariableData.AddVariable("E", E)
        VariableData.AddVariable("LF", LF)
        VariableData.AddVariable("G", G)
        VariableData.AddVariable("O", O)
        VariableData.AddVariable("D", D)
        Return VariableData
    End Function

    ''' <summary>
    ''' Looks up dimensions from the selected size after reducing it by 1. Option 06 text decides
    ''' whether H is filled as well, and part 07 options choose the color.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Tellus_Opus(ordercode As IOrderCode) As VdiVariableData
        Dim VariableData As New VdiVariableData
        Dim L, H, D, DA, S As Double

        L = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        ' The size is reduced by 1 before the lookups, so the table keys are one below the
        ' selected values. For example, a selection of 160 matches the 159 row.
        L = L - 1

        ' With "H", each row also sets H.
        If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "H" Then
            If L = 99 Then
                DA = 243
                H = 172
                S = 22
                D = 131
            ElseIf L = 124 Then
                DA = 243
                H = 210
                S = 22
                D = 152
            ElseIf L = 159 Then
                DA = 282
                H = 262
                S = 28
                D = 170
            ElseIf L = 199 Then
                DA = 380
                H = 322
                S = 28
                D = 196
            ElseIf L = 249 Then
                DA = 416
                H = 397
                S = 38
                D = 238
            ElseIf L = 314 Then
                DA = 525
                H = 494
                S = 38
                D = 282
            End If
        End If

        ' This is a separate If on the same Presentation, so at most one of the two blocks runs.
        ' With "L", H stays 0, and any other text leaves DA, H, S and D all at 0.
        If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "L" Then
            If L = 99 Then
                DA = 243
                D = 131
                S = 22
            ElseIf L = 124 Then
                DA = 243
                D = 152
                S = 22
            ElseIf L = 159 Then
                DA = 282
                D = 170
                S = 28
            ElseIf L = 199 Then
                DA = 380
                D = 196
                S = 28
            ElseIf L = 249 Then
                DA = 416
                D = 238
                S = 38
            ElseIf L = 314 Then
                DA = 525
                D = 282
                S = 38
            End If
        End If

        Dim FarbeX As String

        ' "P1" reads the color from option 02 and "NCS" from option 03, both as free text. Any
        ' other code uses the fixed string.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FarbeX = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
            FarbeX = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation
        Else
            FarbeX = "RAL 9003"
        End If

        ' The same chosen string fills both the plain and the shaded color entries.
        VariableData.AddColor("FARBE1", FarbeX.ToString)
        VariableData.AddColorShaded("FARBE2", FarbeX.ToString)

        VariableData.AddVariable("L", D)
        VariableData.AddVariable("H", H)
        VariableData.AddVariable("D", L)
        VariableData.AddVariable("S", S)
        VariableData.AddVariable("DA", DA)

        Return VariableData
    End Function


End Class
