' Each shared function turns the selected options of an order code, looked up by part and option
' keys, into the dimensions, flags and color names for one drawing, and returns them in a new
' VdiVariableData. Most dimensions come from fixed lookup tables keyed on a size selection, and a
' few are derived from those by simple arithmetic. The functions share no state, so they can be
' called in any order and each result stands alone. For most variants the color follows one
' pattern: when option 01 of the color part reads "P1", the presentation of option 02 is passed
' through; otherwise a fixed default name is used. A size that matches no table branch leaves the
' affected values at zero, and VARSLite_EKJZ returns Nothing instead of a variable set for one
' selection.
Imports CYSADEX.Core.Model.IOC
Partial Public Class VDILite_Vars

#Region "Varsets"

    ''' <summary>
    ''' The clear width (part 03, option 04) picks the outer branch and the clear height (option 05)
    ''' the inner one. For example, width 160 and height 200 give B 340, V 182, L 403, L1 390, L2
    ''' 167 and thickness 3, and then D 159, DA 202 and H1 288.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Orion_OL(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim varset As New VdiVariableData()

        'Kleine Zeichnung
        '------------------------------------------------------------------------------------------

        Dim lichteBreite As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double)()
        Dim lichteHoehe As Double = ordercode.GetPart("03").GetOption("05").CurrentSignature.GetValue(Of Double)()

        Dim B As Double
        Dim V As Double
        Dim L As Double
        Dim L1 As Double
        Dim L2 As Double
        Dim DIM_TRA_THICKNESS As Double

        ' Only widths 100 and 315 have an Else that catches any other height. The other widths
        ' compare exact heights, so an unlisted height, or an unlisted width, leaves B, V, L, L1,
        ' L2 and the thickness at their Double default of 0.
        If lichteBreite = 100 Then
            If lichteHoehe = 125 Then
                B = 220
                V = 122
                L = 325
                L1 = 292
                L2 = 127
                DIM_TRA_THICKNESS = 2
            Else
                B = 220
                V = 122
                L = 360
                L1 = 309
                L2 = 145
                DIM_TRA_THICKNESS = 2
            End If
        ElseIf lichteBreite = 125 Then
            If lichteHoehe = 125 Then
                B = 250
                V = 147
                L = 360
                L1 = 334
                L2 = 145
                DIM_TRA_THICKNESS = 2
            ElseIf lichteHoehe = 160 Then
                B = 250
                V = 147
                L = 360
                L1 = 334
                L2 = 145
                DIM_TRA_THICKNESS = 2.5
            ElseIf lichteHoehe = 200 Then
                B = 250
                V = 147
                L = 400
                L1 = 354
                L2 = 165
                DIM_TRA_THICKNESS = 3
            End If
        ElseIf lichteBreite = 160 Then
            If lichteHoehe = 160 Then
                B = 340
                V = 182
                L = 403
                L1 = 390
                L2 = 167
                DIM_TRA_THICKNESS = 2.5
            ElseIf lichteHoehe = 200 Then
                B = 340
                V = 182
                L = 403
                L1 = 390
                L2 = 167
                DIM_TRA_THICKNESS = 3
            ElseIf lichteHoehe = 250 Then
                B = 340
                V = 182
                L = 453
                L1 = 415
                L2 = 192
                DIM_TRA_THICKNESS = 3.5
            End If
        ElseIf lichteBreite = 200 Then
            If lichteHoehe = 200 Then
                B = 380
                V = 222
                L = 453
                L1 = 457
                L2 = 190
                DIM_TRA_THICKNESS = 3
            ElseIf lichteHoehe = 250 Then
                B = 380
                V = 222
                L = 453
                L1 = 457
                L2 = 190
                DIM_TRA_THICKNESS = 3.5
            ElseIf lichteHoehe = 315 Then
                B = 380
                V = 222
                L = 515
                L1 = 487
                L2 = 222
                DIM_TRA_THICKNESS = 4
            End If
        ElseIf lichteBreite = 250 Then
            If lichteHoehe = 250 Then
                B = 390
                V = 272
                L = 515
                L1 = 537
                L2 = 222
                DIM_TRA_THICKNESS = 3.5
            ElseIf lichteHoehe = 315 Then
                B = 390
                V = 272
                L = 515
                L1 = 537
                L2 = 222
                DIM_TRA_THICKNESS = 4
            ElseIf lichteHoehe = 400 Then
                B = 500
                V = 272
                L = 600
                L1 = 579
                L2 = 265
                DIM_TRA_THICKNESS = 4
            End If
        ElseIf lichteBreite = 315 Then
            If lichteHoehe = 315 Then
                B = 500
                V = 337
                L = 600
                L1 = 654
                L2 = 255
                DIM_TRA_THICKNESS = 4
            Else
                B = 500
                V = 337
                L = 600
                L1 = 644
                L2 = 265
                DIM_TRA_THICKNESS = 4
            End If
        End If

        ' These values are derived after the table because H1 depends on the looked-up V. For
        ' example, width 125 and height 160 give D 124, DA 162 and H1 253.
        Dim D As Double = lichteBreite - 1
        Dim DA As Double = lichteHoehe + 2
        Dim H1 As Double = V + 106


        '------------------------------------------------------------------------------------------

        'Farben

        Dim FARBE1 As String

        ' Only the "P1" selection passes through the color given in option 02. Any other
        ' selection, including "NCS", ends up with the same fixed default name.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        Else
            If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
                FARBE1 = "RAL 9003"
            Else
                FARBE1 = "RAL 9003"
            End If


        End If

        varset.AddColor("FARBE1", FARBE1.ToString())
        ' The same color name is added a second time as a shaded color under FARBE2, so both
        ' entries always carry one value.
        varset.AddColorShaded("FARBE2", FARBE1.ToString())

        varset.AddVariable("D", D)
        ' The thickness is published under the key "V", and the table's V is published under "H".
        ' The drawing reads these key names, so changing a key changes what the drawing receives.
        varset.AddVariable("V", DIM_TRA_THICKNESS)
        varset.AddVariable("DA", DA)
        varset.AddVariable("B", B)
        varset.AddVariable("H", V)
        varset.AddVariable("H1", H1)
        varset.AddVariable("L", L)
        varset.AddVariable("L1", L1)
        varset.AddVariable("L2", L2)

        Return varset
    End Function

    ''' <summary>
    ''' Only the clear height selects a table row; the clear width is used just to derive D. For
    ''' example, height 315 and width 250 give B 400, V 240, L 645, L1 435, thickness 3.5 rising to
    ''' 4, D 249 and DA 317.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Orion_OS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim varset As New VdiVariableData()

        'Kleine Zeichnung
        '------------------------------------------------------------------------------------------

        Dim lichteBreite As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double)()
        Dim lichteHoehe As Double = ordercode.GetPart("03").GetOption("05").CurrentSignature.GetValue(Of Double)()

        Dim B As Double
        Dim V As Double
        Dim L As Double
        Dim L1 As Double
        Dim DIM_TRA_THICKNESS As Double

        ' L is 645 in every row. A height other than 200, 250, 315 or 400 leaves B, V, L, L1 and
        ' the thickness at 0.
        If lichteHoehe = 200 Then
            B = 325
            V = 175
            L = 645
            L1 = 386
            DIM_TRA_THICKNESS = 3
        ElseIf lichteHoehe = 250 Then
            B = 360
            V = 210
            L = 645
            L1 = 402
            DIM_TRA_THICKNESS = 3.5
        ElseIf lichteHoehe = 315 Then
            B = 400
            V = 240
            L = 645
            L1 = 435
            DIM_TRA_THICKNESS = 4
        ElseIf lichteHoehe = 400 Then
            B = 450
            V = 290
            L = 645
            L1 = 392
            DIM_TRA_THICKNESS = 4
        End If

        Dim D As Double = lichteBreite - 1
        Dim DA As Double = lichteHoehe + 2

        '------------------------------------------------------------------------------------------

        'Farben

        Dim FARBE1 As String

        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        Else
            If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
                FARBE1 = "RAL 9003"
            Else
                FARBE1 = "RAL 9003"
            End If


        End If

        varset.AddColor("FARBE1", FARBE1.ToString())
        varset.AddColorShaded("FARBE2", FARBE1.ToString())

        varset.AddVariable("D", D)
        ' The key mapping matches VARSLite_Orion_OL: the thickness goes out as "V" and the table's
        ' V as "H". This variant adds no H1 or L2.
        varset.AddVariable("V", DIM_TRA_THICKNESS)
        varset.AddVariable("DA", DA)
        varset.AddVariable("B", B)
        varset.AddVariable("H", V)
        varset.AddVariable("L", L)
        varset.AddVariable("L1", L1)
        Return varset
    End Function

    ''' <summary>
    ''' The B, V, L and L1 rows are the same as in VARSLite_Orion_OS for each height. In place of a
    ''' thickness, each row sets DL, which is 372 for height 200 and 508 for the other three listed
    ''' heights.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Orion_LS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim varset As New VdiVariableData()

        'Kleine Zeichnung
        '------------------------------------------------------------------------------------------

        Dim lichteBreite As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double)()
        Dim lichteHoehe As Double = ordercode.GetPart("03").GetOption("05").CurrentSignature.GetValue(Of Double)()

        Dim B As Double
        Dim V As Double
        Dim L As Double
        Dim L1 As Double
        Dim DL As Double

        If lichteHoehe = 200 Then
            B = 325
            V = 175
            L = 645
            L1 = 386
            DL = 372
        ElseIf lichteHoehe = 250 Then
            B = 360
            V = 210
            L = 645
            L1 = 402
            DL = 508
        ElseIf lichteHoehe = 315 Then
            B = 400
            V = 240
            L = 645
            L1 = 435
            DL = 508
        ElseIf lichteHoehe = 400 Then
            B = 450
            V = 290
            L = 645
            L1 = 392
            DL = 508
        End If

        Dim D As Double = lichteBreite - 1
        Dim DA As Double = lichteHoehe + 2

        '------------------------------------------------------------------------------------------

        'Farben

        Dim FARBE1 As String

        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        Else
            If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
                FARBE1 = "RAL 9003"
            Else
                FARBE1 = "RAL 9003"
            End If


        End If

        varset.AddColor("FARBE1", FARBE1.ToString())
        varset.AddColorShaded("FARBE2", FARBE1.ToString())

        varset.AddVariable("D", D)
        ' DL takes the slot that the other Orion variants use for the thickness key "V". The
        ' table's V is still published as "H".
        varset.AddVariable("DL", DL)
        varset.AddVariable("DA", DA)
        varset.AddVariable("B", B)
        varset.AddVariable("H", V)
        varset.AddVariable("L", L)
        varset.AddVariable("L1", L1)

        Return varset
    End Function

    ''' <summary>
    ''' The count selection (part 01, option 01) and the kind selection (option 04) pick BK, HK and
    ''' MS. Part 02 supplies the lengths and D, and other parts supply flags, the edge option and
    ''' the two colors.
    ''' </summary>
    Protected Friend Shared Function VARSLite_PL35(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim varset As New VdiVariableData()


        Dim BK As Double
        Dim MS As Double

        Dim add As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim art As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation

        Dim Y As Double = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)

        Dim Blende As String = ordercode.GetPart("03").GetOption("05").CurrentSignature.Presentation

        Dim dicht1 As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        Dim glass As String = ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation

        ' LS, LK and D are read only when their presentation is non-empty. Otherwise they stay 0,
        ' which also makes G fall back to 50 and YS to 0 when only one side is given.
        Dim LS As Double = 0
        If ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation <> "" Then
            LS = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        End If

        Dim LK As Double = 0
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation <> "" Then
            LK = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        End If

        Dim D As Double = 0
        If ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation <> "" Then
            D = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        End If

        Dim RAND As Double = 0
        ' RAND is 1.5 only for the edge option "B00" and 0 for anything else.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "B00" Then
            RAND = 1.5
        End If

        ' G defaults to 50 and is lowered only for the two exact D values 123 and 138.
        Dim G As Double = 50
        If D = 123 Then
            G = 48
        ElseIf D = 138 Then
            G = 42
        End If

        Dim EA As Integer = 0
        Dim EP As Integer = 0

        ' "EA" sets both flags, while "EP" sets only EP. Any other seal selection leaves both
        ' flags at 0.
        If dicht1 = "EP" Then
            EP = 1
        ElseIf dicht1 = "EA" Then
            EP = 1
            EA = 1
        End If

        ' HK starts at 150, and the "VS" branch never changes it, so for "VS" HK is always 150. If
        ' the count selection is not "1" to "4", BK and MS stay 0, and the subtraction below then
        ' makes MS -14.
        Dim HK As Double = 150
        If art = "VS" Then
            If add = "1" Then
                BK = 138
                MS = 35
            ElseIf add = "2" Then
                BK = 160
                MS = 62
            ElseIf add = "3" Then
                BK = 176
                MS = 89
            ElseIf add = "4" Then
                BK = 214
                MS = 116
            End If
        Else
            If add = "1" Then
                BK = 100
                HK = 150
                MS = 35
            ElseIf add = "2" Then
                BK = 138
                HK = 180
                MS = 62
            ElseIf add = "3" Then
                BK = 176
                HK = 197.5
                MS = 89
            ElseIf add = "4" Then
                BK = 214
                HK = 230
                MS = 116
            End If
        End If
        ' The 14 is taken off after the table, so the reduced MS is the one used for XS and the
        ' one exported. For example, count "2" gives 62 - 14 = 48.
        MS = MS - 14

        Dim XS As Double = 1
        If art = "HA" Then
            ' With count "2" and a non-"VS" kind, BK is 138 and MS is 48, so XS = -(138 - 48) / 2
            ' = -45. For every kind other than "HA", XS stays 1.
            XS = -(BK - MS) / 2
        End If
        Dim YS As Double = 0
        ' YS is half the difference between LS and LK, negative for "RI" and positive for "LE". It
        ' must be computed before LK is reduced by 5 below. For example, LS 300, LK 200 and "RI"
        ' give -50.
        If Blende = "RI" Then
            YS = -(LS - LK) / 2
        ElseIf Blende = "LE" Then
            YS = (LS - LK) / 2
        End If

        ' This step runs after YS on purpose. The exported LK is therefore 5 less than the
        ' selected value, while YS uses the unreduced value.
        LK = LK - 5

        ' ME and DL are presence flags: each is 1 when its option has any presentation and 0 when
        ' that presentation is empty.
        Dim [ME] As Integer = 1
        If ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "" Then
            [ME] = 0
        End If
        Dim DL As Integer = 1
        If ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation = "" Then
            DL = 0
        End If

        Dim FARBE2 As String
        ' The frame color passes through option 02 only for "P1"; otherwise it is "Aluminiummatt".
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE2 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE2 = "Aluminiummatt"
        End If

        Dim FARBE1 As String
        ' The glass selection picks one of three fixed color names: "W", "G", or any other value,
        ' including an empty one.
        If glass = "W" Then
            FARBE1 = "RAL 9010"
        ElseIf glass = "G" Then
            FARBE1 = "RAL 9006"
        Else
            FARBE1 = "RAL 9005"
        End If

        varset.AddColor("FARBE1", FARBE1.ToString())
        varset.AddColor("FARBE2", FARBE2.ToString())
        varset.AddVariable("BK", BK)
        varset.AddVariable("D", D)
        varset.AddVariable("G", G)
        varset.AddVariable("HK", HK)
        varset.AddVariable("LK", LK)
        varset.AddVariable("LS", LS)
        varset.AddVariable("Y", Y)
        varset.AddVariable("YS", YS)
        varset.AddVariable("XS", XS)
        varset.AddVariable("EA", EA)
        varset.AddVariable("EP", EP)
        varset.AddVariable("ME", [ME])
        varset.AddVariable("DL", DL)
        varset.AddVariable("RAND", RAND)
        varset.AddVariable("MS", MS)

        Return varset
    End Function

    ''' <summary>
    ''' Both part 04 presentations are read before the check below. The side selection "S" returns
    ''' Nothing rather than a variable set, so callers must handle a missing result.
    ''' </summary>
    Protected Friend Shared Function VARSLite_EKJZ(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim varset As New VdiVariableData()

        Dim A3 As String
        Dim A22 As String

        A3 = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        A22 = ordercode.GetPart("04").GetOption("02").CurrentSignature.Presentation

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "S" Then
            Return Nothing
        End If

        Dim x As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim Y As Double = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()



        'Vars 
        Dim r As Integer = 0
        Dim E As Integer = 0
        Dim C As Double

        ' C follows the height Y: below 1430 it is 0, exactly 1430 gives 550, exactly 1630 gives
        ' 700, and above 1630 gives 800. Heights strictly between 1430 and 1630 match no branch,
        ' so C keeps its default of 0.
        If Y < 1430 Then
            C = 0
        ElseIf Y = 1430 Then
            C = 550
        ElseIf Y = 1630 Then
            C = 700
        ElseIf Y > 1630 Then
            C = 800
        End If

        ' "R" sets RECHTS and "L" sets LINKS. Any other side selection leaves both flags at 0.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
            r = 1
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "L" Then
            E = 1
        End If

        Dim A1 As Double

        ' Both "0" and an empty selection give 0. Any non-empty code not listed here falls to 21.
        If A3 = "0" Or A3 = "" Then
            A1 = 0
        ElseIf A3 = "A" Then
            A1 = 5
        ElseIf A3 = "B" Then
            A1 = 5.5
        ElseIf A3 = "C" Or A3 = "D" Or A3 = "E" Then
            A1 = 35
        ElseIf A3 = "F" Then
            A1 = 40
        Else
            A1 = 21
        End If

        Dim A2 As Double

        ' A2 is the A1 table shifted by 250 for each code. For example, "B" gives 5.5 for A1 and
        ' 255.5 for A2, and an unlisted code gives 21 and 271.
        If A22 = "0" Or A22 = "" Then
            A2 = 250
        ElseIf A22 = "A" Then
            A2 = 255
        ElseIf A22 = "B" Then
            A2 = 255.5
        ElseIf A22 = "C" Or A22 = "D" Or A22 = "E" Then
            A2 = 285
        ElseIf A22 = "F" Then
            A2 = 290
        Else
            A2 = 271
        End If

        ' The width x is exported as "B" and the height Y as "H". RECHTS and LINKS carry the side
        ' flags as 0 or 1.
        varset.AddVariable("B", x)
        varset.AddVariable("C", C)
        varset.AddVariable("H", Y)
        varset.AddVariable("A1", A1)
        varset.AddVariable("A2", A2)
        varset.AddVariable("RECHTS", r)
        varset.AddVariable("LINKS", E)

        Return varset
    End Function

    ''' <summary>
    ''' The width is compared as presentation text, not as a number. Any text not listed keeps the
    ''' starting values B 198, L 806, H3 236, HI 152 and R 178, and "160" changes only B.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim varset As New VdiVariableData()

        'Kleine Zeichnung

        Dim breite As String = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation


        Dim B As Double = 198
        Dim L As Double = 806
        Dim H3 As Double = 236

        Dim HI As Double = 152
        Dim R As Double = 178

        If breite = "160" Then
            B = 308
        ElseIf breite = "200" Then
            B = 458
            L = 956

            H3 = 281

            HI = 210
            R = 395
        ElseIf breite = "250" Then
            B = 598
            L = 956

            H3 = 311

            HI = 201
            R = 395
        ElseIf breite = "315" Then
            B = 798
            H3 = 361

            L = 1056

            HI = 252
            R = 494
        ElseIf breite = "400" Then
            B = 898
            H3 = 446

            L = 1306

            HI = 354
            R = 730
        End If

        ' These offsets are computed after the table, so they follow the chosen B and HI. For
        ' example, width "200" gives B1 492, B3 560 and H1 244.
        Dim B1 As Double = B + 34
        Dim B3 As Double = B + 102
        Dim H1 As Double = HI + 34

        ' X is the square root of R·h − 0.25·h² with h = HI − 0.3·H3, converted with CInt. With
        ' the default values, h is 152 − 70.8 = 81.2, and 178 × 81.2 − 0.25 × 81.2² = 12805.24,
        ' which gives X = 113.
        Dim X As Double = CInt(Math.Pow(((R * (HI - 0.3 * H3) - 0.25 * (HI - 0.3 * H3) ^ 2)), 0.5))

        ' CInt rounds halves to the nearest even number, so 245/10 becomes 24 and BA becomes 240.
        ' The checks below then add 10 whenever the remainder is 5, making 245 become 250, just as
        ' 255 becomes 260. Other values simply round to the nearest ten: HI 354 gives HA 350.
        Dim BA As Integer = CInt(B / 10) * 10
        Dim HA As Integer = CInt(HI / 10) * 10

        If HI - HA > 4 Then
            HA = HA + 10
        End If
        If B - BA > 4 Then
            BA = BA + 10
        End If

        varset.AddVariable("B", B)
        varset.AddVariable("B1", B1)
        varset.AddVariable("B3", B3)
        varset.AddVariable("H1", H1)
        varset.AddVariable("H3", H3)
        varset.AddVariable("HI", HI)
        varset.AddVariable("BA", BA)
        varset.AddVariable("HA", HA)
        varset.AddVariable("L", L)
        varset.AddVariable("R", R)
        varset.AddVariable("X", X)

        Return varset
    End Function

    ''' <summary>
    ''' B and H are read from part 02, and B1, B2, H1 and H2 are fixed offsets of 35 and 60 from
    ''' them. L and LL are constants, and the flags and N depend only on the exact B.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TX(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim varset As New VdiVariableData()

        Dim B As Double
        Dim H As Double
        Dim L As Double
        Dim B1 As Double
        Dim B2 As Double
        Dim H1 As Double
        Dim H2 As Double
        Dim N As Double
        Dim LL As Double
        Dim K As Integer
        Dim KL As Integer
        Dim KR As Integer


        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        B1 = B + 35
        B2 = B + 60
        H1 = H + 35
        H2 = H + 60
        L = 1500
        LL = 1000
        N = 0

        K = 1
        KL = 1
        KR = 1

        ' K, KL and KR start at 1 and N at 0, and each listed width clears some flags or raises N.
        ' For example, B 700 gives KL 0 and N 2 while K and KR stay 1. An unlisted width such as
        ' 400 keeps all flags at 1 and N at 0.
        If B = 100 Then
            K = 0
            KR = 0
        ElseIf B = 200 Then
            K = 0
        ElseIf B = 300 Then
            KL = 0
        ElseIf B = 500 Then
            KL = 0
            N = 1
        ElseIf B = 600 Then
            N = 1
        ElseIf B = 700 Then
            KL = 0
            N = 2
        ElseIf B = 800 Then
            N = 2
        ElseIf B = 900 Then
            KL = 0
            N = 3
        ElseIf B = 1000 Then
            N = 3
        End If

        varset.AddVariable("B", B)
        varset.AddVariable("H", H)
        varset.AddVariable("L", L)
        varset.AddVariable("B1", B1)
        varset.AddVariable("B2", B2)
        varset.AddVariable("H1", H1)
        varset.AddVariable("H2", H2)
        varset.AddVariable("N", N)
        varset.AddVariable("LL", LL)
        varset.AddVariable("K", K)
        varset.AddVariable("KL", KL)
        varset.AddVariable("KR", KR)

        Return varset
    End Function

    ''' <summary>
    ''' The length L (part 09) sets how many positions A, B and C are filled and flagged. The top
    ''' filled position is always L − 63.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TRS_K(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim varset As New VdiVariableData()


        Dim A As Double = 0
        Dim B As Double = 0
        Dim C As Double = 0
        Dim AL As Integer = 0
        Dim BL As Integer = 0
        Dim CL As Integer = 0

        Dim L As Double
        Dim H As Double

        L = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)


        ' L 400 gives A 337. L 700 gives A 318.5 and B 637. L 900 gives A 279, B 558 and C 837. A
        ' length outside 225 to 1225, or a fraction between 524 and 525 or between 825 and 826,
        ' leaves every position and flag at 0.
        If L >= 225 And L <= 524 Then
            A = L - 63
            AL = 1
        ElseIf L >= 525 And L <= 825 Then
            A = (L - 63) / 2
            B = L - 63
            AL = 1
            BL = 1
        ElseIf L >= 826 And L <= 1225 Then
            A = (L / 3) - 21
            B = 2 * ((L / 3) - 21)
            C = 3 * ((L / 3) - 21)
            AL = 1
            BL = 1
            CL = 1
        End If


        Dim FARBE1 As String

        ' The color part here is 12. "P1" passes through option 02, and anything else gives
        ' "ZINKMATT".
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE1 = "ZINKMATT"
        End If

        varset.AddColor("FARBE1", FARBE1.ToString())

        varset.AddVariable("L", L)
        varset.AddVariable("H", H)

        varset.AddVariable("A", A)
        varset.AddVariable("B", B)
        varset.AddVariable("C", C)

        varset.AddVariable("AL", AL)
        varset.AddVariable("BL", BL)
        varset.AddVariable("CL", CL)

        Return varset
    End Function
    ''' <summary>
    ''' Only the exact heights 75, 125 and 225 set T, to 37, 41 and 52. Any other height leaves T at
    ''' 0.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TRS_R(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim varset As New VdiVariableData()

        Dim L As Double = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim H As Double = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)

        Dim T As Double

        If H = 75 Then
            T = 37
        ElseIf H = 125 Then
            T = 41
        ElseIf H = 225 Then
            T = 52
        End If
        Dim FARBE1 As String

        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE1 = "ZINKMATT"
        End If


        varset.AddColor("FARBE1", FARBE1.ToString())

        varset.AddVariable("L", L)
        varset.AddVariable("H", H)

        varset.AddVariable("T", T)

        Return varset
    End Function

    ''' <summary>
    ''' L, HS and D come from part 02 options 02, 04 and 05. Several exports use other names: HS is
    ''' sent as "D", DH as "HS", HA as "DA" and D as "KL".
    ''' </summary>
    Protected Friend Shared Function VARSLite_DID_F(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim varset As New VdiVariableData()

        Dim a22 As Integer = 0
        Dim A23 As Integer = 0
        Dim a24 As Integer = 0
        Dim AH As Integer = 0

        Dim HA As Double = 12
        Dim LA As Double = 49
        Dim D As Double
        Dim H As Double
        Dim L As Double
        Dim HS As Double
        Dim DH As Double

        L = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        HS = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        D = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)

        ' The checks are separate Ifs rather than ElseIf, but at most one can match. In every row
        ' H = HS + 98, so for example 158 gives 256. An unlisted HS leaves H and DH at 0.
        If HS = 123 Then
            H = 221
            DH = 147
        End If

        If HS = 158 Then
            H = 256
            DH = 164.5
        End If

        If HS = 198 Then
            H = 296
            DH = 184.5
        End If

        If HS = 248 Then
            H = 346
            DH = 209.5
        End If

        Dim FARBE1 As String
        Dim FARBE2 As String

        Dim ag As String = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation

        ' An empty selection and any unlisted value both keep the starting values HA 12 and LA 49.
        If ag = "" Then
            HA = 12
            LA = 49
        ElseIf ag = "A1" Then
            HA = 20.95
            LA = 67
        ElseIf ag = "A2" Then
            HA = 19.17
            LA = 69
        End If

        Dim b7 As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        ' At most one of the three flags is set: "A", "B" or "C" sets its own flag. An empty or
        ' unlisted selection leaves all three at 0.
        If b7 = "" Then
            a22 = 0
            A23 = 0
            a24 = 0
        ElseIf b7 = "A" Then
            a22 = 1
            A23 = 0
            a24 = 0
        ElseIf b7 = "B" Then
            a22 = 0
            A23 = 1
            a24 = 0
        ElseIf b7 = "C" Then
            a22 = 0
            A23 = 0
            a24 = 1
        End If

        ' This reads option 05 again, the same value held in D, so AH is 1 exactly when D is above
        ' 2099.
        If ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double) > 2099 Then
            AH = 1
        End If

        ' Both an empty selection and any value other than "P1" give "RAL 9010". Only "P1" passes
        ' through option 02.
        If ordercode.GetPart("09").GetOption("01").CurrentSignature.Presentation = "" Then
            FARBE1 = "RAL 9010"
        ElseIf ordercode.GetPart("09").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("09").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE1 = "RAL 9010"
        End If

        ' The second color always repeats the first and is added as its shaded form.
        FARBE2 = FARBE1

        varset.AddColor("FARBE1", FARBE1.ToString())
        varset.AddColorShaded("FARBE2", FARBE2.ToString())

        varset.AddVariable("L", L)
        ' The output keys are what the drawing reads. Here D carries HS, HS carries DH, DA carries
        ' HA and KL carries D, and A, B and C carry the three selection flags.
        varset.AddVariable("D", HS)
        varset.AddVariable("HS", DH)
        varset.AddVariable("H", H)
        varset.AddVariable("DA", HA)
        varset.AddVariable("AH", AH)
        varset.AddVariable("LA", LA)
        varset.AddVariable("A", a22)
        varset.AddVariable("B", A23)
        varset.AddVariable("C", a24)
        varset.AddVariable("KL", D)

        Return varset
    End Function


#End Region

End Class
