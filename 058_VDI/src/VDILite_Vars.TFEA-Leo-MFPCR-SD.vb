' Turns a configured order code into named numeric variables and colour entries. Each shared
' function reads options by part and option key, either as presentation strings compared against
' fixed codes or as numbers. From these it derives dimensions and flags through lookup branches
' with fallback defaults, and returns a new VdiVariableData filled through AddVariable, AddColor
' and AddColorShaded. The functions share no state, and each call builds its own result, so they
' can be called in any order. Unmatched codes fall through to defaults rather than raising errors,
' except where a presentation is converted with CDbl.
Partial Public Class VDILite_Vars


    ''' <summary>
    ''' verkleidung
    ''' </summary>
    Protected Friend Shared Function VARSLite_TFEA(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variables As New VdiVariableData

        ' VB Doubles start at 0, so any variable that no matched branch assigns is published as 0;
        ' an unrecognised wendung leaves m, ma, mb, q and b at 0, and j then reduces to 3 + 2f.
        Dim a, b, d, d2, d2_vdw, f, g, g1, h1, i, j, l1, l2, lle, m, ma, mb, m_vdw, n_vdw, q, vl400, vl500, vl600, vl680 As Double

        Dim hoff As Double

        Dim bauart, din, din_vdw, eloxal, farbbeschichtet, genormt, mittelkonsole, serie, wendung As String


        eloxal = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation

        ' CDbl throws InvalidCastException when the presentation is not numeric, so this option
        ' must hold a number for every order; for example f = 5 later adds 10 to j.
        f = CDbl(ordercode.GetPart("02").GetOption("04").CurrentSignature.Presentation)

        bauart = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        mittelkonsole = ordercode.GetPart("01").GetOption("07").CurrentSignature.Presentation

        genormt = ordercode.GetPart("01").GetOption("08").CurrentSignature.Presentation

        wendung = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation


        din = ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation

        ' Only the four listed strings are accepted; any other din, including empty, falls back to
        ' d = 100, which matches none of the later G branches, so g stays 0 unless bauart is SR.
        If din = "158" Then
            d = 158
        ElseIf din = "198" Then
            d = 198
        ElseIf din = "248" Then
            d = 248
        ElseIf din = "313" Then
            d = 313
        Else
            d = 100
        End If
        ' The VL flags are cumulative by size: vl400 is set for every order, even an unmatched
        ' wendung, vl500 from 500 upward, vl600 from 600 upward and vl680 only for 680.
        vl400 = 1
        vl500 = 0
        vl600 = 0
        vl680 = 0

        'standart variables verrohrung
        i = 0
        ' These defaults hold unless a branch overwrites them; n_vdw 16, d2 350 and d2_vdw 352
        ' survive only for the 400 branch or an unmatched wendung.
        l1 = 101.7
        l2 = 0
        n_vdw = 16
        d2 = 350
        d2_vdw = 352
        h1 = 13
        g1 = 250
        hoff = 0
        lle = 1


        If wendung = "400x16" Or wendung = "400" Then
            'angepasste standart variables verrohrung
            a = 400
            ' Each branch accepts the bare size and its suffixed forms; g1 is set here first and
            ' may be raised by the SC check, but the bauart block further down overwrites it again
            ' for TC and SR.
            m = 371
            g1 = 395
            q = a - 2
            ma = 334
            mb = 315
            'niro band laenge
            b = 310
            If bauart = "SC" And d = 198 Then g1 = 440
            ' For ID, q shrinks by a fixed amount per size instead of by 2, e.g. size 400 gives q
            ' = 365 instead of 398.
            If genormt = "ID" Then q = a - 35

        ElseIf wendung = "500x24" Or wendung = "500" Then
            'angepasste standart variables verrohrung
            a = 500
            g1 = 395
            m = 461
            q = a - 2
            ma = 424
            mb = 405
            'tfea 500 + 600 : niro band laenge
            b = 410
            If bauart = "SC" And d = 198 Then g1 = 440
            If genormt = "ID" Then q = a - 45
            n_vdw = 24
            d2 = 450
            d2_vdw = 440
            vl500 = 1

        ElseIf wendung = "600x24" Or wendung = "600" Then
            'angepasste standart variables verrohrung
            a = 600
            g1 = 440
            m = 561
            q = a - 2
            ma = 524
            mb = 505
            'tfea 500 + 600 : niro band laenge
            b = 510
            If bauart = "SC" And d = 248 Then g1 = 495
            If genormt = "ID" Then q = a - 45
            n_vdw = 24
            d2 = 538
            vl500 = 1
            vl600 = 1
            d2_vdw = 546

        ElseIf wendung = "625x24" Or wendung = "625x48" Or wendung = "625" Then
            'angepasste standart variables verrohrung
            a = 625
            g1 = 440
            m = 601
            q = a - 2
            ma = 564
            mb = 545
            'tfea 500 + 600 : niro band laenge
            b = 510
            If bauart = "SC" And d = 248 Then g1 = 495
            If genormt = "ID" Then q = a - 30
            ' The 48 variant adds i = 16, sets a second length l2 equal to l1 and raises n_vdw to
            ' 32; the plain variant keeps i and l2 at 0.
            If wendung = "625x48" Then
                n_vdw = 32
                i = 16
                l2 = 101.7
                'enth. wennstange
            Else
                n_vdw = 24
            End If
            d2 = 538
            vl500 = 1
            vl600 = 1
            d2_vdw = 546

        ElseIf wendung = "680x24" Or wendung = "680x54" Or wendung = "680" Then
            'angepasste standart variables verrohrung
            a = 680
            g1 = 495
            m = 636
            ' Unlike the smaller sizes, q here starts at a - 4 = 676.
            q = a - 4
            ma = 599
            mb = 580
            'tfea 500 + 600 : niro band laenge
            b = 585
            ' Bauart SC with din 313 gives g1 = 550, and the G block then yields g = 380; with
            ' other bauart values except TC or SR, g1 stays 495 and g = 325.
            If bauart = "SC" And d = 313 Then g1 = 550
            If genormt = "ID" Then q = a - 50

            If wendung = "680x54" Then
                n_vdw = 38
                i = 16
                l2 = 101.7
                'enth. wennstange
            Else
                n_vdw = 24
            End If

            d2 = 538
            vl500 = 1
            vl600 = 1
            vl680 = 1
            d2_vdw = 546
        End If


        ' hoff is non-zero only for genormt ED: 8 by default, 0 for AIRNAMIC and 13 for DLQ or
        ' ADLQ; every other genormt keeps the 0 set above.
        If genormt = "ED" Then
            hoff = 8
            If eloxal = "AIRNAMIC" Then
                hoff = 0
            ElseIf eloxal = "DLQ" Or eloxal = "ADLQ" Then
                hoff = 13
            End If
        End If

        ' j follows m of the chosen size and f, e.g. wendung 400 with f = 5 gives 371 + 3 + 10 =
        ' 384.
        j = m + 3 + (2 * f)

        'G
        If bauart = "TC" Then
            ' TC forces g1 back to 250 regardless of size and leaves g at 0, and SR sets g1 = 340
            ' with g = 249. For other bauart values g comes from d, and only d = 313 depends on
            ' g1, so this block must run after the wendung branches.
            g1 = 250
        ElseIf (bauart = "SR") Then
            g1 = 340
            g = 249
        ElseIf (d = 158) Then
            g = 272
        ElseIf (d = 198) Then
            g = 292.5
        ElseIf (d = 248) Then
            g = 325
        ElseIf (d = 313) Then
            g = g1 - 170
        End If

        ' A is filled from b, the length set in the chosen wendung branch, while a itself only
        ' feeds q.
        variables.AddVariable("A", b)
        variables.AddVariable("D", d)
        variables.AddVariable("D2", d2)
        variables.AddVariable("D2_VDW", d2_vdw)
        variables.AddVariable("F", f)
        variables.AddVariable("G", g)
        variables.AddVariable("G1", g1)
        variables.AddVariable("H1", h1)
        variables.AddVariable("HOFF", hoff)
        variables.AddVariable("I", i)
        variables.AddVariable("J", j)
        variables.AddVariable("L1", l1)
        variables.AddVariable("L2", l2)
        variables.AddVariable("LLE", lle)
        variables.AddVariable("M", m)
        variables.AddVariable("MA", ma)
        variables.AddVariable("MB", mb)
        variables.AddVariable("NVDW", n_vdw)
        variables.AddVariable("Q", q)
        variables.AddVariable("VL400", vl400)
        variables.AddVariable("VL500", vl500)
        variables.AddVariable("VL600", vl600)
        variables.AddVariable("VL680", vl680)


        Return variables
    End Function

    ''' <summary>
    ''' fundamentschrauben
    ''' </summary>
    Protected Friend Shared Function VARSLite_Leo(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim Result As New VdiVariableData

        Dim b, du4, du5, dn, h, l, ms1, ms2 As Double
        Dim color As String

        ' dn is read as a Double, so the comparisons below need exact values; D is published as dn
        ' - 1, e.g. dn 200 gives D = 199.
        dn = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        du4 = dn - 1

        ' l and h step up at 250 and 500, and ms1/ms2 switch from 77/90 to 92/105 at 400; any dn
        ' not listed, including 0, falls to the last branch with b = 750, l = 835 and h = 315.
        If dn = 100 Then
            b = 220
            l = 400
            ms1 = 77
            ms2 = 90
            h = 132
        ElseIf dn = 125 Then
            b = 245
            l = 400
            ms1 = 77
            ms2 = 90
            h = 132
        ElseIf dn = 160 Then
            b = 280
            l = 400
            ms1 = 77
            ms2 = 90
            h = 132
        ElseIf dn = 200 Then
            b = 320
            l = 400
            ms1 = 77
            ms2 = 90
            h = 132
        ElseIf dn = 250 Then
            b = 370
            l = 600
            ms1 = 77
            ms2 = 90
            h = 186
        ElseIf dn = 315 Then
            b = 435
            l = 600
            ms1 = 77
            ms2 = 90
            h = 186
        ElseIf dn = 400 Then
            b = 520
            l = 600
            ms1 = 92
            ms2 = 105
            h = 186
        ElseIf dn = 500 Then
            b = 620
            l = 705
            ms1 = 92
            ms2 = 105
            h = 250
        Else
            b = 750
            l = 835
            ms1 = 92
            ms2 = 105
            h = 315
        End If

        'FARBE
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "9003" Then
            color = "RAL 9010"
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "RAL" Then
            color = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
            color = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation
        Else
            color = "ZINKMATT"
        End If

        Result.AddVariable("DN", dn)
        Result.AddVariable("D", du4)
        Result.AddVariable("B", b)
        Result.AddVariable("L", l)
        Result.AddVariable("MS1", ms1)
        Result.AddVariable("MS2", ms2)
        ' h is published under the name DK.
        Result.AddVariable("DK", h)
        Result.AddColor("FARBE1", color.ToString)

        Return Result
    End Function

    ''' <summary>
    ''' Rechteckrahmen - Modulfenster
    ''' </summary>
    Protected Friend Shared Function VARSLite_MFPCR(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim Result As New VdiVariableData

        Dim b, h, t, ht, r As Double

        Dim dr, dv, ak, rb, gsr, gsv As Integer

        Dim beschichteteAussenseite, oberflaechenqualitaet, rahmenausfuehrung As String

        beschichteteAussenseite = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation

        oberflaechenqualitaet = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation

        rahmenausfuehrung = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation

        ' The four part 02 values are read as Doubles and published unchanged as B, H, T and FT.
        b = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        h = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        t = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        ht = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)()


        ' Defaults: r 12, both d flags and both gs flags on, rb and ak off; the checks below only
        ' clear dr, dv, gsr or gsv, set rb or ak, or change r.
        r = 12
        dr = 1
        dv = 1
        gsv = 1
        gsr = 1
        rb = 0
        ak = 0

        ' The six listed U codes clear dr, the four D codes clear dv, WS clears both, and any
        ' other frame code keeps both at 1.
        If rahmenausfuehrung = "CSU" Or rahmenausfuehrung = "FNU" Or rahmenausfuehrung = "FSU" Or rahmenausfuehrung = "FCU" Or rahmenausfuehrung = "TGU" Or rahmenausfuehrung = "GPU" Then
            dr = 0
        ElseIf rahmenausfuehrung = "CSD" Or rahmenausfuehrung = "FND" Or rahmenausfuehrung = "FSD" Or rahmenausfuehrung = "FCD" Then
            dv = 0
        ElseIf rahmenausfuehrung = "WS" Then
            dr = 0
            dv = 0
        End If

        ' An empty surface quality clears both gs flags; PU/SU clear only gsv, PD/SD only gsr, and
        ' other values such as SB keep both.
        If oberflaechenqualitaet = "" Then
            gsr = 0
            gsv = 0
        ElseIf oberflaechenqualitaet = "PU" Or oberflaechenqualitaet = "SU" Then
            gsv = 0
        ElseIf oberflaechenqualitaet = "PD" Or oberflaechenqualitaet = "SD" Then
            gsr = 0
        End If

        Dim lls As String
        ' The same colour string feeds both FARBE1 and the shaded FARBE2 below.
        If oberflaechenqualitaet = "SD" Or oberflaechenqualitaet = "SU" Or oberflaechenqualitaet = "SB" Then
            lls = "ALUMINIUMPOLIERT"
        Else
            lls = "RAL 9010"
        End If


        ' Only one branch can match, so rb, ak and a changed r exclude each other; e.g. ALV gives
        ' r = 24 with rb and ak at 0, while ALP keeps r at 12.
        If beschichteteAussenseite = "ALP" Then
            rb = 1
        ElseIf beschichteteAussenseite = "ALL" Or beschichteteAussenseite = "ALS" Or beschichteteAussenseite = "ALR" Or beschichteteAussenseite = "ALX" Then
            ak = 1
        ElseIf beschichteteAussenseite = "ALV" Then
            r = 24
        ElseIf beschichteteAussenseite = "ALU" Or beschichteteAussenseite = "ALN" Or beschichteteAussenseite = "ALZ" Or beschichteteAussenseite = "ALY" Then
            r = 20
        ElseIf beschichteteAussenseite = "ALH" Then
            r = 32
        ElseIf beschichteteAussenseite = "ALQN" Then
            r = 18
        End If

        Result.AddVariable("B", b)
        Result.AddVariable("H", h)
        Result.AddVariable("T", t)
        Result.AddVariable("FT", ht)
        Result.AddVariable("R", r)
        Result.AddVariable("GSR", gsv)
        Result.AddVariable("GSV", gsr)
        Result.AddVariable("DR", dr)
        Result.AddVariable("DV", dv)
        Result.AddColor("FARBE1", lls.ToString)
        Result.AddColorShaded("FARBE2", lls.ToString)

        Result.AddVariable("AK", ak)
        Result.AddVariable("RB", rb)

        Return Result
    End Function

    ''' <summary>
    ''' schaltfelder (inkl. ablage)
    ''' </summary>
    Protected Friend Shared Function VARSLite_SD(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim Result As New VdiVariableData

        Dim color As String

        ' Empty and every code other than P1 yield RAL 9010; only P1 reads the colour text from
        ' option 02.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "" Then
            color = "RAL 9010"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            color = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            color = "RAL 9010"
        End If

        ' A fixed Dummy variable of 0 is added alongside the two colour entries.
        Result.AddVariable("Dummy", 0)
        Result.AddColor("FARBE1", color.ToString)
        Result.AddColorShaded("FARBE2", color.ToString)

        Return Result
    End Function


End Class
