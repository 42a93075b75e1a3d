' Builds named sets of dimension and colour variables for several products from a configured order
' code, with one shared function per product. Each function reads option values or presentation
' strings from numbered parts of the order code. It maps them through fixed If/ElseIf or Select
' Case tables to dimension constants, derives a few more values by simple arithmetic, and writes
' everything into a new VdiVariableData under short names. No state is shared between the
' functions, so they can be called in any order. Where an input matches no table entry and there
' is no Else branch, the affected locals keep their initial value (zero unless set earlier) and
' are still added to the result.
Imports CYSADEX.Core.Extensions.UnitConverter
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Dimension.LinearSizeDimension

Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Maps the pair of passage sizes from part 03 options 04 and 05 to a housing dimension set,
    ''' branching first on option 04 and then on option 05. For 100 and 315, any option-05 value
    ''' other than the listed one takes the Else set. For 125 through 250, an unlisted option-05
    ''' value leaves Bk, HK, LK, LK1, LK2 and V at zero, and so does an unlisted option-04 value.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Orion_OL(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim B, V, DA, Bk, HK, HK1, LK, LK1, LK2, Lamelle As Double

        Dim B3_04 As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double) 'Durchlass H
        Dim B3_05 As Double = ordercode.GetPart("03").GetOption("05").CurrentSignature.GetValue(Of Double) 'Durchlass B

        ' Example: option 04 = 160 with option 05 = 200 gives Bk 340, HK 182, LK 403, LK1 390, LK2
        ' 167 and V 3. The same height with 250 changes LK, LK1, LK2 and V only.
        If B3_04 = 100 Then
            If B3_05 = 125 Then
                Bk = 220
                HK = 122
                LK = 325
                LK1 = 292
                LK2 = 127
                V = 2
            Else
                Bk = 220
                HK = 122
                LK = 360
                LK1 = 309
                LK2 = 145
                V = 2
            End If
        ElseIf B3_04 = 125 Then
            If B3_05 = 125 Then
                Bk = 250
                HK = 147
                LK = 360
                LK1 = 334
                LK2 = 145
                V = 2
            ElseIf B3_05 = 160 Then
                Bk = 250
                HK = 147
                LK = 360
                LK1 = 334
                LK2 = 145
                V = 2.5
            ElseIf B3_05 = 200 Then
                Bk = 250
                HK = 147
                LK = 400
                LK1 = 354
                LK2 = 165
                V = 3
            End If
        ElseIf B3_04 = 160 Then
            If B3_05 = 160 Then
                Bk = 340
                HK = 182
                LK = 403
                LK1 = 390
                LK2 = 167
                V = 2.5
            ElseIf B3_05 = 200 Then
                Bk = 340
                HK = 182
                LK = 403
                LK1 = 390
                LK2 = 167
                V = 3
            ElseIf B3_05 = 250 Then
                Bk = 340
                HK = 182
                LK = 453
                LK1 = 415
                LK2 = 192
                V = 3.5
            End If
        ElseIf B3_04 = 200 Then
            If B3_05 = 200 Then
                Bk = 380
                HK = 222
                LK = 453
                LK1 = 457
                LK2 = 190
                V = 3
            ElseIf B3_05 = 250 Then
                Bk = 380
                HK = 222
                LK = 453
                LK1 = 457
                LK2 = 190
                V = 3.5
            ElseIf B3_05 = 315 Then
                Bk = 380
                HK = 222
                LK = 515
                LK1 = 487
                LK2 = 222
                V = 4
            End If
        ElseIf B3_04 = 250 Then
            If B3_05 = 250 Then
                Bk = 390
                HK = 272
                LK = 515
                LK1 = 537
                LK2 = 222
                V = 3.5
            ElseIf B3_05 = 315 Then
                Bk = 390
                HK = 272
                LK = 515
                LK1 = 537
                LK2 = 222
                V = 4
            ElseIf B3_05 = 400 Then
                Bk = 500
                HK = 272
                LK = 600
                LK1 = 579
                LK2 = 265
                V = 4
            End If
        ElseIf B3_04 = 315 Then
            If B3_05 = 315 Then
                Bk = 500
                HK = 337
                LK = 600
                LK1 = 654
                LK2 = 255
                V = 4
            Else
                Bk = 500
                HK = 337
                LK = 600
                LK1 = 644
                LK2 = 265
                V = 4
            End If
        End If

        ' D is one less than the option-04 size and DA is two more than the option-05 size, so 160
        ' and 200 give D 159 and DA 202.
        B = B3_04 - 1
        V = V
        DA = B3_05 + 2
        ' H1 adds a fixed 106 to HK, so HK 182 gives H1 288.
        HK1 = HK + 106

        '===========================================

        Dim Farbe As String
        ' Only the "P1" presentation passes the presentation text of part 07 option 02 through.
        ' "NCS" and every other presentation fall back to the same fixed "RAL 9003" name.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
            Farbe = "RAL 9003"
        Else
            Farbe = "RAL 9003"
        End If

        ' The same colour string is registered twice: once plain as FARBE1 and once through
        ' AddColorShaded as FARBE2.
        vars.AddColor("FARBE1", Farbe.ToString)
        vars.AddColorShaded("FARBE2", Farbe.ToString)

        '===========================================

        vars.AddVariable("D", B)
        vars.AddVariable("V", V)
        vars.AddVariable("DA", DA)
        vars.AddVariable("B", Bk)
        vars.AddVariable("H", HK)
        vars.AddVariable("H1", HK1)
        vars.AddVariable("L", LK)
        vars.AddVariable("L1", LK1)
        vars.AddVariable("L2", LK2)

        Return vars

    End Function

    ''' <summary>
    ''' Unlike the OL function, the housing dimensions here depend only on option 05 of part 03, and
    ''' option 04 only feeds D. Any option-05 value other than 200, 250, 315 or 400 leaves BK, HK,
    ''' LK, LK1 and V at zero. Example: 315 gives BK 400, HK 240, LK 645, LK1 435 and V 4.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Orion_OS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim B, V, DA, BK, HK, LK, LK1 As Double

        Dim B3_04 As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double) 'Durchlass H
        Dim B3_05 As Double = ordercode.GetPart("03").GetOption("05").CurrentSignature.GetValue(Of Double) 'Durchlass B

        If B3_05 = 200 Then
            BK = 325
            HK = 175
            LK = 645
            LK1 = 386
            V = 3
        ElseIf B3_05 = 250 Then
            BK = 360
            HK = 210
            LK = 645
            LK1 = 402
            V = 3.5
        ElseIf B3_05 = 315 Then
            BK = 400
            HK = 240
            LK = 645
            LK1 = 435
            V = 4
        ElseIf B3_05 = 400 Then
            BK = 450
            HK = 290
            LK = 645
            LK1 = 392
            V = 4
        End If

        ' D and DA use the same minus-1 and plus-2 rule as in the OL function.
        B = B3_04 - 1
        V = V
        DA = B3_05 + 2

        '===========================================

        Dim Farbe As String
        ' Colour choice matches the OL function, with the part 07 option 02 text used only for
        ' "P1".
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
            Farbe = "RAL 9003"
        Else
            Farbe = "RAL 9003"
        End If

        vars.AddColor("FARBE1", Farbe.ToString)
        vars.AddColorShaded("FARBE2", Farbe.ToString)

        '===========================================

        vars.AddVariable("D", B)
        vars.AddVariable("V", V)
        vars.AddVariable("DA", DA)
        vars.AddVariable("B", BK)
        vars.AddVariable("H", HK)
        vars.AddVariable("L", LK)
        vars.AddVariable("L1", LK1)

        Return vars
    End Function

    ''' <summary>
    ''' Uses the same option-05 table as the OS function for BK, HK, LK and LK1, but emits DL
    ''' instead of V. DL is 372 for 200 and 508 for the three larger sizes, and stays 0 for any
    ''' other size.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Orion_LS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim B, DL, DA, BK, HK, LK, LK1 As Double

        Dim B3_04 As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double) 'Durchlass H
        Dim B3_05 As Double = ordercode.GetPart("03").GetOption("05").CurrentSignature.GetValue(Of Double) 'Durchlass B

        If B3_05 = 200 Then
            BK = 325
            HK = 175
            LK = 645
            LK1 = 386
            DL = 372
        ElseIf B3_05 = 250 Then
            BK = 360
            HK = 210
            LK = 645
            LK1 = 402
            DL = 508
        ElseIf B3_05 = 315 Then
            BK = 400
            HK = 240
            LK = 645
            LK1 = 435
            DL = 508
        ElseIf B3_05 = 400 Then
            BK = 450
            HK = 290
            LK = 645
            LK1 = 392
            DL = 508
        End If

        ' D and DA follow the same minus-1 and plus-2 rule as the other Orion functions.
        B = B3_04 - 1
        DA = B3_05 + 2

        '===========================================

        Dim Farbe As String
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
            Farbe = "RAL 9003"
        Else
            Farbe = "RAL 9003"
        End If

        vars.AddColor("FARBE1", Farbe.ToString)
        vars.AddColorShaded("FARBE2", Farbe.ToString)

        '===========================================

        vars.AddVariable("D", B)
        vars.AddVariable("DL", DL)
        vars.AddVariable("DA", DA)
        vars.AddVariable("B", BK)
        vars.AddVariable("H", HK)
        vars.AddVariable("L", LK)
        vars.AddVariable("L1", LK1)

        Return vars
    End Function

    ''' <summary>
    ''' Collects frame geometry from part 02 (nominal size, outer and inner spacing, count) and a
    ''' size-table row chosen by two presentations of part 01. It places YS by the side chosen in
    ''' part 03 option 05 and sets 0/1 flags for options present in parts 03 and 06. It then adds
    ''' two colours, both through AddColor.
    ''' </summary>
    Protected Friend Shared Function VARSLite_PL35(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData

        'Typ LTG = BG+GI+GA'
        Dim _4_G2 As String = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation

        Dim W As Double
        ' XA changes only in the "HA" branch below, so every other layout reports XS as 0.
        Dim N As Double = 0
        Dim YS As Double
        Dim XA As Double = 0
        Dim YS_max, YS_min As Double

        ' YS_min never changes after this and is emitted as HA. YS_max and X1_4_A_max keep these
        ' defaults (150 and 22) unless a layout branch below overrides them.
        YS = 0
        YS_min = 0 'Ys<> negativer Wert? Definition einschränken. Nicht unter 0
        YS_max = 150
        Dim X1_4_A_max As Double = 22


        Dim Bn As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        Dim LTS As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) 'Äusserer Abstand
        Dim LH As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)   'Innerer Abstand
        N = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)

        ' W is set only for nominal sizes 98, 123, 138, 158 and 198, and any other Bn emits G as
        ' 0. Each test is a separate If, but at most one can match because Bn holds a single
        ' value.
        If Bn = 98 Then
            W = 50
        End If

        If Bn = 123 Then
            W = 48
        End If

        If Bn = 138 Then
            W = 42
        End If

        If Bn = 158 Then
            W = 50
        End If

        If Bn = 198 Then
            W = 50
        End If

        ' EA, EP, ME and DL are Integer flags that end up as 0 or 1.
        Dim EA, EP, [ME], DL As Integer


        Dim i_31 As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        ' "EA" sets both flags, "EP" sets only EP, and empty clears both. Any other presentation
        ' leaves both at their default 0.
        If i_31 = "" Then
            EP = 0
            EA = 0
        ElseIf i_31 = "EP" Then
            EP = 1
            EA = 0
        ElseIf i_31 = "EA" Then
            EP = 1
            EA = 1
        End If

        Dim _2_D As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        Dim _1_D As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim X2_2 As Double

        ' For "HS", the row from part 01 option 01 sets X2_2, YS_max and X1_4_A_max together. For
        ' "VS", only X2_2 and X1_4_A_max change, so YS_max stays at 150. Example: "HS" with row
        ' "3" gives X2_2 176, YS_max 197.5 and A 75.6.
        If _2_D = "HS" Then
            If _1_D = "1" Then
                X2_2 = 100
                YS_max = 150
                X1_4_A_max = 22
            ElseIf _1_D = "2" Then
                X2_2 = 138
                YS_max = 180
                X1_4_A_max = 48.8
            ElseIf _1_D = "3" Then
                X2_2 = 176
                YS_max = 197.5
                X1_4_A_max = 75.6
            ElseIf _1_D = "4" Then
                X2_2 = 214
                YS_max = 230
                X1_4_A_max = 102.4
            End If
        ElseIf _2_D = "VS" Then
            If _1_D = "1" Then
                X2_2 = 138
                X1_4_A_max = 22
            ElseIf _1_D = "2" Then
                X2_2 = 160
                X1_4_A_max = 48.8
            ElseIf _1_D = "3" Then
                X2_2 = 176
                X1_4_A_max = 75.6
            ElseIf _1_D = "4" Then
                X2_2 = 214
                X1_4_A_max = 102.4
            End If
        End If

        ' "HA" is tested in a separate If after the HS/VS chain; it leaves X1_4_A_max at 22 and
        ' derives XA from X2_2. Its offsets 11, 24.4, 37.8 and 51.2 are half of the A values in
        ' the HS/VS rows. Example: row "2" gives X2_2 138 and XA = -138/2 + 24.4 = -44.6.
        If _2_D = "HA" Then
            If _1_D = "1" Then
                X2_2 = 100
                XA = -X2_2 / 2 + 11
                YS_max = 150
            ElseIf _1_D = "2" Then
                X2_2 = 138
                XA = -X2_2 / 2 + 24.4
                YS_max = 180
            ElseIf _1_D = "3" Then
                X2_2 = 176
                XA = -X2_2 / 2 + 37.8
                YS_max = 197.5
            ElseIf _1_D = "4" Then
                X2_2 = 214
                XA = -X2_2 / 2 + 51.2
                YS_max = 230
            End If
        End If

        ' YS is half the difference between the outer and inner spacing, negative for "RI" and
        ' positive for "LE". For example, LS 600 and LK 400 give YS -100 or 100, and any other
        ' presentation keeps YS at 0.
        If ordercode.GetPart("03").GetOption("05").CurrentSignature.Presentation = "RI" Then
            YS = -(LTS - LH) / 2
        ElseIf ordercode.GetPart("03").GetOption("05").CurrentSignature.Presentation = "LE" Then
            YS = (LTS - LH) / 2
        End If

        ' ME and DL each become 1 whenever the matching part 03 option has a non-empty
        ' presentation, whatever its text.
        [ME] = 1
        If ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "" Then
            [ME] = 0
        End If


        DL = 1
        If ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation = "" Then
            DL = 0
        End If

        '===========================================

        Dim ColorFrame As String
        ' Frame colour maps "W" and "G" to fixed RAL names and anything else, including empty, to
        ' "RAL 9005".
        If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "W" Then
            ColorFrame = "RAL 9010"
        ElseIf ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "G" Then
            ColorFrame = "RAL 9006"
        Else
            ColorFrame = "RAL 9005"
        End If


        Dim ColorGrid As String
        ' Grid colour uses the part 07 option 02 text for "P1" and otherwise falls back to
        ' "Aluminiummatt".
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ColorGrid = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        Else
            ColorGrid = "Aluminiummatt"
        End If

        ' Unlike the Orion functions, both colours go through AddColor, so no shaded colour is
        ' registered here.
        vars.AddColor("FARBE1", ColorFrame.ToString)
        vars.AddColor("FARBE2", ColorGrid.ToString)

        '===========================================

        vars.AddVariable("BK", X2_2)
        vars.AddVariable("D", Bn)
        vars.AddVariable("G", W)
        vars.AddVariable("HA", YS_min)
        vars.AddVariable("HK", YS_max)
        vars.AddVariable("LK", LH)
        vars.AddVariable("LS", LTS)
        vars.AddVariable("Y", N)
        vars.AddVariable("YS", YS)
        vars.AddVariable("XS", XA)
        vars.AddVariable("EA", EA)
        vars.AddVariable("EP", EP)
        vars.AddVariable("ME", [ME])
        vars.AddVariable("DL", DL)
        vars.AddVariable("A", X1_4_A_max)         'Abmessung Lamelle

        Return vars
    End Function

    ''' <summary>
    ''' Reads width and height from part 03 and turns the height into a C value. It turns the part
    ''' 01 presentation into RECHTS/LINKS flags and maps two codes from part 04 into offsets A1 and
    ''' A2.
    ''' </summary>
    Protected Friend Shared Function VARSLite_EKJZ(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim B, CC, H, A1, A2 As Double

        Dim _2_Lamelle1 As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim _2_Lamelle2 As String = ordercode.GetPart("04").GetOption("02").CurrentSignature.Presentation

        B = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)


        Dim RECHTS, LINKS As Integer

        RECHTS = 0
        LINKS = 0

        ' C has fixed values only at and above 1430: below 1430 it is 0, exactly 1430 gives 550,
        ' exactly 1630 gives 700 and above 1630 gives 800. A height strictly between 1430 and 1630
        ' matches no branch and leaves C at 0.
        If H < 1430 Then
            CC = 0
        ElseIf H = 1430 Then
            CC = 550
        ElseIf H = 1630 Then
            CC = 700
        ElseIf H > 1630 Then
            CC = 800
        End If

        ' At most one of RECHTS and LINKS is 1; any presentation other than "R" or "L" leaves both
        ' at 0.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
            RECHTS = 1
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "L" Then
            LINKS = 1
        End If

        ' Both code tables end in an Else, so every code yields a value, and unknown codes give 21
        ' and 271. For the same code, A2 is always A1 plus 250; for example, "B" gives 5.5 and
        ' 255.5.
        If _2_Lamelle1 = "0" Or _2_Lamelle1 = "" Then
            A1 = 0
        ElseIf _2_Lamelle1 = "A" Then
            A1 = 5
        ElseIf _2_Lamelle1 = "B" Then
            A1 = 5.5
        ElseIf _2_Lamelle1 = "C" Or _2_Lamelle1 = "D" Or _2_Lamelle1 = "E" Then
            A1 = 35
        ElseIf _2_Lamelle1 = "F" Then
            A1 = 40
        Else
            A1 = 21
        End If

        If _2_Lamelle2 = "0" Or _2_Lamelle2 = "" Then
            A2 = 250
        ElseIf _2_Lamelle2 = "A" Then
            A2 = 255
        ElseIf _2_Lamelle2 = "B" Then
            A2 = 255.5
        ElseIf _2_Lamelle2 = "C" Or _2_Lamelle2 = "D" Or _2_Lamelle2 = "E" Then
            A2 = 285
        ElseIf _2_Lamelle2 = "F" Then
            A2 = 290
        Else
            A2 = 271
        End If

        vars.AddVariable("B", B)
        vars.AddVariable("C", CC)
        vars.AddVariable("H", H)
        vars.AddVariable("A1", A1)
        vars.AddVariable("A2", A2)
        vars.AddVariable("RECHTS", RECHTS)
        vars.AddVariable("LINKS", LINKS)

        Return vars
    End Function

    ''' <summary>
    ''' Maps a size string from part 02 option 01 to four box dimensions and derives three more from
    ''' them. It creates the VdiVariableData only after computing and adds no colours.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim L, LL, B, LTS, HZ, RZ, G As Double
        'G = b2 der dose

        Dim G2_5 As String = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        Dim tmp As Boolean = True
        ' Select Case on True runs the first Case whose comparison is True, so this acts as an
        ' If/ElseIf chain on G2_5. A string outside the six listed sizes leaves G, HZ, LTS and RZ
        ' at zero.
        Select Case tmp
            Case (G2_5 = "125")
                G = 198
                HZ = 236
                LTS = 806
                RZ = 152

            Case (G2_5 = "160")
                G = 308
                HZ = 236
                LTS = 806
                RZ = 152

            Case (G2_5 = "200")
                G = 458
                HZ = 281
                LTS = 956
                RZ = 210

            Case (G2_5 = "250")
                G = 598
                HZ = 311
                LTS = 956
                RZ = 201

            Case (G2_5 = "315")
                G = 798
                HZ = 361
                LTS = 1056
                RZ = 252

            Case (G2_5 = "400")
                G = 898
                HZ = 446
                LTS = 1306
                RZ = 354

        End Select

        ' Derived sizes add fixed allowances: F = G + 34, BZ = G + 102 and E = RZ + 34. So "200"
        ' gives F 492, BZ 560 and E 244, and an unmatched size gives 34, 102 and 34.
        L = G + 34
        LL = G + 102
        B = RZ + 34

        Dim vars As New VdiVariableData
        vars.AddVariable("BZ", LL)
        vars.AddVariable("E", B)
        vars.AddVariable("F", L)
        vars.AddVariable("G", G)
        vars.AddVariable("HZ", HZ)
        vars.AddVariable("LTS", LTS)
        vars.AddVariable("RZ", RZ)

        Return vars
    End Function

    ''' <summary>
    ''' Width and height from part 02 each give two offset sizes (+35 and +60), while L is fixed at
    ''' 1500 and LL at 1000. The width then selects the K, KL and KR flags and the count N.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TX(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim B2_2_B, B2_2_H, B2_2_L, B2_2_B1, B2_2_B2, B2_2_H1, B2_2_H2, N_N, LL As Double
        Dim K, KL, KR As Integer


        B2_2_B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) 'bzw.B2_5
        B2_2_H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) 'bzw.B2_5

        B2_2_B1 = B2_2_B + 35
        B2_2_B2 = B2_2_B + 60
        B2_2_H1 = B2_2_H + 35
        B2_2_H2 = B2_2_H + 60

        B2_2_L = 1500

        LL = 1000
        N_N = 0

        ' K, KL and KR start at 1 and are cleared for particular widths: 100 clears K and KR, 200
        ' clears only K, and 300, 500, 700 and 900 clear KL.
        K = 1
        KL = 1
        KR = 1

        ' N is 1 for widths 500 and 600, 2 for 700 and 800, and 3 for 900 and 1000. Any width not
        ' listed, such as 400, keeps all three flags at 1 and N at 0.
        If B2_2_B = 100 Then
            K = 0
            KR = 0

        ElseIf B2_2_B = 200 Then
            K = 0

        ElseIf B2_2_B = 300 Then
            KL = 0

        ElseIf B2_2_B = 500 Then
            KL = 0
            N_N = 1

        ElseIf B2_2_B = 600 Then
            N_N = 1

        ElseIf B2_2_B = 700 Then
            KL = 0
            N_N = 2

        ElseIf B2_2_B = 800 Then
            N_N = 2

        ElseIf B2_2_B = 900 Then
            KL = 0
            N_N = 3

        ElseIf B2_2_B = 1000 Then
            N_N = 3
        End If


        vars.AddVariable("B", B2_2_B)
        vars.AddVariable("H", B2_2_H)
        vars.AddVariable("L", B2_2_L)
        vars.AddVariable("B1", B2_2_B1)
        vars.AddVariable("B2", B2_2_B2)
        vars.AddVariable("H1", B2_2_H1)
        vars.AddVariable("H2", B2_2_H2)
        vars.AddVariable("N", N_N)
        vars.AddVariable("LL", LL)
        vars.AddVariable("K", K)
        vars.AddVariable("KL", KL)
        vars.AddVariable("KR", KR)

        Return vars
    End Function

    ''' <summary>
    ''' Splits the length L from part 09 into up to three positions A, B and C with matching 0/1
    ''' flags, chosen by the range L falls in.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TRS_K(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim L, H, A, B, C As Double

        Dim A1, B1, C1 As Integer

        A = 0
        B = 0
        C = 0

        A1 = 0
        B1 = 0
        C1 = 0

        L = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double) 'Bezeichnung? Optionen
        H = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' In 225–524 there is one position at L - 63. In 525–825 there are two, A halfway and B at
        ' L - 63. In 826–1225 there are three, at one, two and three times L/3 - 21. Example: L
        ' 900 gives A 279, B 558 and C 837. Outside 225–1225, and for values between ranges such
        ' as 524.5, all positions and flags stay 0.
        If L >= 225 And L <= 524 Then
            A = L - 63
            A1 = 1
        ElseIf L >= 525 And L <= 825 Then
            A = (L - 63) / 2
            B = L - 63
            A1 = 1
            B1 = 1
        ElseIf L >= 826 And L <= 1225 Then
            A = L / 3 - 21
            B = 2 * (L / 3 - 21)
            C = 3 * (L / 3 - 21)
            A1 = 1
            B1 = 1
            C1 = 1
        End If

        Dim Farbe As String
        ' The colour from part 12 uses option 02's presentation for "P1" and "ZINKMATT" otherwise;
        ' only FARBE1 is set.
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe = "ZINKMATT"
        End If

        vars.AddColor("FARBE1", Farbe.ToString)

        vars.AddVariable("L", L)
        vars.AddVariable("H", H)
        vars.AddVariable("A", A)
        vars.AddVariable("B", B)
        vars.AddVariable("C", C)
        vars.AddVariable("AL", A1)
        vars.AddVariable("BL", B1)
        vars.AddVariable("CL", C1)

        Return vars
    End Function

    ''' <summary>
    ''' Emits L and H from part 09 and picks T from the height.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TRS_R(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim L, H, T As Double

        L = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' Height 75 gives 37, 125 gives 41 and 225 gives 52; any other height emits T as 0.
        If H = 75 Then
            T = 37
        ElseIf H = 125 Then
            T = 41
        ElseIf H = 225 Then
            T = 52
        End If

        Dim Farbe As String
        ' Colour follows the same rule as the TRS_K function.
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe = "ZINKMATT"
        End If

        vars.AddColor("FARBE1", Farbe.ToString)

        vars.AddVariable("L", L)
        vars.AddVariable("H", H)
        vars.AddVariable("T", T)

        Return vars
    End Function

    ''' <summary>
    ''' Reads length, size and KL from part 02, maps the size to H and HS and a part 01 variant to
    ''' XA and LA, sets three flags from a part 04 code, and sets AH when KL exceeds 2099.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DID_F(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim B2_2, HS, H, B2_5, XA, LA, KL As Double
        Dim WAMax As Integer = 0
        Dim WAG As Integer = 0
        Dim WAG1 As Integer = 0
        Dim AH As Integer = 0

        ' XA 12 and LA 49 are kept for an empty or unknown part 01 option 05 presentation; the
        ' empty branch sets the same pair again.
        XA = 12
        LA = 49
        B2_2 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        B2_5 = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        KL = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)

        ' For the four listed sizes, H is the size plus 98 and HS is half the size plus 85.5; for
        ' example, 158 gives H 256 and HS 164.5. Any other size leaves H and HS at 0.
        If B2_5 = 123 Then
            H = 221
            HS = 147
        End If

        If B2_5 = 158 Then
            H = 256
            HS = 164.5
        End If
        If B2_5 = 198 Then
            H = 296
            HS = 184.5
        End If
        If B2_5 = 248 Then
            H = 346
            HS = 209.5
        End If

        Dim B1_5 As String = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation
        If B1_5 = "" Then
            XA = 12
            LA = 49
        ElseIf B1_5 = "A1" Then
            XA = 20.95
            LA = 67
        ElseIf B1_5 = "A2" Then
            XA = 19.17
            LA = 69
        End If

        Dim _4_W As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        ' At most one of the A, B and C outputs is 1, chosen by code "A", "B" or "C". An empty or
        ' any other code leaves all three at 0.
        If _4_W = "" Then
            WAMax = 0
            WAG = 0
            WAG1 = 0
        ElseIf _4_W = "A" Then
            WAMax = 1
            WAG = 0
            WAG1 = 0
        ElseIf _4_W = "B" Then
            WAMax = 0
            WAG = 1
            WAG1 = 0
        ElseIf _4_W = "C" Then
            WAMax = 0
            WAG = 0
            WAG1 = 1
        End If

        ' Reads the same option already held in KL, so AH is 1 only when KL is strictly greater
        ' than 2099.
        If ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double) > 2099 Then
            AH = 1
        End If
        Dim falgel As String
        ' P1 takes the presentation of option 02, and any other colour code gives RAL 9010.
        If ordercode.GetPart("09").GetOption("01").CurrentSignature.Presentation = "" Then
            falgel = "RAL 9010"
        ElseIf ordercode.GetPart("09").GetOption("01").CurrentSignature.Presentation = "P1" Then
            falgel = ordercode.GetPart("09").GetOption("02").CurrentSignature.Presentation
        Else
            falgel = "RAL 9010"
        End If

        Dim falgel_shaded As String
        ' falgel_shaded holds the same text as falgel, so FARBE1 and FARBE2 carry one colour name,
        ' the second registered through AddColorShaded.
        falgel_shaded = falgel

        vars.AddColor("FARBE1", falgel.ToString)
        vars.AddColorShaded("FARBE2", falgel_shaded.ToString)

        ' Output names differ from locals: L carries the part 02 option 02 value, D the size, DA
        ' carries XA, and A, B and C carry the three part 04 flags.
        vars.AddVariable("L", B2_2)
        vars.AddVariable("D", B2_5)
        vars.AddVariable("HS", HS)
        vars.AddVariable("H", H)
        vars.AddVariable("DA", XA)
        vars.AddVariable("AH", AH)
        vars.AddVariable("LA", LA)

        vars.AddVariable("A", WAMax)
        vars.AddVariable("B", WAG)
        vars.AddVariable("C", WAG1)

        vars.AddVariable("KL", KL)

        Return vars
    End Function
End Class
