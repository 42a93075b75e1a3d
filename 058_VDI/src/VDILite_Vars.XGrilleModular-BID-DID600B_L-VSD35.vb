' Each of the four shared functions turns one order code into a new VdiVariableData of named
' numbers and colour names for geometry. Each one reads options by part and option code, either as
' a Double or as its Presentation string. It then derives values through If/ElseIf tables and
' small formulas and adds them under fixed keys. The functions share no state and need no call
' order. Any local that no branch assigns keeps the Double default of 0 and is still exported.
Imports CYSADEX.Common
Partial Public Class VDILite_Vars

#Region "Funktionen zur Berechnung der Geometrien und Produktmaße"

    ''' <summary>
    ''' Grille, Modular -> Test mit neuen Maßen und Farbe
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    Protected Friend Shared Function VARSLite_XGrilleModular(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim TiefeA, HoeheB As Double
        ' TiefeA (part 09 option 01) and HoeheB (part 09 option 02) are the two sizes behind every
        ' count and offset below. TiefeA is exported as "L" and HoeheB as "H".
        TiefeA = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
        HoeheB = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()
        ' N_Y, N_Z, SN, W, X, G, EOH and EOL start at 0. Any input combination that no branch
        ' below covers exports them as 0.
        Dim N_Y, N_Z, SN, W, X, G As Double
        Dim EOH, EOL As Double
        Dim AD As String
        AD = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        Dim GRID As String
        GRID = ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation
        Dim AUSF As String
        AUSF = ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation
        Dim P_CONFIG As String
        P_CONFIG = ordercode.GetPart("02").GetOption("04").CurrentSignature.Presentation

        ' Berechnung der N_Y und N_Z
        If AD = "H" Then
            ' The counts are Doubles and are never rounded. Example: F0 with HoeheB 125 gives 3 +
            ' 50*8/100 = 7. HoeheB 100 gives 3 + 2 = 5. For AD "H", N_Y is left at 0 unless GRID
            ' is "EG".
            If GRID = "F0" Or GRID = "F15" Then
                N_Z = 3 + ((HoeheB - 75) * 8 / 100)
            ElseIf GRID = "F45" Then
                ' Example: F45 with HoeheB 225 gives 200/20 = 10.
                N_Z = (HoeheB - 25) / 20
            ElseIf GRID = "P0" Or GRID = "P15" Then
                ' The formula would give 2 + 90*6/100 = 7.4 at HoeheB 165, so that height is
                ' pinned to a whole count. P0/P15 use 8 there and MO uses 7.
                If HoeheB = 165 Then
                    N_Z = 8
                Else
                    N_Z = 2 + ((HoeheB - 75) * 6 / 100)
                End If
            ElseIf GRID = "MO" Then
                If HoeheB = 165 Then
                    N_Z = 7
                Else
                    N_Z = 2 + ((HoeheB - 75) * 6 / 100)
                End If
            End If
        ElseIf AD = "V" Then
            If GRID = "P15" Or GRID = "P0" Or GRID = "MO" Then
                ' This is the vertical case, so only N_Y is set and N_Z stays 0 unless GRID is
                ' "EG". Example: P0 with TiefeA 425 gives 200*6/100 + 11 = 23.
                N_Y = ((TiefeA - 225) * 6 / 100) + 11
            ElseIf GRID = "F45" Then
                N_Y = (TiefeA - 25) / 20
            ElseIf GRID = "F15" Or GRID = "F0" Then
                ' Example: F15 with TiefeA 425 gives 200*8/100 + 15 = 31.
                N_Y = ((TiefeA - 225) * 8 / 100) + 15
            End If

        End If

        ' Berechnung der N_Y und N_Z für Europaführung
        If GRID = "EG" Then
            ' The "EG" block runs after the AD block, which has no "EG" branch. It therefore sets
            ' both N_Y and N_Z whatever AD is, using the same rules for depth and height.
            If TiefeA = 75 Then
                N_Y = 3
            ElseIf TiefeA = 165 Then
                N_Y = 9
            ElseIf TiefeA = 125 Or TiefeA = 325 Or TiefeA = 525 Or TiefeA = 725 Or TiefeA = 925 Or TiefeA = 1125 Or TiefeA = 1325 Or TiefeA = 1525 Or TiefeA = 1725 Or TiefeA = 1925 Then
                ' The listed sizes run from 125 in steps of 200, so each step adds exactly 13.
                ' Example: TiefeA 525 gives 7 + 400*13/200 = 33.
                N_Y = 7 + ((TiefeA - 125) * 13) / 200
            Else
                ' Example: TiefeA 425 gives 13 + 200*13/200 = 26. A size off the 25/225 grid gives
                ' a fraction, for example 300 gives 17.875.
                N_Y = 13 + ((TiefeA - 225) * 13) / 200
            End If

            ' The same mapping as for TiefeA, applied to HoeheB, gives N_Z.
            If HoeheB = 75 Then
                N_Z = 3
            ElseIf HoeheB = 165 Then
                N_Z = 9
            ElseIf HoeheB = 125 Or HoeheB = 325 Or HoeheB = 525 Or HoeheB = 725 Or HoeheB = 925 Or HoeheB = 1125 Or HoeheB = 1325 Or HoeheB = 1525 Or HoeheB = 1725 Or HoeheB = 1925 Then
                N_Z = 7 + ((HoeheB - 125) * 13) / 200
            Else
                N_Z = 13 + ((HoeheB - 225) * 13) / 200
            End If


        End If
        ' Berechnung der Anzahl Schenkel
        If AD = "H" Then
            ' In the horizontal case SN comes from TiefeA in bands of 200 above 325. Example:
            ' TiefeA 600 falls in the band up to 725 and gives 4. A depth above 2025, or a GRID
            ' with no table here such as "EG", leaves SN at 0.
            If GRID = "F0" Or GRID = "F15" Or GRID = "P0" Or GRID = "P15" Then
                ' Schenkelanzahl berechnen bei Tiefe
                If TiefeA <= 325 Then
                    SN = 2
                ElseIf TiefeA <= 525 Then
                    SN = 3
                ElseIf TiefeA <= 725 Then
                    SN = 4
                ElseIf TiefeA <= 925 Then
                    SN = 5
                ElseIf TiefeA <= 1125 Then
                    SN = 6
                ElseIf TiefeA <= 1325 Then
                    SN = 7
                ElseIf TiefeA <= 1525 Then
                    SN = 8
                ElseIf TiefeA <= 1725 Then
                    SN = 9
                ElseIf TiefeA <= 1925 Then
                    SN = 10
                ElseIf TiefeA <= 2025 Then
                    SN = 11
                End If
            ElseIf GRID = "F45" Then
                ' Schenkelanzahl berechnen bei Tiefe
                If TiefeA <= 325 Then
                    ' The F45 table starts one lower than the F/P table. Its band from 1725 to
                    ' 2025 gives 9, not 8.
                    SN = 1
                ElseIf TiefeA <= 525 Then
                    SN = 2
                ElseIf TiefeA <= 725 Then
                    SN = 3
                ElseIf TiefeA <= 925 Then
                    SN = 4
                ElseIf TiefeA <= 1125 Then
                    SN = 5
                ElseIf TiefeA <= 1325 Then
                    SN = 6
                ElseIf TiefeA <= 1725 Then
                    SN = 7
                ElseIf TiefeA <= 2025 Then
                    SN = 9
                End If
            ElseIf GRID = "MO" Then
                ' Schenkelanzahl berechnen bei Tiefe
                If TiefeA <= 425 Then
                    ' In the MO table 0 is a real result for depths up to 425. It cannot be told
                    ' apart from the fall-through 0 above 2025.
                    SN = 0
                ElseIf TiefeA <= 725 Then
                    SN = 1
                ElseIf TiefeA <= 1525 Then
                    SN = 2
                ElseIf TiefeA <= 1925 Then
                    SN = 3
                ElseIf TiefeA <= 2025 Then
                    SN = 4
                End If
            End If
        ElseIf AD = "V" Then
            ' In the vertical case the same three tables are applied to HoeheB instead of TiefeA.
            If GRID = "F0" Or GRID = "F15" Or GRID = "P0" Or GRID = "P15" Then
                ' Schenkelanzahl berechnen bei Höhe
                If HoeheB <= 325 Then
                    SN = 2
                ElseIf HoeheB <= 525 Then
                    SN = 3
                ElseIf HoeheB <= 725 Then
                    SN = 4
                ElseIf HoeheB <= 925 Then
                    SN = 5
                ElseIf HoeheB <= 1125 Then
                    SN = 6
                ElseIf HoeheB <= 1325 Then
                    SN = 7
                ElseIf HoeheB <= 1525 Then
                    SN = 8
                ElseIf HoeheB <= 1725 Then
                    SN = 9
                ElseIf HoeheB <= 1925 Then
                    SN = 10
                ElseIf HoeheB <= 2025 Then
                    SN = 11
                End If
            ElseIf GRID = "F45" Then
                ' Schenkelanzahl berechnen bei Höhe
                If HoeheB <= 325 Then
                    SN = 1
                ElseIf HoeheB <= 525 Then
                    SN = 2
                ElseIf HoeheB <= 725 Then
                    SN = 3
                ElseIf HoeheB <= 925 Then
                    SN = 4
                ElseIf HoeheB <= 1125 Then
                    SN = 5
                ElseIf HoeheB <= 1325 Then
                    SN = 6
                ElseIf HoeheB <= 1725 Then
                    SN = 7
                ElseIf HoeheB <= 2025 Then
                    SN = 9
                End If
            ElseIf GRID = "MO" Then
                ' Schenkelanzahl berechnen bei Höhe
                If HoeheB <= 425 Then
                    SN = 0
                ElseIf HoeheB <= 725 Then
                    SN = 1
                ElseIf HoeheB <= 1525 Then
                    SN = 2
                ElseIf HoeheB <= 1925 Then
                    SN = 3
                ElseIf HoeheB <= 2025 Then
                    SN = 4
                End If
            End If
        End If

        ' Berechnung der X
        If AUSF = "S" Or AUSF = "M" Or AUSF = "C" Then
            ' X depends only on the finish code. Any AUSF value not listed leaves both X and G at
            ' 0.
            X = -30
        ElseIf AUSF = "L" Then
            X = -28
        ElseIf AUSF = "A" Then
            X = -26
        ElseIf AUSF = "H" Then
            X = -33.5
        End If

        ' "S" and "M" share one G value with each other but not with "C", while all three share
        ' one X value.
        If AUSF = "S" Or AUSF = "M" Then
            G = 4
        ElseIf AUSF = "L" Then
            G = 6
        ElseIf AUSF = "C" Then
            G = 4.5
        ElseIf AUSF = "A" Then
            G = 6.5
            ' Hammerlite
        ElseIf AUSF = "H" Then
            G = 3.5
        End If


        ' Only exactly 75 gives 15. Anything else up to 165, including heights below 75, gives
        ' 24.25. Larger heights give 50.
        If HoeheB = 75 Then
            ' W 15 für Höhe 75         
            W = 15
        ElseIf HoeheB <= 165 Then
            W = 24.25
        Else
            W = 50
        End If


        ' Part 10 option 01 and P_CONFIG together choose the edge offsets. Example: "none" with
        ' "CF" and HoeheB 325 gives EOH 312. "C1" shrinks the sizes only with "VS". Any part-10
        ' value other than "none" or "C1" keeps the full sizes. Unlisted P_CONFIG values under
        ' "none" or "C1" leave EOH and EOL at 0.
        If ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation = "none" Then
            If P_CONFIG = "SP" Then
                EOH = HoeheB - 5
                EOL = TiefeA - 5
            ElseIf P_CONFIG = "A11" Or P_CONFIG = "HS" Or P_CONFIG = "CF" Then
                EOH = HoeheB - 13
                EOL = TiefeA - 13
            End If
        ElseIf ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation = "C1" Then
            If P_CONFIG = "VS" Then
                EOH = HoeheB - 5
                EOL = TiefeA - 5
            End If
        Else
            EOH = HoeheB
            EOL = TiefeA
        End If

        ' Oberflächen Farben

        Dim FARBE1 As String
        Dim FARBE2 As String
        ' The colour name comes from part 12 option 02 only when option 01 is "P1". Otherwise a
        ' fixed default name is used.
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE1 = "ALUMINIUMMATT"

        End If
        FARBE2 = FARBE1

        ' ##################################################################################
        ' Übergabe der Variablen als Abmessungen

        vars.AddColor("FARBE1", FARBE1.ToString)
        ' Both keys carry the same colour name. FARBE2 is registered through AddColorShaded, while
        ' FARBE1 goes through AddColor.
        vars.AddColorShaded("FARBE2", FARBE2.ToString)
        ' The key strings, not the local names, are what the result carries. Changing a key
        ' changes the output.
        vars.AddVariable("L", TiefeA)
        vars.AddVariable("H", HoeheB)
        vars.AddVariable("N_Y", N_Y)
        vars.AddVariable("N_Z", N_Z)
        vars.AddVariable("SN", SN)
        vars.AddVariable("W", W)
        vars.AddVariable("X", X)
        vars.AddVariable("G", G)
        vars.AddVariable("EOH", EOH)
        vars.AddVariable("EOL", EOL)

        Return vars

    End Function

#End Region

#Region "Funktionen zur Berechnung der Geometrien und Produktmaße"

    Protected Friend Shared Function VARSLite_BID(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim L1, LN, DN, D As Double
        Dim IB, Dl As Integer
        Dim B, H As Double
        Dim FarbeKleid As String = String.Empty
        Dim FarbeSockel As String = String.Empty
        ' IB, Dl, B and H are set to fixed values. B (403) and H (191) never depend on the order
        ' code.
        IB = 0
        Dl = 1
        B = 403
        H = 191

        L1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        LN = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        DN = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

        ' D is DN plus 2, so DN 100 gives D 102.
        D = DN + 2

        ' IB becomes 1 only for "B" in part 01 option 05. Every other value keeps 0.
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "B" Then
            IB = 1
        End If


        ' Kleid und Sockelfarben definieren
        ' Kleidfarbe

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "" Then
            ' Only an empty Presentation in part 05 option 01 gives "ZINKMATT". Any non-empty
            ' value gives "RAL 9005". Part 06 option 01 sets the second colour by the same rule.
            FarbeKleid = "ZINKMATT"
        Else
            FarbeKleid = "RAL 9005"
        End If

        ' SockelFarbe
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            FarbeSockel = "ZINKMATT"
        Else
            FarbeSockel = "RAL 9005"
        End If

        vars.AddVariable("L1", L1)
        vars.AddVariable("LN", LN)
        vars.AddVariable("B", B)
        vars.AddVariable("H", H)
        vars.AddVariable("DN", DN)
        vars.AddVariable("D", D)
        vars.AddVariable("IB", IB)
        ' The key is "DL" in upper case, although the local is named Dl.
        vars.AddVariable("DL", Dl)
        vars.AddColor("FARBE1", FarbeKleid.ToString)
        vars.AddColor("FARBE2", FarbeSockel.ToString)
        Return vars
    End Function
    ''' <summary>
    ''' This function reads parts 01, 02, 05 and 07 and exports lengths, direction flags, a light
    ''' flag and one colour under two keys.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DID600B_L(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim Var As New VdiVariableData
        Dim Val1 As String = String.Empty
        Dim Val2 As String = String.Empty
        Dim Val3 As String = String.Empty
        Dim L1, LL, LH, D, PH_RICH, S_LUFT, SH_RICH1, SH_RICH2, N_LICHT, FRONT_SR, HINTER_SR As Double

        ' S_LUFT is always 1.
        S_LUFT = 1
        Val1 = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        L1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        LH = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)() - 100


        If (LH + 100) > 1800 Then
            D = 160
        Else
            D = 125
        End If

        ' Example with L1 1000 and LH 700: "M" centres the rest and gives 150. Any code other than
        ' "S", "L" or "M" gives 1000 - 700 - 58 = 242.
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "S" Then
            LL = 40

        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "L" Then
            LL = 43
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "M" Then
            LL = (L1 - LH) / 2
        Else
            LL = L1 - LH - 58

        End If


        ' PH_RICH is 0 only for "V". SH_RICH2 is 0 only for "R". SH_RICH1 is three-way: "V" gives
        ' 0, "H" gives 1, anything else gives 2.
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "V" Then
            PH_RICH = 0

        Else
            PH_RICH = 1

        End If

        If ordercode.GetPart("01").GetOption("07").CurrentSignature.Presentation = "R" Then
            SH_RICH2 = 0

        Else
            SH_RICH2 = 1
        End If

        If ordercode.GetPart("01").GetOption("08").CurrentSignature.Presentation = "V" Then
            SH_RICH1 = 0
        ElseIf ordercode.GetPart("01").GetOption("08").CurrentSignature.Presentation = "H" Then
            SH_RICH1 = 1
        Else
            SH_RICH1 = 2
        End If

        ' FRONT_SR and HINTER_SR stay 0 unless Val1 is "H". Both can be 1 together, for example
        ' with PH_RICH 0 and SH_RICH1 1.
        If (PH_RICH = 0 Or SH_RICH1 = 0) And Val1 = "H" Then
            FRONT_SR = 1
        End If


        If (PH_RICH = 1 Or SH_RICH1 = 1) And Val1 = "H" Then
            HINTER_SR = 1
        End If


        ' N_LICHT is inverted: a numeric 1 in part 07 option 01 gives 0, and every other value
        ' gives 1.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.GetValue(Of Double)() = 1 Then
            N_LICHT = 0
        Else
            N_LICHT = 1
        End If

        ' An empty part 05 option 01 gives "RAL 9010". Otherwise the name is taken from option 02.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "" Then
            Val3 = "RAL 9010"
        Else
            Val3 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If


        Var.AddVariable("L1", L1)
        Var.AddVariable("LH", LH)
        Var.AddVariable("LL", LL)
        Var.AddVariable("D", D)
        Var.AddVariable("PH_RICH", PH_RICH)
        Var.AddVariable("SH_RICH1", SH_RICH1)
        Var.AddVariable("SH_RICH2", SH_RICH2)
        Var.AddVariable("S_LUFT", S_LUFT)
        Var.AddVariable("N_LICHT", N_LICHT)
        Var.AddVariable("FRONT_SR", FRONT_SR)
        Var.AddVariable("HINTER_SR", HINTER_SR)
        Var.AddColor("FARBE1", Val3.ToString)
        ' The same colour name goes to FARBE1 plainly and to FARBE2 as a shaded colour.
        Var.AddColorShaded("FARBE2", Val3.ToString)

        Return Var

    End Function

    Protected Friend Shared Function VARSLite_VSD35(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim vars As New VdiVariableData
        Dim Val1 As String = String.Empty
        Dim Val2 As String = String.Empty
        Dim Val3 As String = String.Empty
        Dim L1, L, D, C, M, UM, LNEW, H4, P, Y, C56, C12, L3, HL, RV As Double


        ' L is used only as a size step of 1, 2 or 3 for the P/Y/H4 table. Any other value takes
        ' the fourth row. L itself is not exported.
        L = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Val1 = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation


        If (ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "M") Then
            M = 1
        Else
            M = 0
        End If

        If (ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "L") Then
            LNEW = 1
        Else
            LNEW = 0
        End If


        L1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        ' D is the part 02 option 02 value plus 2, so the tests against 123 and 138 below match
        ' raw values 121 and 136.
        D = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)() + 2


        ' Only the six listed Presentation strings map to a number. Anything else gives 0. UM is
        ' exported under the key "Y".
        If ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "30" Then
            UM = 30
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "55" Then
            UM = 55
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "80" Then
            UM = 80
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "104" Then
            UM = 104
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "105" Then
            UM = 105
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "129" Then
            UM = 129
        Else
            UM = 0
        End If


        ' L3 is always 5 below L1.
        L3 = L1 - 5


        ' P is the same in both groups (35, 62, 89, 116). The non-A group has larger Y and H4 for
        ' the same step. Example: L 2 gives Y 138 and H4 182 for "AS" but Y 176 and H4 202
        ' otherwise.
        If (Val1 = "AS" Or Val1 = "AK" Or Val1 = "AA") Then
            If (L = 1) Then
                P = 35
                Y = 100
                H4 = 152
            ElseIf (L = 2) Then
                P = 62
                Y = 138
                H4 = 182
            ElseIf (L = 3) Then
                P = 89
                Y = 176
                H4 = 200
            Else
                P = 116
                Y = 214
                H4 = 232
            End If
        Else
            If (L = 1) Then
                P = 35
                Y = 138
                H4 = 172
            ElseIf (L = 2) Then
                P = 62
                Y = 176
                H4 = 202
            ElseIf (L = 3) Then
                P = 89
                Y = 214
                H4 = 220
            Else
                P = 116
                Y = 254
                H4 = 252
            End If
        End If


        If (D = 123) Then
            C = 46
        ElseIf (D = 138) Then
            C = 40
        Else
            C = 48
        End If

        ' HL is 40 only for "AS" or "DS". Every other type gives 16.
        If (Val1 = "AS" Or Val1 = "DS") Then
            HL = 40
        Else
            HL = 16
        End If

        Val2 = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation


        ' C12 and C56 never both become 1. Codes other than C1, C2, C5 and C6 leave both at 0.
        If (Val2 = "C1" Or Val2 = "C2") Then
            C12 = 1
            C56 = 0
        ElseIf (Val2 = "C5" Or Val2 = "C6") Then
            C12 = 0
            C56 = 1
        Else
            C12 = 0
            C56 = 0
        End If


        ' RV is 1 only for "B00" in part 04 option 01.
        If (ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "B00") Then
            RV = 1
        Else
            RV = 0
        End If

        ' Without "P1" in part 05 option 01, FARBE1 falls back to the fixed default name. FARBE2
        ' depends only on whether part 08 option 01 is "WW".
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Val3 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            Val3 = "ALUMINIUMMATT"
        End If

        Dim Val4 As String = String.Empty
        If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "WW" Then
            Val4 = "RAL 9010"
        Else
            Val4 = "RAL 9005"
        End If

        vars.AddVariable("L1", L1)
        vars.AddVariable("C12", C12)
        vars.AddVariable("C56", C56)
        vars.AddVariable("RV", RV)
        vars.AddVariable("H4", H4)
        ' Keys and locals differ here: Y is exported as "B3", LNEW as "L" and UM as "Y". Renaming
        ' a key changes what the result carries.
        vars.AddVariable("B3", Y)
        vars.AddVariable("D", D)
        vars.AddVariable("C", C)
        vars.AddVariable("M", M)
        vars.AddVariable("L", LNEW)
        vars.AddVariable("L3", L3)
        vars.AddVariable("P", P)
        vars.AddVariable("Y", UM)
        vars.AddVariable("HL", HL)
        vars.AddColor("FARBE1", Val3.ToString)
        vars.AddColor("FARBE2", Val4.ToString)

        Return vars

    End Function

#End Region


End Class
