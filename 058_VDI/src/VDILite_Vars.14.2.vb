' Five shared builders each turn an IOrderCode into a VdiVariableData for one product family. Each
' one reads option signatures by part and option key and picks dimensions and 0/1 switches from
' fixed tables using exact string or Double comparisons. It then registers every value under a
' short variable name and adds one or two colour entries. The methods share no state and can be
' called in any order. An option value that matches no listed case falls to an Else branch or,
' where a chain has none, keeps the local default.
Imports CYSADEX
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars
    ''' <summary>
    ''' Reads the extension code from part 01 option 01, the edge colour from option 03, and two
    ''' sizes from part 02. It turns the sizes into stepwise 0/1 switches (X1..X3, Y1..Y3, Y15, Y25)
    ''' plus the size-dependent TH and D_KNOB, then publishes everything under names equal to the
    ''' local variables.
    ''' </summary>
    Protected Friend Shared Function VARSLite_UCA(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData
        Dim Kantenschutz As String = String.Empty

        ' B and H are always overwritten by the reads below, and T, L1, S2 and PL are set in both
        ' arms of their If blocks. Only L3 and L4 reach the output with these starting values,
        ' since nothing below reassigns them.
        Dim B As Double = 405
        Dim H As Double = 710
        Dim T As Double = 650
        Dim L1 As Double = 400
        Dim L3 As Double = 46
        Dim L4 As Double = 50
        Dim S2 As Double = 0
        Dim PL As Double = 0
        Dim R As Double = 1
        Dim TH As Double = 618
        Dim X1 As Double = 0
        Dim X2 As Double = 0
        Dim X3 As Double = 0
        Dim Y1 As Double = 0
        Dim Y2 As Double = 0
        Dim Y3 As Double = 0
        Dim Y15 As Double = 0
        Dim Y25 As Double = 0
        Dim D_KNOB As Double = 378
        'UCA erweiterungcode
        Dim EC01 As String

        ' The whole code string decides two independent switches: the first block sets T/L1/S2,
        ' the second sets PL.
        EC01 = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of String)
        ' Only "1SPF" and "1SAF" give the short set (T 650, L1 400, S2 0); any other code, for
        ' example "2SAF", gives T 1000, L1 500, S2 1. "2SAF" is also not in the PL list, so it
        ' gets PL 1.
        If EC01 = "1SPF" Or EC01 = "1SAF" Then
            T = 650
            L1 = 400
            S2 = 0
        Else
            T = 1000
            L1 = 500
            S2 = 1
        End If

        ' PL is 0 only for "1SPF" and "2SPF"; every other code, including unknown ones, yields 1.
        If EC01 = "1SPF" Or EC01 = "2SPF" Then
            PL = 0
        Else
            PL = 1
        End If

        'UCA Kantenfarbe ist fest definiert
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.GetValue(Of String) = "GAL" Then
            ' Any option 03 value other than exactly "GAL" selects the other colour name, so both
            ' colour entries always get one of these two strings.
            Kantenschutz = "ZINKMATT"
        Else
            Kantenschutz = "ALUMINIUMPOLIERT"
        End If

        'UCA Höhe
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' Sizes come in pairs that switch on one more X flag each, like a staircase. For example,
        ' B 1325 gives X1 1 and X2 X3 0, while B 1630 also sets X2. The test is exact Double
        ' equality, so a value such as 1500 or anything above 1940 lands in Else with all three
        ' flags on.
        If B = 405 Or B = 710 Then
            X1 = 0
            X2 = 0
            X3 = 0
        ElseIf B = 1015 Or B = 1325 Then
            X1 = 1
            X2 = 0
            X3 = 0
        ElseIf B = 1630 Or B = 1940 Then
            X1 = 1
            X2 = 1
            X3 = 0
        Else
            X1 = 1
            X2 = 1
            X3 = 1
        End If

        'UCA Breite
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        ' As H grows, the flags turn on in the order Y1, Y15, Y2, Y25, Y3. For every listed size
        ' TH is H minus 92; for example, 1325 gives TH 1233 with Y1 and Y15 set and D_KNOB 331. An
        ' unlisted H sets all five flags and reuses the 1940 values for TH (1848) and D_KNOB (322)
        ' rather than following H.
        If H = 710 Then
            Y1 = 0
            Y2 = 0
            Y3 = 0
            Y15 = 0
            Y25 = 0
            TH = 618
            D_KNOB = 378
        ElseIf H = 1015 Then
            Y1 = 1
            Y2 = 0
            Y3 = 0
            Y15 = 0
            Y25 = 0
            TH = 923
            D_KNOB = 341.5
        ElseIf H = 1325 Then
            Y1 = 1
            Y2 = 0
            Y3 = 0
            Y15 = 1
            Y25 = 0
            TH = 1233
            D_KNOB = 331
        ElseIf H = 1630 Then
            Y1 = 1
            Y2 = 1
            Y3 = 0
            Y15 = 1
            Y25 = 0
            TH = 1538
            D_KNOB = 324.5
        ElseIf H = 1940 Then
            Y1 = 1
            Y2 = 1
            Y3 = 0
            Y15 = 1
            Y25 = 1
            TH = 1848
            D_KNOB = 322
        Else
            Y1 = 1
            Y2 = 1
            Y3 = 1
            Y15 = 1
            Y25 = 1
            TH = 1848
            D_KNOB = 322
        End If
        'UCA Öffnungsart
        If ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String) = "R" Then
            ' R is 1 only when that signature's string value is exactly "R"; every other value
            ' gives 0.
            R = 1
        Else
            R = 0
        End If

        ' The consumer reads these by key, so renaming a local needs no change here, but changing
        ' a key string changes what the consumer sees.
        result.AddVariable("B", B)
        result.AddVariable("H", H)
        result.AddVariable("T", T)
        result.AddVariable("L1", L1)
        result.AddVariable("L3", L3)
        result.AddVariable("L4", L4)
        result.AddVariable("S2", S2)
        result.AddVariable("PL", PL)
        result.AddVariable("R", R)
        result.AddVariable("TH", TH)
        result.AddVariable("X1", X1)
        result.AddVariable("X2", X2)
        result.AddVariable("X3", X3)
        result.AddVariable("Y1", Y1)
        result.AddVariable("Y2", Y2)
        result.AddVariable("Y3", Y3)
        result.AddVariable("Y15", Y15)
        result.AddVariable("Y25", Y25)
        result.AddVariable("D_KNOB", D_KNOB)

        'Farben
        result.AddColor("FARBE1", Kantenschutz.ToString)
        ' Both colour entries receive the same Kantenschutz name; FARBE1 goes through AddColor and
        ' FARBE2 through AddColorShaded.
        result.AddColorShaded("FARBE2", Kantenschutz.ToString)
        Return result
    End Function
    ''' <summary>
    ''' Reads the nominal size DN (part 02 option 01) and length L (option 03). It derives RD as
    ''' half of DN and sets RDA, RD2 and RD1 as fixed offsets from RD, chosen by exact DN values or
    ''' DN bands. For example, DN 250 gives RD 125, RDA 177.5, RD2 142.5 and RD1 157.5.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CAK(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData
        Dim B, H As Double
        'CAK Nennweite'DN 200
        Dim DN As Double = 200
        'CAK Länge' 500
        Dim L As Double = 500
        'CAK Lippenradius 100mm
        Dim RD As Double = 100
        'CAK RDAa
        Dim RDA As Double = 140
        'CAK Anzahl Bohrkreis
        Dim N As Double = 8
        'CAK RB Bremssattel
        Dim RB As Double = 5
        'CAK RD1 Bohrung r1 Formstück
        Dim RD1 As Double = 130
        'CAK RD2 Bohrung r2 Formstück
        Dim RD2 As Double = 117.5
        ' The assignment repeats the declared value; RDA is replaced below for every DN anyway.
        RDA = 140
        'CAK S Ausladung alle Längen außer 400---- 400  Verstärkungsplatte S=16
        Dim S As Double = 12
        'CAK Abstand Formstück
        Dim WS As Double

        ' These reads replace the defaults of DN and L, so only RB and S publish their declared
        ' constants for every order.
        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' Everything below depends on RD, so this line must stay ahead of the three offset blocks.
        RD = DN / 2
        ' The exact-match list covers 160, 200 and 250; any other DN, for example 315, gets RD
        ' plus 50, giving 157.5 + 50 = 207.5.
        If DN = 160 Then
            RDA = RD + 45
        ElseIf DN = 200 Then
            RDA = RD + 40
        ElseIf DN = 250 Then
            RDA = RD + 52.5
        Else
            RDA = RD + 50
        End If

        ' Only 315 and 400 have their own offsets; every other DN uses 17.5. For example, DN 160
        ' gives RD2 = 80 + 17.5 = 97.5.
        If DN = 315 Then
            RD2 = RD + 15
        ElseIf DN = 400 Then
            RD2 = RD + 20
        Else
            RD2 = RD + 17.5
        End If


        ' The order of the range tests matters: ">315" is checked before ">250". As a result, DN
        ' 400 gets +35 and only DN 315 (or any value between 250 and 315) gets +37.5. Swapping
        ' those two ElseIf lines would move 400 into the +37.5 band.
        If DN < 160 Then
            RD1 = RD + 27.5
        ElseIf DN > 315 Then
            RD1 = RD + 35
        ElseIf DN > 250 Then
            RD1 = RD + 37.5
        Else
            RD1 = RD + 32.5
        End If

        If DN < 250 Then
            N = 8
        ElseIf DN < 400 Then
            N = 12
        Else
            N = 16
        End If

        If DN < 315 Then
            N = 8
        Else
            N = 10
        End If

        ' RD, RDA, RD1 and RD2 are published in millimetre-style units, as computed; no rounding
        ' is applied.
        result.AddVariable("DN", DN)
        result.AddVariable("L", L)
        result.AddVariable("RD", RD)
        result.AddVariable("RDA", RDA)
        result.AddVariable("N", N)
        result.AddVariable("RB", RB)
        result.AddVariable("RD1", RD1)
        result.AddVariable("RD2", RD2)
        result.AddVariable("S", S)
        result.AddVariable("B", B)
        result.AddVariable("WS", WS)
        result.AddVariable("H", H)

        Return result
    End Function
    ''' <summary>
    ''' Uses the text presentation of each signature, not typed values. The size key in Nennweite is
    ''' a string such as "300x8". Part 01 option 01 chooses between the "R" table, which is split
    ''' again by the ventilation flag L, and the other table. Afterwards, N is derived from two
    ''' table values, and colours come from parts 04 and 05.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VDW(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData
        Dim Farbe2 As String = String.Empty
        Dim Farbe3 As String = String.Empty
        Dim Nennweite As String       'Nennweite
        ' Breite is only changed in the non-"R" branch, so every "R" order publishes the default
        ' 290 under Q3. L1 and L2 have no starting value and stay 0 for a non-"R" size that no
        ' ElseIf matches.
        Dim Breite, Höhe, D, A, Ausladung, L, R, b, D2, D3, POSNS, c65, AB, L1, L2, i, LLE, hinten As Double
        Dim Bauweise As String
        ' These defaults are what a non-"R" order keeps when its Nennweite matches none of the
        ' listed strings, because that chain has no Else.
        Nennweite = "300x8"
        Breite = 290 'Breite
        Höhe = 250   'Höhe
        D = 158   'Wanddicke
        A = 139   'Standfuß
        Ausladung = 50  '25/60
        L = 1   'Lüfter 1=Einschub mit Belüftungsschlitzen,0=ohne Lüftungsschlitzen, Option zum bestellen
        b = 1  'Deckelschloss öffnen von
        R = 300   'Nennweite
        hinten = 298  'hintere Bohrreihe
        D2 = 250 'Abstand Loch zu Loch
        POSNS = 1
        i = 8
        AB = 8
        c65 = 0
        LLE = 1
        D3 = 275  'Zentrierbohrung leer
        Bauweise = "Z"

        ' L must be settled before the size tables, because the "R" branch picks its table by L
        ' and the other branch overrides Höhe by L afterwards.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "H" Then
            L = 0
        End If

        ' An option with no presentation text clears POSNS; any text leaves it at 1. The next
        ' block treats b the same way.
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "" Then
            POSNS = 0
        End If

        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "" Then
            b = 0
        End If


        ' The comparisons below are exact string matches, so the presentation must have precisely
        ' the form "300x8", "400x16" and so on.
        Nennweite = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then  'Stecksockel 
            'NENNWEITE UND ANZAHL CONF
            If L = 1 Then  'Rechteck mit Belüftungsschlitz
                ' With ventilation, Höhe is 200 except for "600x48", which has 300 and is also the
                ' only row with non-zero c65 and L2.
                If Nennweite = "300x8" Then
                    R = 300       'Nennweite/ NS
                    Höhe = 200       'Breite / B
                    AB = 8        'Anzahl Bohrreihe/ AB
                    c65 = 0       'größe
                    L1 = 101.7    'Abstand/ AS
                    L2 = 0      'Rendel Befestigungslaschen raus nehmen
                    D3 = 275      'Länge / L
                    D = 158       'tiefe/ D
                    D2 = 269      'Abstand Loch zu Loch
                    Ausladung = 50  '25/60  Loch vor der Wand 22 löser dann öffnen?
                ElseIf Nennweite = "400x16" Then
                    R = 400
                    Höhe = 200
                    AB = 16 'Anzahl Bohrreihe
                    c65 = 0
                    L1 = 101.7
                    L2 = 0
                    D3 = 364
                    D = 198
                    D2 = 352
                    Ausladung = 50  '25/60
                ElseIf Nennweite = "500x24" Then
                    R = 500
                    Höhe = 200
                    AB = 24 'Anzahl Bohrreihe
                    c65 = 0
                    L1 = 101.7
                    L2 = 0
                    D3 = 462
                    D = 198
                    D2 = 440
                    Ausladung = 50  '25/60
                ElseIf Nennweite = "600x24" Then
                    R = 600
                    Höhe = 200
                    AB = 24 'Anzahl Bohrreihe
                    c65 = 0
                    L1 = 156.4
                    L2 = 0
                    D3 = 559
                    D = 248
                    D2 = 546
                    Ausladung = 48  '25/60
                ElseIf Nennweite = "600x48" Then
                    R = 600
                    Höhe = 300
                    AB = 48 'Anzahl Bohrreihe
                    c65 = 16
                    L1 = 101.7
                    L2 = 101.7
                    D3 = 575
                    D = 248
                    D2 = 568
                    Ausladung = 48  '25/60
                Else
                    R = 625
                    Höhe = 200
                    AB = 24 'Anzahl Bohrreihe
                    c65 = 0
                    L1 = 156.4
                    L2 = 0
                    D3 = 559
                    D = 248
                    D2 = 546
                    Ausladung = 48  '25/60
                End If
            Else  'ohne Belüftungsschlitz
                ' Without ventilation every row sets Ausladung 60 and also sets A, which the
                ' ventilated table leaves at 139.
                If Nennweite = "300x8" Then
                    R = 300       'Nennweite/ NS
                    Höhe = 243       'Breite / B
                    AB = 8        'Anzahl Bohrreihe/ AB
                    c65 = 0       'größe
                    L1 = 101.7    'Abstand/ AS
                    L2 = 0      'Rendel Befestigungslaschen raus nehmen
                    D3 = 273      'Länge / L
                    D = 158       'tiefe/ D
                    A = 139   'Standfuß
                    D2 = 269      'Abstand Loch zu Loch
                    Ausladung = 60  '25/60   Loch vor der Wand 22 löser dann öffnen?
                ElseIf Nennweite = "400x16" Then
                    R = 400
                    Höhe = 290
                    AB = 16 'Anzahl Bohrreihe
                    c65 = 0
                    L1 = 101.7
                    L2 = 0
                    D3 = 362
                    D = 198
                    D2 = 352
                    Ausladung = 60  '25/60
                    A = 149
                ElseIf Nennweite = "500x24" Then
                    R = 500
                    Höhe = 290
                    AB = 24 'Anzahl Bohrreihe
                    c65 = 0
                    L1 = 101.7
                    L2 = 0
                    D3 = 460
                    D = 198
                    D2 = 440
                    Ausladung = 60  '25/60
                    A = 149
                ElseIf Nennweite = "600x24" Then
                    R = 600
                    Höhe = 344
                    AB = 24 'Anzahl Bohrreihe
                    c65 = 0
                    L1 = 156.4
                    L2 = 0
                    D3 = 573
                    D = 248
                    D2 = 546
                    Ausladung = 60  '25/60
                    A = 195
                ElseIf Nennweite = "600x48" Then
                    R = 600
                    Höhe = 344
                    AB = 48 'Anzahl Bohrreihe
                    c65 = 16
                    L1 = 101.7
                    L2 = 101.7
                    D3 = 573
                    D = 248
                    D2 = 568
                    Ausladung = 60  '25/60
                    A = 195
                Else
                    R = 625
                    Höhe = 344
                    AB = 24 'Anzahl Bohrreihe
                    c65 = 0
                    L1 = 156.4
                    L2 = 0
                    D3 = 573
                    D = 248
                    D2 = 546
                    Ausladung = 60  '25/60
                    A = 195
                End If
            End If
        Else 'BV 

            ' This chain has no Else, so an unlisted size keeps every default from the top,
            ' including hinten 298.
            If Nennweite = "300x8" Then
                hinten = 310  'hintere Bohrreihe
                Breite = 290 'Breite
                Höhe = 250   'Höhe
                D = 158   'Wanddicke
                A = 139   'Standfuß
                Ausladung = 50  '25/60 'Abstand zur Wand 20?
                D3 = 275  'Zentrierbohrung leer
                D2 = 269  'Abstand zur Wand 20?
                AB = 8
                c65 = 0
                L1 = 101.7 'Abstand Loch am Rand
                L2 = 0
            ElseIf Nennweite = "400x16" Then
                hinten = 398  'hintere Bohrreihe
                Breite = 372 'Breite
                Höhe = 295   'Höhe
                D = 198   'Wanddicke
                A = 164   'Standfuß
                Ausladung = 50  '25/60 'Abstand zur Wand 20?
                D3 = 364  'Zentrierbohrung leer
                D2 = 352  'Abstand zur Wand 20?
                AB = 16
                c65 = 0
                L1 = 101.7 'Abstand Loch am Rand
                L2 = 0
            ElseIf Nennweite = "500x24" Then
                hinten = 498  'hintere Bohrreihe
                Breite = 476 'Breite
                Höhe = 295   'Höhe
                D = 198   'Wanddicke
                A = 164   'Standfuß
                Ausladung = 50  '25/60 'Abstand zur Wand 20?
                D3 = 462  'Zentrierbohrung leer
                D2 = 440  'Abstand zur Wand 20?
                AB = 24
                c65 = 0
                L1 = 101.7 'Abstand Loch am Rand
                L2 = 0
            ElseIf Nennweite = "600x24" Then
                hinten = 598  'hintere Bohrreihe
                Breite = 567 'Breite
                Höhe = 345   'Höhe
                D = 248   'Wanddicke
                A = 199   'Standfuß
                Ausladung = 48  '25/60 'Abstand zur Wand 20?
                D3 = 559  'Zentrierbohrung leer
                D2 = 546  'Abstand zur Wand 20?
                AB = 24
                c65 = 0
                L1 = 101.7 'Abstand Loch am Rand
                L2 = 0
            ElseIf Nennweite = "600x48" Then
                hinten = 598  'hintere Bohrreihe
                Breite = 590 'Breite
                Höhe = 345   'Höhe
                D = 248   'Wanddicke
                A = 189   'Standfuß
                Ausladung = 48  '25/60 'Abstand zur Wand 20?
                D3 = 575  'Zentrierbohrung leer
                D2 = 568  'Abstand zur Wand 20?
                AB = 48
                c65 = 16
                L1 = 101.7 'Abstand Loch am Rand
                L2 = 101.7
            ElseIf Nennweite = "625x24" Then
                hinten = 623  'hintere Bohrreihe
                Breite = 567 'Breite
                Höhe = 345   'Höhe
                D = 248   'Wanddicke
                A = 199   'Standfuß
                Ausladung = 48  '25/60 'Abstand zur Wand 20?
                D3 = 559  'Zentrierbohrung leer
                D2 = 546  'Abstand zur Wand 20?
                AB = 24
                c65 = 0
                L1 = 156.4 'Abstand Loch am Rand
                L2 = 0
            ElseIf Nennweite = "625x54" Then
                hinten = 623  'hintere Bohrreihe
                Breite = 615 'Breite
                Höhe = 345   'Höhe
                D = 248   'Wanddicke
                A = 189   'Standfuß
                Ausladung = 48  '25/60 'Abstand zur Wand 20?
                D3 = 600  'Zentrierbohrung leer
                D2 = 594  'Abstand zur Wand 20?
                AB = 54
                c65 = 18
                L1 = 101.7 'Abstand Loch am Rand
                L2 = 101.7
            ElseIf Nennweite = "825x72" Then
                hinten = 825  'hintere Bohrreihe
                Breite = 806 'Breite
                Höhe = 410   'Höhe
                D = 313   'Wanddicke
                A = 222   'Standfuß
                Ausladung = 50  '25/60 'Abstand zur Wand 20?
                D3 = 796  'Zentrierbohrung leer
                D2 = 773  'Abstand zur Wand 20?
                AB = 72
                c65 = 24
                L1 = 101.7 'Abstand Loch am Rand
                L2 = 156.4
            End If

            ' This runs after the size table on purpose: it replaces the table's Höhe for
            ' ventilated orders. For example, "400x16" goes from 295 to 200, and the three large
            ' sizes go to 300.
            If L = 1 Then  'mit Belüftungsschlitz
                If Nennweite = "600x48" Or Nennweite = "625x54" Or Nennweite = "825x72" Then
                    Höhe = 300
                Else
                    Höhe = 200   'Höhe
                End If
            End If
        End If


        ' N is the row count AB minus c65. For example, "600x48" gives 48 - 16 = 32, "825x72"
        ' gives 72 - 24 = 48, and rows with c65 0 publish AB unchanged.
        i = AB - c65

        '# Optionen ausgeben 

        Bauweise = (ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation)

        ' LLE is cleared on only one path: part 04 option 01 has no presentation and Bauweise is
        ' not "Z". "Q11" and the empty-with-"Z" case give the 9011 colour; all other cases give
        ' 9010.
        If ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "" Then
            If Bauweise = "Z" Then 'Lüfter GG UCA/ CRN / RND
                Farbe3 = "RAL 9011"
            Else
                LLE = 0
                Farbe3 = "RAL 9010"
            End If
        ElseIf ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "Q11" Then
            Farbe3 = "RAL 9011"
        Else
            Farbe3 = "RAL 9010"
        End If


        ' Farbe2 takes the free text of part 05 option 02 only when option 01 is exactly "P1".
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe2 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe2 = "RAL 9010"
        End If

        ' Keys differ from local names: Breite→Q3, Höhe→H3, Ausladung→C, L→V, b→L, hinten→Q,
        ' POSNS→M, i→N, c65→I. FD and TDF publish the same keys for their shared values, so a
        ' change here should be matched there.
        result.AddVariable("Q3", Breite)
        result.AddVariable("H3", Höhe)
        result.AddVariable("D", D)
        result.AddVariable("A", A)
        result.AddVariable("C", Ausladung)
        result.AddVariable("V", L)
        result.AddVariable("L", b)
        result.AddVariable("R", R)
        result.AddVariable("Q", hinten)
        result.AddVariable("D2", D2)
        result.AddVariable("D3", D3)
        result.AddVariable("M", POSNS)
        result.AddVariable("N", i)
        result.AddVariable("I", c65)
        result.AddVariable("L1", L1)
        result.AddVariable("L2", L2)
        result.AddVariable("LLE", LLE)


        ' No FARBE1 entry is added for this family.
        result.AddColor("FARBE2", Farbe2.ToString)
        result.AddColor("FARBE3", Farbe3.ToString)
        Return result
    End Function

    ''' <summary>
    ''' Reads the nominal size as a Double and derives R, Q and D2 from it. It then overrides
    ''' height, depth, lengths and offsets from tables chosen by shape ("R" or round) and by the
    ''' ventilation flag L.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FD(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData
        Dim Farbe3 As String = String.Empty
        Dim Nennweite As Double       'Nennweite
        Dim Q3, H3, D, A, Ausladung, L, b, R, Q, D2, M, D3 As Double

        Nennweite = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Q3 = 290 'Breite
        H3 = 250   'Höhe
        D = 198   'Tiefe
        A = 139   'Standfuß
        Ausladung = 50  '25/60
        L = 1   'Lüfter 1=Einschub mit Belüftungsschlitzen,0=ohne Lüftungsschlitzen, Option zum bestellen
        b = 1  'Deckelschloss öffnen von
        ' Q keeps Nennweite - 2 for every order, since no branch below reassigns it. For example,
        ' 400 gives Q 398 and D2 350, while sizes from 600 up get D2 538 from the tables below.
        R = Nennweite   'Nennweite
        Q = Nennweite - 2 'Abstand Loch zu Loch
        D2 = Nennweite - 50  'Abstand Loch zu Loch
        D3 = 275  'Zentrierbohrung leer
        M = 1 'Position Bohrreihe? Bohrreihe vorn oder hinten 1 = vorn

        ' The three flags are set before the shape tables because L decides which rectangular
        ' table runs and whether round orders get H3 200.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "H" Then
            L = 0
        End If

        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "" Then
            M = 0
        End If

        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "" Then
            b = 0
        End If

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
            If L = 1 Then 'Rechteck mit belüftungsschlitz
                H3 = 200
                ' Ausladung follows a size band (below 600 → 50, otherwise 48), while D3 and D
                ' follow the exact-match list below.
                If Nennweite < 600 Then
                    Ausladung = 50  '25/60
                Else
                    Ausladung = 48  '25/60
                End If
                ' Any size other than 300, 400 or 500 takes the largest row, which also replaces
                ' the derived D2 with 538.
                If Nennweite = 300 Then
                    D3 = 275 'Länge
                    D = 158
                ElseIf Nennweite = 400 Then
                    D3 = 364
                    D = 198
                ElseIf Nennweite = 500 Then
                    D3 = 462
                    D = 198
                Else
                    D3 = 559
                    D = 248
                    D2 = 538
                End If
            Else 'rechteck ohne belüftungsschlitz
                ' Rows 400 and 500 don't set D, so they publish the default 198. The 600 row and
                ' the Else row are identical.
                Ausladung = 60  '25/60
                If Nennweite = 300 Then
                    H3 = 243
                    D3 = 273
                    D = 158
                    A = 139      'Standfuß
                ElseIf Nennweite = 400 Then
                    H3 = 290
                    D3 = 362
                    A = 149
                ElseIf Nennweite = 500 Then
                    H3 = 290
                    D3 = 460
                    A = 149
                ElseIf Nennweite = 600 Then
                    H3 = 344
                    D3 = 573
                    D = 248
                    D2 = 538
                    A = 195
                Else
                    H3 = 344
                    D3 = 573
                    D = 248
                    D2 = 538
                    A = 195
                End If
            End If


        Else 'rund

            ' Rows 400 and 500 keep the default D 198 and Ausladung 50. The Else row is meant for
            ' 600 but catches every other size too.
            If Nennweite = 300 Then
                Q3 = 290
                H3 = 250
                D = 158
                A = 139
                D3 = 275
            ElseIf Nennweite = 400 Then
                Q3 = 372
                H3 = 295
                A = 164
                D3 = 364
            ElseIf Nennweite = 500 Then
                Q3 = 476
                H3 = 295
                A = 164
                D3 = 462
            Else '600
                Q3 = 567
                H3 = 345
                D = 248
                D2 = 538
                A = 199
                Ausladung = 48  '25/60
                D3 = 559
            End If
            ' Applied after the table so ventilated round orders always publish H3 200, whatever
            ' the size row set.
            If L = 1 Then 'Rund mit belüftungsschlitz
                H3 = 200
            End If
        End If

        ' The chosen colour is stored in Farbe3 but published under the key FARBE2.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe3 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe3 = "RAL 9010"
        End If

        ' NS carries the numeric size read at the start, which R also holds.
        result.AddVariable("NS", Nennweite)
        result.AddVariable("Q3", Q3)
        result.AddVariable("H3", H3)
        result.AddVariable("D", D)
        result.AddVariable("D3", D3)
        result.AddVariable("A", A)
        result.AddVariable("C", Ausladung)
        result.AddVariable("V", L)
        result.AddVariable("L", b)
        result.AddVariable("R", R)
        result.AddVariable("Q", Q)
        result.AddVariable("D2", D2)
        result.AddVariable("M", M)

        result.AddColor("FARBE2", Farbe3)
        Return result
    End Function
    ''' <summary>
    ''' Follows the same shape and ventilation logic as FD. It keeps its own D2 per size, and here V
    ''' is the ventilation flag and L the lock flag, matching the published keys directly. T is
    ''' published under the key "R".
    ''' </summary>
    Protected Friend Shared Function VARSLite_TDF(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData
        Dim Farbe3 As String = String.Empty
        Dim Nennweite As Double       'Nennweite
        Dim Q3, H3, D, A, Ausladung, T, Q, D2, D3, L, V, M As Double

        Nennweite = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Q3 = 290 'Breite
        H3 = 250   'Höhe
        D = 158   'Tiefe
        A = 139   'Standfuß
        Ausladung = 50  '25/60
        ' T takes the nominal size only in the rectangular branch, so round orders publish the
        ' default 300 under R.
        T = 300 'Tür breite
        ' Q changes only in the round branch; rectangular orders always publish 298.
        Q = 298  'hintere Bohrreihe
        D2 = 250
        D3 = 462  'L
        L = 1  'Deckelschloss öffnen von
        V = 1   'Lüfter 1=Einschub mit Belüftungsschlitzen,0=ohne Lüftungsschlitzen, Option zum bestellen
        M = 1

        ' V must be known before the shape tables, since it selects the rectangular table and the
        ' round height override.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "H" Then
            V = 0
        End If

        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "" Then
            M = 0
        End If

        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "" Then
            L = 0
        End If

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
            T = Nennweite
            If V = 1 Then 'Rechteck mit belüftungsschlitz
                H3 = 200
                ' Sizes other than 300, 400 and 500 reuse the 600 values (D3 559, D 248, D2 530,
                ' Ausladung 48).
                If Nennweite = 300 Then
                    D3 = 275
                    D = 158
                    D2 = 254
                    Ausladung = 50  '25/60
                ElseIf Nennweite = 400 Then
                    D3 = 364
                    D = 198
                    D2 = 336
                    Ausladung = 50  '25/60
                ElseIf Nennweite = 500 Then
                    D3 = 462
                    D = 198
                    D2 = 440
                    Ausladung = 50  '25/60
                ElseIf Nennweite = 600 Then
                    D3 = 559
                    D = 248
                    D2 = 530
                    Ausladung = 48  '25/60
                Else
                    D3 = 559
                    D = 248
                    D2 = 530
                    Ausladung = 48  '25/60
                End If
            Else 'rechteck ohne belüftungsschlitz
                ' Without ventilation every row uses Ausladung 60 and sets A from the size. The
                ' Else row repeats the 600 values.
                If Nennweite = 300 Then
                    H3 = 243
                    D3 = 273
                    D = 158
                    A = 139      'Standfuß
                    D2 = 254
                    Ausladung = 60  '25/60
                ElseIf Nennweite = 400 Then
                    H3 = 290
                    D3 = 362
                    D = 198
                    A = 149      'Standfuß
                    D2 = 336
                    Ausladung = 60  '25/60
                ElseIf Nennweite = 500 Then
                    H3 = 290
                    D3 = 460
                    D = 198
                    A = 149      'Standfuß
                    D2 = 440
                    Ausladung = 60  '25/60
                ElseIf Nennweite = 600 Then
                    H3 = 344
                    D3 = 573
                    D = 248
                    D2 = 530
                    Ausladung = 60  '25/60
                    A = 195      'Standfuß
                Else
                    H3 = 344
                    D3 = 573
                    D = 248
                    D2 = 530
                    Ausladung = 60  '25/60
                    A = 195      'Standfuß
                End If
            End If


        Else 'rund
            ' Each round row sets Q near the size (for example 400 → 398). The Else row sets 623
            ' and otherwise copies the 600 dimensions.
            If Nennweite = 300 Then
                Q = 298  'hintere Bohrreihe
                Q3 = 290
                H3 = 250
                D = 158
                A = 139
                Ausladung = 50  '25/60
                D3 = 275
                D2 = 254
            ElseIf Nennweite = 400 Then
                Q = 398  'hintere Bohrreihe
                Q3 = 372
                H3 = 295
                D = 198
                A = 164
                Ausladung = 50  '25/60
                D3 = 364
                D2 = 336
            ElseIf Nennweite = 500 Then
                Q = 498  'hintere Bohrreihe
                Q3 = 476
                H3 = 295
                D = 198
                A = 164
                Ausladung = 50  '25/60
                D3 = 462
                D2 = 440
            ElseIf Nennweite = 600 Then
                Q = 598  'hintere Bohrreihe
                Q3 = 567
                H3 = 345
                D = 248
                A = 199
                Ausladung = 48  '25/60
                D3 = 559
                D2 = 530
            Else
                Q = 623  'hintere Bohrreihe
                Q3 = 567
                H3 = 345
                D = 248
                A = 199
                Ausladung = 48  '25/60
                D3 = 559
                D2 = 530
            End If
            ' Runs after the size table, so a ventilated round order publishes H3 200 instead of
            ' the row's height.
            If V = 1 Then 'Rund mit belüftungsschlitz
                H3 = 200
            End If
        End If

        ' Same colour rule as FD: free text only when part 05 option 01 is "P1", else the fixed
        ' 9010 string.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe3 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe3 = "RAL 9010"
        End If


        ' The key set matches FD's, so a consumer can treat both families alike.
        result.AddVariable("NS", Nennweite)
        result.AddVariable("Q3", Q3)
        result.AddVariable("H3", H3)
        result.AddVariable("D", D)
        result.AddVariable("A", A)
        result.AddVariable("C", Ausladung)
        result.AddVariable("V", V)
        result.AddVariable("L", L)
        result.AddVariable("R", T)
        result.AddVariable("Q", Q)
        result.AddVariable("D2", D2)
        result.AddVariable("M", M)
        result.AddVariable("D3", D3)

        result.AddColor("FARBE2", Farbe3.ToString)

        Return result
    End Function

End Class
