' Builds named dimension, flag and colour sets for VDI presentations from an order code, with one
' function per product family. Each shared function reads options from numbered parts of the
' IOrderCode, as Presentation text or through GetValue(Of Double). It derives dimensions and 0/1
' flags through fixed tables and if-chains, fills a new VdiVariableData with AddVariable and
' AddColor, and returns it. The functions keep no shared state and only read the order code, so
' they can be called in any order and repeatedly.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Reads options from parts 01 to 07 of the order code, then works out height, slot, division
    ''' and colour values and writes them under short variable names that often differ from the
    ''' local names.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KS(ordercode As IOrderCode) As VdiVariableData
        Dim presentation As VdiVariableData = New VdiVariableData()

        ' Baugröße aus der Auftragsposition ermitteln
        Dim Bg As Integer = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of Double)()

        ' Kabelschleppansprecherseite aus der Auftragsposition ermitteln
        Dim KSS As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation

        ' Ausrichtung anhand der Kettensteine ( Reiter und Verbinder)
        Dim Ausricht As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation

        ' Kurzzeichen
        Dim Kurzz As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation

        ' Höheneinstellung
        Dim Hoe As String = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation

        ' Ausführung
        Dim Ausf As String = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation

        ' Bauhoehe aus der Auftragsposition ermitteln
        Dim Bauhoehe As Double = ordercode.GetPart("01").GetOption("07").CurrentSignature.GetValue(Of Double)()

        ' Höhe aus der Auftragsposition ermitteln
        Dim Hoehe As Double = ordercode.GetPart("01").GetOption("09").CurrentSignature.GetValue(Of Double)()

        ' Seitliche Einführung
        Dim SEF As String = ordercode.GetPart("01").GetOption("11").CurrentSignature.Presentation

        ' Bauelement: Kette aus der Auftragsposition ermitteln
        Dim Bau_B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        ' Nenndurchmesser aus der Auftragsposition ermitteln
        Dim d3 As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

        ' Lötgröße
        Dim LG As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation

        ' Originalkaten
        Dim Kate As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation

        ' Farbe
        Dim Farbe As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation

        ' Mengen aus der Auftragsposition ermittelt
        Dim Menge As Double = ordercode.GetPart("07").GetOption("01").CurrentSignature.GetValue(Of Double)()

        'Vorbelegung der Variablen
        Dim Alpha As Double = 0
        Dim Beta As Double = 0
        Dim Ho As Double = 25
        Dim w As Integer = 0
        Dim e As Integer = 0
        ' BKnd starts equal to Bauhoehe and changes only inside the Hoe "W" branch below.
        Dim BKnd As Double = Bauhoehe

        ' For height setting "W", the w and e flags become 1 and BKnd drops by 40, or by 21 when
        ' Bauhoehe is 100 or 179; for example, Bauhoehe 179 gives BKnd 158.
        If Hoe = "W" Then
            w = 1
            e = 1
            BKnd = Bauhoehe - 40
            If (Bauhoehe = 100 Or Bauhoehe = 179) Then
                BKnd = Bauhoehe - 21
            End If

            ' Ausf "E" clears e and moves BKnd halfway back toward Bauhoehe: Bauhoehe 200 gives
            ' 160, then 160 + 20 = 180. Ausf "K" keeps both flags at 1, lowers Ho from 25 to 21
            ' and sets Beta to 24. Both cases apply only when Hoe is "W".
            If Ausf = "E" Then
                e = 0
                BKnd = BKnd + ((Bauhoehe - BKnd) / 2)
            ElseIf Ausf = "K" Then
                Ho = 21
                w = 1
                e = 1
                Beta = 24
            End If

        End If

        ' Alpha is 11 for KSS "R" and rises to 20 if Ausricht is also "A"; any other KSS leaves
        ' Alpha at 0, whatever Ausricht is.
        If KSS = "R" Then
            Alpha = 11
            If Ausricht = "A" Then
                Alpha = 20
            End If
        End If


        Dim q As Integer = 0
        Dim v As Integer = 0
        ' "BQ" sets both flags, "RQ" only v and "LQ" only q; any other code leaves both at 0. q is
        ' written out as LQ and v as RQ.
        If LG = "BQ" Then
            q = 1
            v = 1
        ElseIf LG = "RQ" Then
            v = 1
        ElseIf LG = "LQ" Then
            q = 1
        End If

        Dim Zz As Integer = 0
        ' Zz summarises the four flags: it is 1 if any one is set. With Ausf "E", w alone can
        ' still set it while e is 0.
        If w = 1 Or e = 1 Or q = 1 Or v = 1 Then
            Zz = 1
        End If

        Dim Zvz As Integer = 0
        Dim Lb As Integer = 0
        ' The two lateral entry codes are mutually exclusive: "LB" sets Lb, "BU" sets Zvz, and
        ' anything else leaves both at 0.
        If SEF = "LB" Then
            Lb = 1
        ElseIf SEF = "BU" Then
            Zvz = 1
        End If

        ' Anzahl der Teilungen ermitteln
        Dim Scba As Double = 33.3
        ' The loop counts whole steps until Anz is no longer positive, so Zn is Bau_B / 33.3
        ' rounded up. Bau_B 100 gives Anz 3.003, four passes and Zn 4.
        Dim Anz As Double = Bau_B / Scba
        Dim Dda As Double = 27
        ' Zn has no initializer, and the count relies on the Double default of 0.
        Dim Zn As Double
        Do While Anz > 0
            Anz = Anz - 1
            Zn = Zn + 1
        Loop
        ' The pitch is recomputed as an even split, so Bau_B 100 and Zn 4 give DIS 25. Bau_B 0 or
        ' less skips the loop, leaves Zn at 0, and makes Scba NaN or infinity, because Double
        ' division does not throw.
        Scba = Bau_B / Zn

        Dim Os As Integer = 0
        ' Os is 1 for short codes "V" and "Z" only.
        If Kurzz = "V" Or Kurzz = "Z" Then
            Os = 1
        End If

        ' BKnd2 goes out as BK, and BKnd itself goes out as BA.
        Dim BKnd2 As Double = BKnd - 4.5

        Dim Linkss As Double
        ' Diameters below 100 get 38, and 100 or more get 48.
        If d3 < 100 Then
            Linkss = 38
        Else
            Linkss = 48
        End If
        ' Hoehe less 17 less half the nominal diameter; Hoehe 200 and d3 80 give 200 - 57 = 143.
        Dim Akabel As Double = Hoehe - (17 + (d3 / 2))


        Dim dreiecke As String
        Dim dreiecke2 As String
        ' Farbe 1 festlegen
        If Kate = "0" Then
            dreiecke = "RAL 9010"
        ElseIf Kate = "P1" Then
            ' For P1, PS and S2, the colour text is read from part 05 options 02, 03 and 04
            ' respectively, and those options are read only in that case.
            dreiecke = (ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation)
        ElseIf Kate = "PS" Then
            dreiecke = (ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation)
        ElseIf Kate = "S2" Then
            dreiecke = (ordercode.GetPart("05").GetOption("04").CurrentSignature.Presentation)
        ElseIf Kate = "S6" Then
            dreiecke = "CHROMPOLIERT"
        Else
            ' Any frame code not listed above, an empty one included, ends here.
            dreiecke = "ALUMINIUMPOLIERT"
        End If

        ' Farbe 2 festlegen
        If Farbe = "0" Then
            dreiecke2 = "RAL 9010"
        ElseIf Farbe = "RAL 9011" Then
            dreiecke2 = "RAL 9011"
        Else
            ' Any Farbe other than "0" and "RAL 9011" takes its colour text from part 06 option
            ' 02.
            dreiecke2 = (ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation)
        End If


        ' Several outputs are renamed or derived here: Zvz goes out as BU, Menge as DDI, Scba as
        ' DIS, and LK is Bau_B less 11.
        With presentation
            .AddVariable("BK", BKnd2)
            .AddVariable("BU", Zvz)
            .AddVariable("HK", Hoehe)
            .AddVariable("LB", Lb)
            .AddVariable("LK", Bau_B - 11)
            .AddVariable("LS", Linkss)
            .AddVariable("ND", d3)
            .AddVariable("ZS", Akabel)
            .AddVariable("ALPHA", Alpha)
            .AddVariable("B", Bau_B)
            .AddVariable("BA", BKnd)
            .AddVariable("BR", Bauhoehe)
            .AddVariable("E", e)
            .AddVariable("HR", Ho)
            .AddVariable("LQ", q)
            .AddVariable("RQ", v)
            .AddVariable("W", w)
            .AddVariable("Z", Zz)
            .AddVariable("BETA", Beta)
            .AddVariable("DDA", Dda)
            .AddVariable("DDI", Menge)
            .AddVariable("DIS", Scba)
            .AddColor("FARBE1", dreiecke.ToString)
            .AddColor("FARBE2", dreiecke2.ToString)
            ' N carries the division count from the loop, so N times DIS equals B whenever Zn is
            ' above 0.
            .AddVariable("N", Zn)
            .AddVariable("OS", Os)

        End With

        Return presentation

    End Function


    ''' <summary>
    ''' Reads nominal width, key type, extra sign and mounting code, and returns housing dimensions,
    ''' clearance values X, Y and Z, and plate offsets PA and PB.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVA_Vari(ordercode As IOrderCode) As VdiVariableData
        Dim presentation As VdiVariableData = New VdiVariableData()

        'Variablen für Anbaugruppen Tasteinrichtungen

        'Nennweite
        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        'Zusatzschild
        Dim Zusatzsch As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation

        'Taste
        Dim Taste As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        'Anbau TVA 
        Dim TVA_Anbau As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation


        'Werte festlegen

        Dim B As Double = 200
        Dim H As Double = 150
        Dim L As Double = 1220
        Dim A As Double = 185
        Dim H3 As Double = 236
        Dim D1 As Integer = 1
        Dim x As Double = 700
        Dim y As Double = 300
        Dim z As Double = 300
        Dim p As Double = 0


        ' D1 flags the extra sign; it drops to 0 only when that option's text is empty.
        If Zusatzsch = "" Then
            D1 = 0
        End If


        ' Only these five DN values replace the defaults. Any other DN, 125 for example, keeps B
        ' 200, H 150, L 1220, A 185 and H3 236.
        If (DN = 160) Then
            B = 310
            H = 150
            L = 1205
            A = 170
            H3 = 236

        ElseIf (DN = 200) Then
            B = 460
            H = 210
            L = 1460
            A = 138
            H3 = 281

        ElseIf (DN = 250) Then
            B = 600
            H = 200
            L = 1540
            A = 97
            H3 = 311

        ElseIf (DN = 315) Then
            B = 800
            H = 250
            L = 1685
            A = 245
            H3 = 361

        ElseIf (DN = 400) Then
            B = 900
            H = 350
            L = 1995
            A = 176
            H3 = 446
        End If

        ' Runs after the DN table, so the shift applies to its result: DN 200 with key "D" gives A
        ' 98, H3 361 and P 80.
        If Taste = "D" Then
            p = 80
            A = A - 40
            H3 = H3 + 80
        End If

        ' The four codes in the first group set X, Y and Z to 900, 350 and 400. The second group
        ' only lowers X to 400 and keeps Y and Z at 300. Every other code keeps 700, 300 and 300.
        If (TVA_Anbau = "TUN" Or TVA_Anbau = "TUS" Or TVA_Anbau = "TUSD" Or TVA_Anbau = "ELAB") Then
            x = 900
            y = 350
            z = 400

        ElseIf (TVA_Anbau = "Easy" Or
              TVA_Anbau = "BC0" Or TVA_Anbau = "BM0" Or TVA_Anbau = "BL0" Or
              TVA_Anbau = "BM0-J6" Or TVA_Anbau = "LN0" Or TVA_Anbau = "LK0" Or
              TVA_Anbau = "XB0" Or TVA_Anbau = "XD0" Or TVA_Anbau = "XF0") Then
            x = 400
        End If


        Dim Pb As Double
        Dim Pa As Double

        ' In every branch, Pa depends only on DN: 75 for 125, 160 or 200, otherwise 100. The
        ' mounting group picks Pb as 400, 420, 550 or 0. "TUNF" falls in the 550 group but not in
        ' the X group above.
        If TVA_Anbau = "XB4" Or TVA_Anbau = "XD4" Or
          TVA_Anbau = "XF4" Or TVA_Anbau = "BM0-D8" Or
          TVA_Anbau = "XSMB0" Then
            If (DN = 125 Or DN = 160 Or DN = 200) Then
                Pa = 75
                Pb = 400
            Else
                Pa = 100
                Pb = 400
            End If
        ElseIf (TVA_Anbau = "BUDN" Or TVA_Anbau = "BUDNF" Or TVA_Anbau = "BUSN" Or
          TVA_Anbau = "BUSNF" Or TVA_Anbau = "BUSS" Or TVA_Anbau = "BURN" Or
          TVA_Anbau = "BURNF" Or TVA_Anbau = "BUPN" Or TVA_Anbau = "BUPNF") Then
            If (DN = 125 Or DN = 160 Or DN = 200) Then
                Pa = 75
                Pb = 420
            Else
                Pa = 100
                Pb = 420
            End If
        ElseIf (TVA_Anbau = "TUN" Or TVA_Anbau = "TUNF" Or TVA_Anbau = "TUS" Or TVA_Anbau = "TUSD") Then
            If (DN = 125 Or DN = 160 Or DN = 200) Then
                Pa = 75
                Pb = 550
            Else
                Pa = 100
                Pb = 550
            End If
        Else
            If (DN = 125 Or DN = 160 Or DN = 200) Then
                Pa = 75
                Pb = 0
            Else
                Pa = 100
                Pb = 0
            End If
        End If

        With presentation
            .AddVariable("H", H)
            .AddVariable("B", B)
            .AddVariable("L", L)
            .AddVariable("A", A)
            .AddVariable("H3", H3)
            .AddVariable("D1", D1)
            .AddVariable("DN", DN)
            ' The lowercase locals x, y and z go out as X, Y and Z.
            .AddVariable("X", x)
            .AddVariable("Y", y)
            .AddVariable("Z", z)
            .AddVariable("P", p)
            .AddVariable("PA", Pa)
            .AddVariable("PB", Pb)
        End With


        Return presentation
    End Function

    ''' <summary>
    ''' Same DN table and key shift as VARSLite_TVA_Vari, without the mounting code. The key type
    ''' sets the PD flag instead of a P offset.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVA_Lab(ordercode As IOrderCode) As VdiVariableData
        Dim presentation As VdiVariableData = New VdiVariableData()

        'Nennweite
        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        'Zusatzschild
        Dim Zusatzsch As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation

        'Taste
        Dim Taste As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        'Variablen festlegen

        Dim B As Double = 200
        Dim H As Double = 150
        Dim L As Double = 1220
        Dim A As Double = 185
        Dim H3 As Double = 236
        Dim D1 As Integer = 1
        ' Pa starts at 75 and becomes 100 only for DN 250, 315 or 400. An unlisted DN such as 100
        ' therefore gets 75 here, while VARSLite_TVA_Vari gives it 100.
        Dim Pa As Double = 75
        Dim Pd As Integer = 0

        If Zusatzsch = "" Then
            D1 = 0
        End If

        If (DN = 160) Then
            B = 310
            H = 150
            L = 1205
            A = 170
            H3 = 236

        ElseIf (DN = 200) Then
            B = 460
            H = 210
            L = 1460
            A = 138
            H3 = 281

        ElseIf (DN = 250) Then
            B = 600
            H = 200
            L = 1540
            Pa = 100
            A = 97
            H3 = 311

        ElseIf (DN = 315) Then
            B = 800
            H = 250
            L = 1685
            Pa = 100
            A = 245
            H3 = 361

        ElseIf (DN = 400) Then
            B = 900
            H = 350
            L = 1995
            Pa = 100
            A = 176
            H3 = 446
        End If

        ' Also applied after the DN table: DN 250 with key "D" gives A 57 and H3 391.
        If Taste = "D" Then
            A = A - 40
            H3 = H3 + 80
            Pd = 1
        End If

        With presentation
            .AddVariable("H", H)
            .AddVariable("B", B)
            .AddVariable("L", L)
            .AddVariable("A", A)
            .AddVariable("H3", H3)
            .AddVariable("D1", D1)
            .AddVariable("DN", DN)
            .AddVariable("PA", Pa)
            .AddVariable("PD", Pd)
        End With

        Return presentation
    End Function

    ''' <summary>
    ''' Builds a frame with Zn webs of fixed thickness 200 from width, depth and length, plus one
    ''' colour chosen by the execution code.
    ''' </summary>
    Protected Friend Shared Function VARSLite_RS(ordercode As IOrderCode) As VdiVariableData
        Dim presentation As VdiVariableData = New VdiVariableData()


        ' Ausführung aus der Auftragsposition ermitteln
        Dim Ausf As String = (ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation)

        ' Abmessungen aus der Auftragsposition ermitteln
        Dim B As Double = (ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation)
        ' The dimension texts are converted to numbers implicitly. Text that does not parse raises
        ' an exception before anything is added.
        Dim D As Double = (ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation)
        Dim L As Double = (ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation)


        ' Anzahl der Rahmenstege aus der Auftragsposition ermitteln
        Dim Zn As Integer = (ordercode.GetPart("02").GetOption("04").CurrentSignature.Presentation)

        Dim t As Double = 200
        Dim B2 As Double
        Dim FARBE2 As String

        ' Farbe festlegen
        If Ausf = "P1" Then
            ' Execution "P1" gives RAL 7001, and any other code gives ZINKMATT.
            FARBE2 = "RAL 7001"
        Else
            FARBE2 = "ZINKMATT"
        End If

        ' Gap per web: the width less Zn webs of thickness t, divided by Zn. B 1000 and Zn 3 give
        ' (1000 - 600) / 3 = 133.33. Zn 0 yields infinity or NaN rather than an exception, because
        ' B is Double.
        B2 = ((B - (Zn * t)) / Zn)

        With presentation
            .AddVariable("B", B)
            ' Depth D is written out as H, and the gap B2 as S.
            .AddVariable("H", D)
            .AddVariable("T", t)
            .AddVariable("L", L)
            .AddVariable("S", B2)
            .AddVariable("N", Zn)
            .AddColor("FARBE1", FARBE2.ToString)
        End With
        Return presentation
    End Function

    ''' <summary>
    ''' Derives three diameters from the diameter in part 03 option 01; the names shift by one on
    ''' output.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FVZ_K30(ordercode As IOrderCode) As VdiVariableData
        Dim presentation As VdiVariableData = New VdiVariableData()

        Dim d As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()

        ' Durchmesser berechnen
        Dim D1 As Double = d - 2
        Dim D2 As Double = d + 32 * 2
        Dim D3 As Double = d + 58

        With presentation

            .AddVariable("D", D1)
            .AddVariable("D1", D2)
            .AddVariable("D2", D3)

        End With

        Return presentation
    End Function

    ''' <summary>
    ''' Picks a row of mounting dimensions by web count, adjusts two of them by frame form, and sets
    ''' step flags SR1 to SR7 together with perforation, hole and colour values.
    ''' </summary>
    Protected Friend Shared Function VARSLite_ADLR(ordercode As IOrderCode) As VdiVariableData
        Dim presentation As VdiVariableData = New VdiVariableData()

        ' Variablen für die Anbaudetails festlegen
        Dim nut As Double = 6
        Dim Vert As Double = 29
        Dim Podest As Double
        Dim Netzw As Double
        Dim Abkant As Double
        Dim Lasch As Double
        Dim VertD As Double
        Dim Santrieb As Double
        Dim SchD As Double
        Dim DoppelA As Double
        Dim AbstA As Double
        Dim Bunden, Bunden2, q1 As Double
        ' w2 never changes, so SR1 is always 1.
        Dim w2 As Integer = 1
        Dim Szag As Integer = 0
        Dim Szagszel As Integer = 0
        Dim Szagszel22 As Integer = 0
        Dim Szagszel33 As Integer = 0
        Dim menazo As Integer = 0
        Dim sbb As Integer = 0
        Dim DoppelO As Double
        Dim stahl As Double
        Dim rahmen As String
        Dim LochKz As Integer
        Dim PerfKz As Integer = 0

        LochKz = 0

        ' DoppelO, Bunden and Bunden2 are fixed and go out unchanged as DST, DG and DOR.
        DoppelO = 30
        Bunden = 584
        Bunden2 = 529
        Dim bs As Double
        ' The value is read as a number only when its text is not empty; otherwise bs is 0. It
        ' goes out as Q1, while q1 goes out as C.
        If (ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation <> "") Then
            bs = (ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)())
        Else
            bs = 0
        End If


        'Stege
        Dim sss As String = (ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation)

        Dim tip As String = (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation)

        'Rahmenform
        Dim perf As String = (ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation)

        'Farbe
        If (ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1") Then
            ' Colour code "P1" in part 05 takes the colour text from option 02, and every other
            ' code gives RAL 9010.
            rahmen = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            rahmen = "RAL 9010"
        End If

        ' Perforation
        Dim Perforation As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        If (Perforation = "M") Or Perforation = "MN" Then
            ' Written out as DS.
            PerfKz = 1
        End If

        'Loch
        If (ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "L") Then
            ' Written out as LS.
            LochKz = 1
        End If


        ' Each web count from "1" to "8" fixes one row. Inside a row, stahl depends on frame form
        ' AH or ZH and DoppelA on AR or C; for example, "3" with "AH" gives stahl 330 and DoppelA
        ' 198. The flags build up as a ladder: "2" sets SR2, each higher count adds the next flag
        ' up to SR7 at "7", and "8" keeps all of them. Any other web text leaves the dimensions
        ' and stahl at 0 and SR2 to SR7 at 0.
        If (sss = "1") Then
            Lasch = 137
            Netzw = 244
            Abkant = 266
            Podest = 220
            q1 = 48
            Santrieb = 202
            SchD = 202
            AbstA = 161
            VertD = 192
            If (perf = "AH") Or (perf = "ZH") Then
                stahl = 255
            Else
                stahl = 227
            End If

            If (perf = "AR") Or (perf = "C") Then
                DoppelA = 141
            Else
                DoppelA = 123
            End If
        ElseIf (sss = "2") Then
            Szag = 1
            Lasch = 193
            Netzw = 300
            q1 = 50
            Abkant = 285
            Podest = 250
            Santrieb = 258
            SchD = 250
            AbstA = 174
            VertD = 248
            If (perf = "AH") Or (perf = "ZH") Then
                stahl = 285
            Else
                stahl = 227
            End If

            If perf = "AR" Or perf = "C" Then
                DoppelA = 197
            Else
                DoppelA = 158
            End If

        ElseIf (sss = "3") Then
            Szag = 1
            Szagszel = 1
            Lasch = 249
            Netzw = 356
            Abkant = 372
            q1 = 50
            Santrieb = 314
            SchD = 314
            Podest = 295
            AbstA = 199
            VertD = 304

            If (perf = "AH") Or (perf = "ZH") Then
                stahl = 330
            Else
                stahl = 227
            End If

            If (perf = "AR") Or (perf = "C") Then
                DoppelA = 253
            Else
                DoppelA = 198
            End If
        ElseIf (sss = "4") Then
            Szag = 1
            Szagszel = 1
            Szagszel22 = 1
            Lasch = 305
            Netzw = 412
            Abkant = 476
            AbstA = 224
            q1 = 48
            Santrieb = 370
            SchD = 362
            Podest = 345
            VertD = 360
            If (perf = "AH") Or (perf = "ZH") Then
                stahl = 380
            Else
                stahl = 261
            End If

            If perf = "AR" Or perf = "C" Then
                DoppelA = 309
            Else
                DoppelA = 248
            End If
        ElseIf (sss = "5") Then
            Szag = 1
            Szagszel = 1
            Szagszel22 = 1
            Szagszel33 = 1
            Lasch = 361
            Netzw = 468
            Abkant = 476
            q1 = 48
            AbstA = 224
            Santrieb = 426
            VertD = 416
            SchD = 426
            Podest = 345
            If (perf = "AH") Or (perf = "ZH") Then
                stahl = 380
            Else
                stahl = 261
            End If

            If (perf = "AR") Or (perf = "C") Then
                DoppelA = 365
            Else
                DoppelA = 248
            End If
        ElseIf (sss = "6") Then
            Szag = 1
            Szagszel = 1
            Szagszel22 = 1
            Szagszel33 = 1
            menazo = 1
            Lasch = 417
            Netzw = 542
            Abkant = 567
            AbstA = 257
            q1 = 50
            Santrieb = 482
            SchD = 482
            VertD = 472
            Podest = 410
            If (perf = "AH") Or (perf = "ZH") Then
                stahl = 445
            Else
                stahl = 292
            End If

            If (perf = "AR") Or (perf = "C") Then
                DoppelA = 421
            Else
                DoppelA = 313
            End If
        ElseIf (sss = "7") Then
            Szag = 1
            Szagszel = 1
            Szagszel22 = 1
            Szagszel33 = 1
            menazo = 1
            sbb = 1
            Lasch = 473
            Netzw = 598
            Abkant = 590
            AbstA = 257
            Santrieb = 538
            SchD = 578
            Podest = 410
            VertD = 528
            q1 = 50
            If (perf = "AH") Or (perf = "ZH") Then
                stahl = 445
            Else
                stahl = 292
            End If

            If (perf = "AR") Or (perf = "C") Then
                DoppelA = 477
            Else
                DoppelA = 313
            End If
        ElseIf (sss = "8") Then
            Szag = 1
            Szagszel = 1
            Szagszel22 = 1
            Szagszel33 = 1
            menazo = 1
            sbb = 1
            Lasch = 529
            Netzw = 654
            Abkant = 615
            Santrieb = 594
            SchD = 590
            Podest = 410
            VertD = 584
            AbstA = 257
            q1 = 50
            If (perf = "AH") Or (perf = "ZH") Then
                stahl = 445
            Else
                stahl = 292
            End If

            If (perf = "AR") Or (perf = "C") Then
                DoppelA = 523
            Else
                DoppelA = 313
            End If
        End If
        'Bei Rahmenform AV oder ZV ist C = 50
        If (perf = "AV") Or (perf = "ZV") Then
            ' Runs after the table, so forms AV and ZV force C to 50 even where the row set 48 or
            ' no row matched.
            q1 = 50
        End If

        With presentation

            .AddVariable("SR1", w2)
            .AddVariable("SR2", Szag)
            .AddVariable("SR3", Szagszel)
            .AddVariable("SR4", Szagszel22)
            .AddVariable("SR5", Szagszel33)
            .AddVariable("SR6", menazo)
            .AddVariable("SR7", sbb)
            .AddVariable("D", Lasch)
            .AddVariable("D1", Netzw)
            .AddVariable("D2", VertD)
            .AddVariable("D3", Santrieb)
            .AddVariable("D4", SchD)
            .AddVariable("DA", DoppelA)
            .AddVariable("DG", Bunden)
            .AddVariable("DOR", Bunden2)
            .AddVariable("Q1", bs)
            .AddVariable("Q3", Abkant)
            ' The fixed nut and Vert values go out as H1 and H2, and stahl and Podest as H3 and
            ' H4.
            .AddVariable("H1", nut)
            .AddVariable("H2", Vert)
            .AddVariable("H3", stahl)
            .AddVariable("H4", Podest)
            .AddVariable("C", q1)
            .AddVariable("A", AbstA)
            .AddVariable("DST", DoppelO)
            .AddVariable("DS", PerfKz)
            .AddVariable("LS", LochKz)
            .AddColor("FARBE1", rahmen.ToString)
        End With
        Return presentation
    End Function

End Class
