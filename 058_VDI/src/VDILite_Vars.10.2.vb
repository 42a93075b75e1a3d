' Turns an order code into named variable sets for drawings, with one shared function per product
' variant. Each function reads numeric dimensions and presentation codes from fixed part and
' option numbers of the order code. It derives further values through range tables, lookup tables
' and offsets, then adds them with one or two colors to a new VdiVariableData that it returns. The
' functions share no state and do not call one another, so each can be changed on its own. The
' variable names passed to AddVariable often differ from the local names, and those emitted names
' are the ones that count.
Imports CYSADEX.Core.Model.IOC

Imports CYSADEX.Extensions
Imports CYSADEX.Product.ProductGroup.Model.Interfaces

Partial Public Class VDILite_Vars


#Region "SECT_LIGHT"

    ''' <summary>
    ''' Reads height B from part 02 option 02 and depth D from option 01, then derives a band count
    ''' N, a remainder LS and a shift SHIFTY from B. It picks ±1 flags for roof, left side wall and
    ''' floor holes from the Ausführung code, Laufprofil and whether D exceeds 2000. The color comes
    ''' from part 06.
    ''' </summary>
    Protected Friend Shared Function VARSLite_JZ(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI.VdiVariableData
        Dim variables As New VdiVariableData()
        Dim B As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim D As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim N As Double
        Dim A As Double = 68.5
        Dim F As Integer
        Dim LS As Double = 0.0
        Dim PB1 As Double
        Dim PB2 As Double
        Dim X1, Y1, Z1, X2, Y2, Z2 As Double
        Dim XL1, YL1, ZL1, XL2, YL2, ZL2 As Double
        Dim S As Integer = 0
        Dim NS As Double = 0
        Dim SHIFTY As Double = 0
        Dim PB3 As Double = 0
        Dim XB1, YB1, ZB1, XB2, YB2, ZB2 As Double
        Dim ZZZ As Double = 0.0
        Dim J, I As Integer

        Dim COLOR1 As String
        Dim Verstärkung_front As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim Laufprofil As String = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
        Dim Ausführung As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        ' Each check is an exact, case-sensitive match against a fixed list. The four lists share
        ' no code, so at most one of B5, B4, Z4 and B5EX is true, and the If chains below test
        ' them in that order.
        Dim B5 As Boolean = {"Z60", "Z61", "Z62", "Z63", "Z64", "Z65", "Z60EX", "Z61EX", "Z62EX", "Z63EX", "Z64EX", "Z65EX"}.Contains(Ausführung)
        Dim B4 As Boolean = {"Z66", "Z67", "Z68", "Z69", "Z70", "Z71", "Z72", "Z73", "Z74", "Z75", "Z76", "Z77", "Z66EX", "Z67EX", "Z68EX", "Z69EX", "Z70EX", "Z71EX", "Z72EX", "Z73EX", "Z74EX", "Z75EX", "Z76EX", "Z77EX"}.Contains(Ausführung)
        Dim Z4 As Boolean = {"Z04", "Z05", "Z06", "Z07"}.Contains(Ausführung)
        Dim B5EX As Boolean = {"Z1EX", "Z3EX"}.Contains(Ausführung)

        'Höhen
        If (B > 1995) Then B = B / 2

        'Welche Gleisrollen werden eingesetzt?
        If B >= 180 And B <= 344 Then
            ' B is sorted into bands that are 165 wide, starting at 180: band N covers
            ' 180+165(N-1) through 344+165(N-1). LS is set only when B lies more than 2 above the
            ' band start. For B 400 that gives N 2 and LS (400-330-15)/2 = 27.5. A B below 180, or
            ' a fraction between two bands such as 344.5, matches no branch and leaves N and LS at
            ' 0.
            N = 1
            If B - 180 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 345 And B <= 509 Then
            N = 2
            ' From N 2 upward, a Verstärkung_front of "S" sets S to 1. N 1 never sets S.
            If Verstärkung_front = "S" Then S = 1
            If B - 345 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 510 And B <= 674 Then
            N = 3
            If Verstärkung_front = "S" Then S = 1
            If B - 510 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 675 And B <= 839 Then
            N = 4
            If Verstärkung_front = "S" Then S = 1
            If B - 675 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 840 And B <= 1004 Then
            N = 5
            If Verstärkung_front = "S" Then S = 1
            If B - 840 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 1005 And B <= 1169 Then
            N = 6
            If Verstärkung_front = "S" Then S = 1
            If B - 1005 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 1170 And B <= 1334 Then
            N = 7
            If Verstärkung_front = "S" Then
                S = 1
                ' NS is set to 1 only in the N 7, 9 and 11 bands, and only together with S.
                NS = 1
            End If
            If B - 1170 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 1335 And B <= 1499 Then
            N = 8
            If Verstärkung_front = "S" Then S = 1
            If B - 1335 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 1500 And B <= 1664 Then
            N = 9
            If Verstärkung_front = "S" Then
                S = 1
                NS = 1
            End If
            If B - 1500 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 1665 And B <= 1829 Then
            N = 10
            If Verstärkung_front = "S" Then S = 1
            If B - 1665 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 1830 And B <= 1994 Then
            N = 11
            If Verstärkung_front = "S" Then
                S = 1
                NS = 1
            End If
            If B - 1830 > 2 Then LS = (B - N * 165 - 15) / 2
        ElseIf B >= 1995 Then
            N = 12
            If Verstärkung_front = "S" Then S = 1
            If B - 1995 > 2 Then LS = (B - N * 165 - 15) / 2
        End If

        'Abschrank
        If N = 1 Then
            ' SHIFTY is fixed for N of 0, 1 or 2 and is computed only from N 3 upward.
            SHIFTY = 0
        ElseIf N = 2 Then
            SHIFTY = 67.175
        Else
            ' Example: B 600 gives N 3 and LS (600-495-15)/2 = 45, so SHIFTY = -300 + 45 + 17.72 +
            ' 165 + 67.175 = -5.105.
            SHIFTY = (-B / 2) + LS + 17.72 + ((N - 2) * 165) + 67.175
        End If

        'Verstärkung Seitenwand L oder R
        If Laufprofil = "L" Then
            ' Any Laufprofil other than "L", including an empty one, gives F = 1.
            F = -1

        Else
            F = 1
        End If

        'Abstand Aufhängepunkt
        If Ausführung = "ZS99" Then
            ' A keeps its default of 68.5 unless Ausführung is "ZS991" or "ZS992". "ZS99" assigns
            ' that same default again.
            A = 68.5
        ElseIf Ausführung = "ZS991" Or Ausführung = "ZS992" Then
            A = 291
        End If


        'Löcher Dach
        X1 = 0
        ' All eighteen hole flags start at 0. Only the single branch that matches below sets some
        ' of them to +1 or -1, and all eighteen are emitted either way.
        Y1 = 0
        Z1 = 0
        X2 = 0
        Y2 = 0
        Z2 = 0

        'Löcher Seitenwand links
        XL1 = 0
        YL1 = 0
        ZL1 = 0
        XL2 = 0
        YL2 = 0
        ZL2 = 0

        'Löcher Boden
        XB1 = 0
        YB1 = 0
        ZB1 = 0
        XB2 = 0
        YB2 = 0
        ZB2 = 0


        'Auflager Bodenträger kombigleis
        PB1 = 0
        PB2 = 0

        'Auflager Bodenträger cage7 cage8
        PB3 = 0

        If D > 2000 Then
            ' Example: D 2400 gives PB1 1278 and PB2 -1278, both computed from the full D before
            ' it is halved further down.
            PB1 = D / 2 + 75 + 3 'Cage7/cage8
            PB2 = -(D / 2) - 75 - 3 'Cage7/cage8

        ElseIf Laufprofil = "L" Then
            ' Only one side gets a value here. For D 1000 with "L", PB2 is -503 and PB1 stays 0;
            ' with any other profile, PB1 is 503 and PB2 stays 0.
            PB2 = -(D / 2) - 3 'Kombigleis

        Else
            PB1 = D / 2 + 3  'Kombigleis

        End If

        'Verteileriegel und Schwellen X, Y, Z Boden,Dach, Seitenwände Standard
        If N <= 2 Then


            'Verteileriegel und Schwllen X, Y, Z Boden,Dach, Seitenwände XXL
            If D > 2000 Then
                ' This block also runs when N is 0. B5 and B4 set identical flags here and in the
                ' non-XXL branch, and PB3 stays 0 whenever D exceeds 2000.
                If B5 Then

                    ZL1 = -1 : XL2 = -1
                    Z1 = 1 : X2 = 1

                ElseIf B4 Then

                    ZL1 = -1 : XL2 = -1
                    Z1 = 1 : X2 = 1

                ElseIf Z4 Then

                    YL1 = 1 : XL2 = 1
                    Y1 = -1 : X2 = -1

                Else
                    YL1 = 1 : ZL2 = -1
                    Y1 = 1 : Z2 = 1
                End If
            Else
                If B5 Then
                    ' PB3 mirrors with Laufprofil. For D 1000 it is 500+79 = 579, or -579 for "L".
                    ' The Z4 branch and the final fallback leave PB3 at 0.
                    If Laufprofil = "L" Then
                        Z1 = -1 : X2 = -1
                        YB1 = -1 : XB2 = 1
                        PB3 = -(D / 2 + 3 + 35 + 41)
                    Else
                        Z1 = 1 : X2 = 1
                        YB1 = 1 : XB2 = -1
                        PB3 = D / 2 + 3 + 35 + 41
                    End If

                ElseIf B4 Then
                    If Laufprofil = "L" Then
                        Z1 = -1 : X2 = -1
                        YB1 = -1 : XB2 = 1
                        PB3 = -(D / 2 + 3 + 35 + 41)
                    Else
                        Z1 = 1 : X2 = 1
                        YB1 = 1 : XB2 = -1
                        PB3 = D / 2 + 3 + 35 + 41
                    End If

                ElseIf Z4 Then
                    If Laufprofil = "L" Then
                        Y1 = 1 : X2 = 1
                    Else
                        Y1 = -1 : X2 = -1
                    End If

                ElseIf B5EX Then
                    ' The B5EX offset drops the extra 41, so D 1000 gives PB3 ±538. Z1 and ZB2 are
                    ' the same for both profiles.
                    If Laufprofil = "L" Then
                        Z1 = -1 : Y2 = -1
                        YB1 = -1 : ZB2 = 1
                        PB3 = -(D / 2 + 3 + 35)
                    Else
                        Z1 = -1 : Y2 = 1
                        YB1 = 1 : ZB2 = 1
                        PB3 = D / 2 + 3 + 35
                    End If
                Else
                    ' In the N of 2 or less block, the fallback always sets Y1 and uses Z2 for the
                    ' side. The N > 2 block instead uses Z1 and Y2, and that fallback is the only
                    ' difference between the two blocks.
                    If Laufprofil = "L" Then
                        Y1 = 1 : Z2 = -1
                    Else
                        Y1 = 1 : Z2 = 1
                    End If
                End If
            End If
        ElseIf N > 2 Then


            'Verteileriegel und Schwllen X, Y, Z Boden,Dach, Seitenwände XXL
            If D > 2000 Then
                ' Every branch except the final Else repeats the N of 2 or less block exactly.
                If B5 Then

                    ZL1 = -1 : XL2 = -1
                    Z1 = 1 : X2 = 1

                ElseIf B4 Then

                    ZL1 = -1 : XL2 = -1
                    Z1 = 1 : X2 = 1

                ElseIf Z4 Then

                    YL1 = 1 : XL2 = 1
                    Y1 = -1 : X2 = -1

                Else
                    ' This differs from the N of 2 or less fallback, which sets YL1, ZL2, Y1 and
                    ' Z2 instead.
                    ZL1 = -1 : YL2 = -1
                    Z1 = -1 : Y2 = 1
                End If
            Else
                If B5 Then
                    If Laufprofil = "L" Then
                        Z1 = -1 : X2 = -1
                        YB1 = -1 : XB2 = 1
                        PB3 = -(D / 2 + 3 + 35 + 41)
                    Else
                        Z1 = 1 : X2 = 1
                        YB1 = 1 : XB2 = -1
                        PB3 = D / 2 + 3 + 35 + 41
                    End If

                ElseIf B4 Then
                    If Laufprofil = "L" Then
                        Z1 = -1 : X2 = -1
                        YB1 = -1 : XB2 = 1
                        PB3 = -(D / 2 + 3 + 35 + 41)
                    Else
                        Z1 = 1 : X2 = 1
                        YB1 = 1 : XB2 = -1
                        PB3 = D / 2 + 3 + 35 + 41
                    End If
                ElseIf Z4 Then
                    If Laufprofil = "L" Then
                        Y1 = 1 : X2 = 1
                    Else
                        Y1 = -1 : X2 = -1
                    End If
                ElseIf B5EX Then
                    If Laufprofil = "L" Then
                        Z1 = -1 : Y2 = -1
                        YB1 = -1 : ZB2 = 1
                        PB3 = -(D / 2 + 3 + 35)
                    Else
                        Z1 = -1 : Y2 = 1
                        YB1 = 1 : ZB2 = 1
                        PB3 = D / 2 + 3 + 35
                    End If
                Else
                    If Laufprofil = "L" Then
                        Z1 = -1 : Y2 = -1
                    Else
                        Z1 = -1 : Y2 = 1
                    End If
                End If
            End If
        End If

        '######################################

        If D > 2000 Then D = D / 2

        'Stabilisierung je nach Laufprofil
        If Laufprofil = "L" Then
            J = 1
        Else
            I = 1
        End If


        'PB9 Parameter für abgewinkeltes Doppelgleis
        If B = 510 Or B = 840 Or B = 1170 Or B = 1500 Or B = 1830 Then
            ' These are the exact lower bounds of bands 3, 5, 7, 9 and 11, so ZZZ is 1 only when
            ' B, already halved if it exceeded 1995, starts one of those bands. The test uses
            ' exact Double equality.
            ZZZ = 1
        Else
            ZZZ = 0
        End If

        ' Part 06 option 01 selects the color source: "P1" takes option 02, "PS" takes option 03,
        ' and anything else falls back to "ZINKMATT".
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            COLOR1 = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            COLOR1 = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
        Else
            COLOR1 = "ZINKMATT"
        End If

        variables.AddColor("FARBE1", COLOR1.ToString)
        '########################################

        variables.AddVariable("H", B)
        ' The drawing names differ from the locals: "H" above received B after any halving, "K"
        ' gets SHIFTY and "Y" gets LS.
        variables.AddVariable("K", SHIFTY)
        variables.AddVariable("F", F)
        ' "B" receives D after the halving above. For D 2400 this emits 1200, while PB1 was still
        ' derived from 2400.
        variables.AddVariable("B", D)
        variables.AddVariable("Y", LS)
        variables.AddVariable("N", N)
        variables.AddVariable("NS", NS)
        variables.AddVariable("S", S)
        variables.AddVariable("J", J)
        variables.AddVariable("I", I)
        variables.AddVariable("PB1", PB1)
        variables.AddVariable("PB2", PB2)

        variables.AddVariable("X1", X1)
        variables.AddVariable("Y1", Y1)
        variables.AddVariable("Z1", Z1)
        variables.AddVariable("X2", X2)
        variables.AddVariable("Y2", Y2)
        variables.AddVariable("Z2", Z2)

        variables.AddVariable("XL1", XL1)
        variables.AddVariable("YL1", YL1)
        variables.AddVariable("ZL1", ZL1)
        variables.AddVariable("XL2", XL2)
        variables.AddVariable("YL2", YL2)
        variables.AddVariable("ZL2", ZL2)

        variables.AddVariable("A", A)
        variables.AddVariable("PB3", PB3)

        variables.AddVariable("XB1", XB1)
        variables.AddVariable("YB1", YB1)
        variables.AddVariable("ZB1", ZB1)
        variables.AddVariable("XB2", XB2)
        variables.AddVariable("YB2", YB2)
        variables.AddVariable("ZB2", ZB2)

        variables.AddVariable("ZZZ", ZZZ)
        Return variables
    End Function


    ''' <summary>
    ''' Passes B, T and H from part 02 options 01, 03 and 02 straight through. It derives D and a
    ''' lookup value A from option 07, and resolves one color from part 05 that is added both plain
    ''' and shaded.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_WV(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI.VdiVariableData
        Dim variables As New VdiVariableData()
        Dim B As Double
        Dim T As Double
        Dim H As Double
        Dim D As Double
        Dim A As Double
        Dim COLOR1 As String = String.Empty
        Dim COLOR1SH As String = String.Empty

        Dim B10 As Double = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        A = 75

        ' D is option 07 minus 2. "D1" emits the raw option 07 value.
        D = B10 - 2

        ' Only these four D values change A. Example: option 07 of 200 gives D 198 and A 125,
        ' while any other value keeps A at 75.
        If D = 158 Then
            A = 90
        ElseIf D = 198 Then
            A = 125
        ElseIf D = 248 Then
            A = 137
        ElseIf D = 313 Then
            A = 180
        End If

        '############################################################################

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ' Part 05 option 01 chooses the color: "P1" reads option 02, "A2" gives
            ' "ALUMINIUMPOLIERT", "PS" reads option 03, and anything else gives "RAL 9010". The
            ' other QL functions repeat this chain unchanged.
            COLOR1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            COLOR1 = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            COLOR1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            COLOR1 = "RAL 9010"
        End If

        '######################################

        variables.AddColor("FARBE1", COLOR1.ToString)
        ' FARBE2 is the same color as FARBE1, added through AddColorShaded.
        variables.AddColorShaded("FARBE2", COLOR1.ToString)

        '########################################

        variables.AddVariable("B", B)
        variables.AddVariable("T", T)
        variables.AddVariable("H", H)
        variables.AddVariable("D", D)
        variables.AddVariable("A", A)
        variables.AddVariable("D1", B10)
        Return variables
    End Function


    ''' <summary>
    ''' Derives the outer width B, height H, a rest TS, a depth T and a flag STEG from a horizontal
    ''' count NH and vertical count NV. Both counts may be half values. The color depends on Bauart.
    ''' </summary>
    Protected Friend Shared Function VARSLite_SIF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI.VdiVariableData
        Dim variables As New VdiVariableData()
        Dim B, H, STEG As Integer
        Dim NH, NH0, NV, NV0, TS, T As Double
        Dim COLOR1 As String = String.Empty

        Dim Bauart As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation

        NH = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        NV = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' NH0 and NV0 start equal to the counts and are rounded down only for the half values
        ' listed next.
        NH0 = NH
        NV0 = NV

        ' B stays 610 for NH 1, and for any NH not in the table below.
        B = 610
        ' The 610 pitch gives NV 2.5 a height of 1525. CInt rounds to the nearest whole number,
        ' with halves going to the even number.
        H = CInt(NV * 610)
        STEG = 1
        T = 80
        COLOR1 = "ZINKMATT"

        ' NH is rounded down for half values up to 5.5, but NV only up to 4.5. An NV of 5.5
        ' therefore keeps NV0 at 5.5.
        If NH = 1.5 Or NH = 2.5 Or NH = 3.5 Or NH = 4.5 Or NH = 5.5 Then NH0 = NH - 0.5
        If NV = 1.5 Or NV = 2.5 Or NV = 3.5 Or NV = 4.5 Then NV0 = NV - 0.5

        ' Fixed widths per NH. Their differences from NH × 610 become TS below.
        If NH = 1.5 Then
            B = 919
        ElseIf NH = 2 Then
            B = 1225
        ElseIf NH = 2.5 Then
            B = 1535
        ElseIf NH = 3 Then
            B = 1840
        ElseIf NH = 3.5 Then
            B = 2145
        ElseIf NH = 4 Then
            B = 2450
        ElseIf NH = 4.5 Then
            B = 2763
        ElseIf NH = 5 Then
            B = 3068
        ElseIf NH = 5.5 Then
            B = 3377
        ElseIf NH = 6 Then
            B = 3683
        End If

        ' Example: NH 2.5 gives TS 1535 - 1525 = 10, and NH 1 gives 0.
        TS = B - (NH * 610)


        ' NH 4.5 and above use a depth of 130. Every other NH uses 80.
        If NH > 4 Then T = 130

        ' STEG is 0 only for a single horizontal unit.
        If NH = 1 Then STEG = 0

        If Bauart = "STA" Then COLOR1 = "ALUMINIUMPOLIERT"

        variables.AddVariable("B", B)
        variables.AddVariable("H", H)
        variables.AddVariable("STEG", STEG)
        variables.AddVariable("NH", NH)
        variables.AddVariable("NH0", NH0)
        variables.AddVariable("NV", NV)
        variables.AddVariable("NV0", NV0)
        variables.AddVariable("TS", TS)
        variables.AddVariable("T", T)
        variables.AddColor("Farbe1", COLOR1.ToString)
        Return variables
    End Function

    ''' <summary>
    ''' Passes B, H and T from part 02 through. It sets K and Z from the Var1 code and chooses the
    ''' color from Bauart.
    ''' </summary>
    Protected Friend Shared Function VARSLite_SCF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI.VdiVariableData
        Dim variables As New VdiVariableData()
        Dim B, H, T, K, Z As Double
        Dim COLOR1 As String = String.Empty

        Dim Var1 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        Dim Bauart As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation

        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)


        K = 20

        Z = 0

        COLOR1 = "ZINKMATT"

        ' The two checks are independent. "B" or "E" raise K to 24, and "C" sets Z to 1 while K
        ' stays 20.
        If Var1 = "B" Or Var1 = "E" Then K = 24
        If Var1 = "C" Then Z = 1
        If Bauart = "STA" Then COLOR1 = "ALUMINIUMPOLIERT"

        variables.AddVariable("B", B)
        variables.AddVariable("H", H)
        variables.AddVariable("T", T)
        variables.AddVariable("K", K)
        variables.AddVariable("Z", Z)
        variables.AddColor("Farbe1", COLOR1.ToString)
        Return variables
    End Function

    ''' <summary>
    ''' Emits H directly, the option 01 width under the name "D", option 07 minus 2 as "DS" and raw
    ''' option 07 as "D1". The colors are resolved as in VARSLite_QL_WV.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_WR(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI.VdiVariableData
        Dim variables As New VdiVariableData()
        Dim B, H, D, D1 As Double
        Dim COLOR1 As String = String.Empty
        Dim COLOR1SH As String = String.Empty

        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        D1 = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)

        ' Example: option 07 of 250 emits DS 248 and D1 250.
        D = D1 - 2

        '############################################################################

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            COLOR1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            COLOR1 = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            COLOR1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            COLOR1 = "RAL 9010"
        End If

        '######################################

        variables.AddColor("FARBE1", COLOR1.ToString)
        variables.AddColorShaded("FARBE2", COLOR1.ToString)

        '########################################

        variables.AddVariable("H", H)
        ' The name "D" here carries B, and "DS" carries the reduced value D.
        variables.AddVariable("D", B)
        variables.AddVariable("DS", D)
        variables.AddVariable("D1", D1)
        Return variables
    End Function

    ''' <summary>
    ''' Like VARSLite_QL_WV but without the A lookup. It emits B, T and H from part 02 along with D
    ''' = option 07 minus 2 and the raw option 07 as D1.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_WQT_4(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI.VdiVariableData
        Dim variables As New VdiVariableData()
        Dim B, T, H, D, D1 As Double
        Dim COLOR1 As String = String.Empty
        Dim COLOR1SH As String = String.Empty

        D1 = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' This uses the same minus 2 offset as the other QL functions.
        D = D1 - 2

        '############################################################################

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            COLOR1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            COLOR1 = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            COLOR1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            COLOR1 = "RAL 9010"
        End If

        '######################################

        variables.AddColor("FARBE1", COLOR1.ToString)
        variables.AddColorShaded("FARBE2", COLOR1.ToString)

        '########################################

        variables.AddVariable("B", B)
        variables.AddVariable("T", T)
        variables.AddVariable("H", H)
        variables.AddVariable("D", D)
        variables.AddVariable("D1", D1)

        Return variables
    End Function


    ''' <summary>
    ''' Like VARSLite_QL_WQT_4, plus an integer flag A that is 1 only when part 01 option 04 reads
    ''' as the string "3".
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_WQT(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI.VdiVariableData
        Dim variables As New VdiVariableData()
        Dim B As Double
        Dim T As Double
        Dim H As Double
        Dim D As Double
        Dim A As Integer = 0

        Dim COLOR1 As String = String.Empty
        Dim COLOR1SH As String = String.Empty


        Dim B10 As Double = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        D = B10 - 2

        'Abgewinkelte Körper
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.GetValue(Of String) = "3" Then
            ' The check uses GetValue(Of String) rather than Presentation, and any other value
            ' leaves A at 0.
            A = 1
        End If

        '############################################################################

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            COLOR1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            COLOR1 = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            COLOR1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            COLOR1 = "RAL 9010"
        End If

        '######################################

        variables.AddColor("FARBE1", COLOR1.ToString)
        variables.AddColorShaded("FARBE2", COLOR1.ToString)

        '########################################

        variables.AddVariable("B", B)
        variables.AddVariable("T", T)
        variables.AddVariable("H", H)
        variables.AddVariable("D", D)
        variables.AddVariable("A", A)
        variables.AddVariable("D1", B10)


        Return variables
    End Function

    ''' <summary>
    ''' Builds two widths and two depths from part 02 options 01 and 02, each minus 1 and minus 100.
    ''' It takes H1 from option 03, fixes H2 at 255 and A at 127, and resolves colors as the other
    ''' QL functions do.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_BE(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI.VdiVariableData
        Dim variables As New VdiVariableData()
        Dim D1, D, H1, H2, B2, T1, T2, A As Double
        Dim COLOR1 As String = String.Empty
        Dim COLOR1SH As String = String.Empty



        Dim B10 As Double = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)
        Dim B2B As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim B2A As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        H1 = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        H2 = 255

        D = B10 - 2

        ' Example: option 02 of 600 gives T1 599 and T2 500.
        T1 = B2B - 1
        T2 = B2B - 100

        ' Example: option 01 of 500 gives B2 499 and D1 400. These are emitted as "B1" and "B2",
        ' not under their local names.
        B2 = B2A - 1
        D1 = B2A - 100
        A = 127


        '############################################################################

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            COLOR1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            COLOR1 = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            COLOR1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            COLOR1 = "RAL 9010"
        End If

        '######################################

        variables.AddColor("FARBE1", COLOR1.ToString)
        variables.AddColorShaded("FARBE2", COLOR1.ToString)

        '########################################

        variables.AddVariable("H1", H1)
        variables.AddVariable("H2", H2)
        variables.AddVariable("D", D)
        ' Local B2 goes out as "B1" and local D1 as "B2", while "D1" below carries raw option 07.
        variables.AddVariable("B1", B2)
        variables.AddVariable("B2", D1)
        variables.AddVariable("T1", T1)
        variables.AddVariable("T2", T2)
        variables.AddVariable("A", A)
        variables.AddVariable("D1", B10)

        Return variables
    End Function

    ''' <summary>
    ''' Derives lengths from L10 and OPTION_CA, and diameters from the nominal size DN and B10. It
    ''' then looks up the fixed A1, A2 and N values for each DN. Unlisted DN values keep A1 and A2
    ''' at 0 and N at 4.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CA(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VDI.VdiVariableData
        Dim variables As New VdiVariableData()
        Dim B, L, L1, T, A1, A2, B1, D3, DN As Double
        Dim DL, N As Integer

        Dim L10 As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        Dim OPTION_CA As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim B10 As Double = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of Double)
        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        L = L10
        ' L1 always uses the unadjusted L10, even when OPTION_CA shortens L.
        L1 = L10 - 120
        DL = 0
        D3 = 9.5
        T = 4
        N = 4
        A1 = 0
        A2 = 0

        ' An empty code or "VD2" keeps the full length, and "VD2" also sets DL. "VF1" removes 10,
        ' and every other code removes 20.
        If OPTION_CA = "" Then
            L = L10
        ElseIf OPTION_CA = "VD2" Then
            L = L10
            DL = 1
        ElseIf OPTION_CA = "VF1" Then
            L = L10 - 10
        Else
            L = L10 - 20
        End If

        'B10 DS HRAD015

        B = DN - 1

        ' Above 400 the reduction becomes 2. Example: DN 450 gives B 448, while DN 400 gives 399.
        If DN > 400 Then B = DN - 2

        ' Example: DN 500 with B10 3 gives B 498 and B1 504.
        B1 = B + (2 * B10)

        ' N steps with DN: 4 up to 125, 6 from 160 to 250, 8 from 315 to 500, 12 from 560 to 710
        ' and 16 at 800.
        If DN = 100 Then
            A1 = 132
            A2 = 152
        ElseIf DN = 125 Then
            A1 = 157
            A2 = 177
        ElseIf DN = 160 Then
            A1 = 192
            A2 = 212
            N = 6
        ElseIf DN = 200 Then
            A1 = 233
            A2 = 253
            N = 6
        ElseIf DN = 250 Then
            A1 = 283
            A2 = 303
            N = 6
        ElseIf DN = 315 Then
            A1 = 352
            A2 = 378
            N = 8
        ElseIf DN = 400 Then
            A1 = 438
            A2 = 464
            N = 8
        ElseIf DN = 450 Then
            A1 = 488
            A2 = 514
            N = 8
        ElseIf DN = 500 Then
            A1 = 538
            A2 = 564
            N = 8
        ElseIf DN = 560 Then
            A1 = 600
            A2 = 634
            N = 12
        ElseIf DN = 630 Then
            A1 = 670
            A2 = 704
            N = 12
        ElseIf DN = 710 Then
            A1 = 750
            A2 = 784
            N = 12
        ElseIf DN = 800 Then
            A1 = 840
            A2 = 874
            N = 16
        End If

        ' The emitted names differ from the locals: "D" is B, "D1" and "D2" are A1 and A2, "D3" is
        ' B1, and "D4" is the fixed 9.5 held in D3.
        variables.AddVariable("L", L)
        variables.AddVariable("L1", L1)
        variables.AddVariable("D", B)
        variables.AddVariable("D1", A1)
        variables.AddVariable("D2", A2)
        variables.AddVariable("D3", B1)
        variables.AddVariable("D4", D3)
        variables.AddVariable("DN", DN)
        variables.AddVariable("DL", DL)
        variables.AddVariable("T", T)
        variables.AddVariable("N", N)

        Return variables
    End Function
#End Region



End Class
