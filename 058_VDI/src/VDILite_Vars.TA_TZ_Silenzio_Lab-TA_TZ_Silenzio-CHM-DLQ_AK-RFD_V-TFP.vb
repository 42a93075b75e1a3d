' Builds VdiVariableData sets for several product families from an IOrderCode. Each shared
' function reads option presentations or numeric values from numbered parts of the order code and
' starts from default dimensions. It then overrides those defaults from size or variant tables and
' derives dependent values by fixed offsets. Finally it registers the values as named variables
' and colors. The functions share no state, and each one returns a fresh container. Many exported
' names differ from the local variable names, so the AddVariable mapping at the end of each
' function, not the local name, defines which value goes out under which key.
Imports CYSADEX.Business.Controllers
Imports CYSADEX.Business.Product
Imports CYSADEX.Business.Product.Vdi
Imports CYSADEX.Core.Model.IOC
Partial Public Class VDILite_Vars
#Region "Calculate Variables"

    ''' <summary>
    ''' The nominal size DN decides the base width, height, length and the LA/HD/HA values. Worked
    ''' example for DN = 200: B1 = 458 and H1 = 210. That gives Q = 210, B3 = 560, B4 = 492, H4 =
    ''' 244, BA = 460 and H3 = 281. With speed option "D", H3 becomes 361 and B3 becomes 640.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TA_TZ_Silenzio_Lab(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim B3, B4, H4, B1, H1, H3, BA, Q, L, X, Y, Z, ZX, ZY As Double
        ' DN is compared by exact equality below, so only the listed table values pick a size row.
        ' Any other value keeps the defaults.
        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' Only the presentation "D" has an effect further down. Every other value leaves H3 and B3
        ' unchanged.
        Dim OptASpeed As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation 'Abtheilung der Option A: A oder D
        ' These defaults apply to any DN that matches no branch. They are also the base for DN =
        ' 160, which only replaces B1, ZX and ZY and keeps H1 = 152, Q = 150 and L = 1035.
        B1 = 198
        H1 = 152
        Q = 150
        L = 1035
        H3 = 236
        X = 700
        Y = 350
        Z = 400
        ZX = 91
        ZY = 150
        If DN = 160 Then
            B1 = 308
            L = 1035
            ZX = 106
            ZY = 150
        ElseIf DN = 200 Then
            B1 = 458
            H1 = 210
            L = 1250
            ZX = 122
            ZY = 200
            ' For this size, Q takes the height just set, so it is 210.
            Q = H1
        ElseIf DN = 250 Then
            B1 = 598
            H1 = 201
            L = 1250
            ZX = 154
            ZY = 220
            Q = 200
        ElseIf DN = 315 Then
            B1 = 798
            H1 = 252
            L = 1250
            ZX = 178
            ZY = 260
            Q = 250
        End If

        ' These offsets must follow the size table so they use the overridden B1 and H1. Moving
        ' them above the If would derive them from the defaults.
        B3 = B1 + 102
        B4 = B1 + 34
        H4 = H1 + 34
        BA = B1 + 2
        ' H3 has its own size table. DN = 400 appears only here, so that size keeps the default
        ' widths and heights but gets H3 = 446. DN = 160 keeps the default 236.
        If DN = 200 Then
            H3 = 281
        ElseIf DN = 250 Then
            H3 = 311
        ElseIf DN = 315 Then
            H3 = 361
        ElseIf DN = 400 Then
            H3 = 446
        End If
        ' The 80 is added after the H3 table, so it stacks on the size-specific value, for example
        ' 311 + 80 = 391 for DN = 250.
        If OptASpeed = "D" Then
            H3 += 80
            B3 += 80
        End If
        ' Export mapping: H4 goes out as "H1", B4 as "B1", ZX as "LA", ZY as "HD" and Q as "HA".
        ' B1 and H1 go out as "B" and "H".
        vars.AddVariable("H", H1)
        vars.AddVariable("H1", H4)
        vars.AddVariable("H3", H3)
        vars.AddVariable("B", B1)
        vars.AddVariable("B1", B4)
        vars.AddVariable("B3", B3)
        vars.AddVariable("L", L)
        vars.AddVariable("DN", DN)
        vars.AddVariable("X", X)
        vars.AddVariable("Y", Y)
        vars.AddVariable("Z", Z)
        vars.AddVariable("LA", ZX)
        vars.AddVariable("HD", ZY)
        vars.AddVariable("BA", BA)
        vars.AddVariable("HA", Q)

        Return vars
    End Function

    ''' <summary>
    ''' Uses the same size, H3 and speed rules as the function above. Y and Z default to 300 here
    ''' instead of 350 and 400. The material option adjusts X, Y and Z, and the contact option adds
    ''' five flag values.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TA_TZ_Silenzio(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim B3, B4, H4, B1, H1, H3, BA, Q, L, X, Y, Z, Z1, Z2, O1, O2, O3, ZX, ZY As Double
        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim OptASpeed As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation 'Abtheilung der Option A: A oder D
        Dim OptDMaterial As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation ' Material der Option D:CAP, TSO, TNO,TUS,TUN,TUSD,ELAB,AR,ZN,TFP,TFF,VO,vodw
        Dim OptFContact As String = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation 'Abtheilung der Option F: NO, NC
        B1 = 198
        H1 = 152
        Q = 150
        L = 1035
        H3 = 236
        X = 700
        Y = 300
        Z = 300
        ZX = 91
        ZY = 150
        If DN = 160 Then
            B1 = 308
            L = 1035
            ZX = 106
            ZY = 150
        ElseIf DN = 200 Then
            B1 = 458
            H1 = 210
            L = 1250
            ZX = 122
            ZY = 200
            Q = H1
        ElseIf DN = 250 Then
            B1 = 598
            H1 = 201
            L = 1250
            ZX = 154
            ZY = 220
            Q = 200
        ElseIf DN = 315 Then
            B1 = 798
            H1 = 252
            L = 1250
            ZX = 178
            ZY = 260
            Q = 250
        End If

        B3 = B1 + 102
        B4 = B1 + 34
        H4 = H1 + 34
        BA = B1 + 2
        If DN = 200 Then
            H3 = 281
        ElseIf DN = 250 Then
            H3 = 311
        ElseIf DN = 315 Then
            H3 = 361
        ElseIf DN = 400 Then
            H3 = 446
        End If
        If OptASpeed = "D" Then
            H3 += 80
            B3 += 80
        End If
        ' The first material group widens all three of X, Y and Z. The second group only raises Y
        ' and Z to 350 and 400. Any other material keeps 700, 300 and 300.
        If OptDMaterial = "TUN" Or OptDMaterial = "TUS" Or OptDMaterial = "TUSD" Or OptDMaterial = "ELAB" Then
            X = 900
            Y = 350
            Z = 400
        ElseIf OptDMaterial = "Easy" Or OptDMaterial = "BC0" Or OptDMaterial = "BM0" Or OptDMaterial = "BL0" Or OptDMaterial = "BM0-J6" Or OptDMaterial = "LN0" Or OptDMaterial = "LK0" Or OptDMaterial = "XB0" Or OptDMaterial = "XD0" Or OptDMaterial = "XF0" Or OptDMaterial = "BM0-D8" Or OptDMaterial = "XSMB0" Then
            Y = 350
            Z = 400
        End If
        ' NO gives P1 = 0, P2 = 1 and O3 = 1. NC gives P1 = 1, P2 = 0 and O2 = 1. Any other
        ' presentation, empty included, falls to the Else branch. In every branch exactly one of
        ' O1, O2 and O3 is 1.
        If OptFContact = "NO" Then
            Z1 = 0
            Z2 = 1
            O1 = 0
            O2 = 0
            O3 = 1
        ElseIf OptFContact = "NC" Then
            Z1 = 1
            Z2 = 0
            O1 = 0
            O2 = 1
            O3 = 0
        Else
            Z1 = 0.707107
            Z2 = 0.707107
            O1 = 1
            O2 = 0
            O3 = 0
        End If

        vars.AddVariable("H", H1)
        vars.AddVariable("H1", H4)
        vars.AddVariable("H3", H3)
        vars.AddVariable("B", B1)
        vars.AddVariable("B1", B4)
        vars.AddVariable("B3", B3)
        vars.AddVariable("L", L)
        vars.AddVariable("DN", DN)
        vars.AddVariable("X", X)
        vars.AddVariable("Y", Y)
        vars.AddVariable("Z", Z)
        ' Z1 and Z2 are exported as "P1" and "P2".
        vars.AddVariable("P1", Z1)
        vars.AddVariable("P2", Z2)
        vars.AddVariable("O1", O1)
        vars.AddVariable("O2", O2)
        vars.AddVariable("O3", O3)
        vars.AddVariable("LA", ZX)
        vars.AddVariable("HD", ZY)
        vars.AddVariable("BA", BA)
        vars.AddVariable("HA", Q)
        Return vars
    End Function


    ''' <summary>
    ''' Reads the length D, T and the depth DT from part 02, then adjusts DT. Selects PD, SH, PA, S1
    ''' and S2 from tables and sets integer 0/1 flags from the position and feature options. Finally
    ''' it picks three color strings, each with a fixed default.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CHM(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim D, H, T, SH, L1, C, PA, S1, P2, DT, PD As Double
        Dim DL, DB, CT, VFS, VFL As Integer
        Dim Farbebasement, FarbeHauptriehmen, FarbePflegerieglung As String
        FarbeHauptriehmen = String.Empty
        Farbebasement = String.Empty
        FarbePflegerieglung = String.Empty

        Dim OptASpeed As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation 'Abtheilung der Option A: PL34, PL18
        Dim OptEColorOption As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation
        Dim OptDTogether As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation 'Abtheilung der Option D: W, G
        Dim OptGColorOption As String = ordercode.GetPart("14").GetOption("01").CurrentSignature.Presentation 'Abtheilung der Option G:RAL, P2
        Dim OptCPosition As String = ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation 'Abtheilung der Option C: VFSL, VFLS,VFSLE,D
        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        DT = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        ' PD stays 49 whenever the adjusted DT is neither 100 nor 125.
        PD = 49
        ' The 2 is added before the DT checks below, so the 100 and 125 branches match raw inputs
        ' of 98 and 123.
        DT = DT + 2
        H = 147
        DB = 0
        VFS = 0
        VFL = 0
        CT = 0
        DL = 0
        ' Worked example: D = 550 gives L1 = 530 and C = 500.
        L1 = D - 20
        C = D - 50
        FarbeHauptriehmen = "ALUMINIUMMATT"
        Farbebasement = "RAL 9005"
        FarbePflegerieglung = "RAL 9010"
        ' Example: raw DT = 98 with position VFLS gives DT = 100 and PD = 130. The next block then
        ' raises DT to 104.
        If DT = 100 Then
            If OptCPosition = "VFLS" Or OptCPosition = "VFLE" Or OptCPosition = "VFLSE" Then
                PD = 130
            Else
                PD = 49
            End If
        ElseIf DT = 125 Then
            If OptCPosition = "VFLS" Or OptCPosition = "VFLE" Or OptCPosition = "VFLSE" Then
                PD = 138
            Else
                PD = 47
            End If
        End If
        ' This +4 comes after the PD lookup, so it changes the exported depth but not which PD row
        ' was chosen.
        If OptCPosition = "VFLS" Or OptCPosition = "VFLE" Or OptCPosition = "VFLSE" Then
            DT = DT + 4
        End If
        ' Any speed other than the three listed, empty included, falls to SH = 70 and PA = 74.
        If OptASpeed = "PL35" Then
            SH = 109
            PA = 0
        ElseIf OptASpeed = "3PL35" Then
            SH = 55
            PA = 51
        ElseIf OptASpeed = "3PL18" Then
            SH = 38
            PA = 47
        Else
            SH = 70
            PA = 74
        End If
        ' Lengths outside the table split L1 evenly. For example, D = 700 gives L1 = 680, so S1 =
        ' P2 = 170.
        If D = 550 Then
            S1 = 110
            P2 = 160
        ElseIf D = 850 Then
            S1 = 185
            P2 = 235
        ElseIf D = 1000 Then
            S1 = 235
            P2 = 260
        ElseIf D = 1175 Then
            S1 = 272
            P2 = 310
        Else
            S1 = L1 / 4
            P2 = L1 / 4
        End If
        ' DL is set to 1 only when part 03, option 03 reads "LS".
        If ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation = "LS" Then
            DL = 1
        End If
        ' DB is set only for "D". The VFL positions encode two bits: VFLS sets VFS, VFLE sets VFL,
        ' and VFLSE sets both.
        If OptCPosition = "D" Then
            DB = 1
        ElseIf OptCPosition = "VFLS" Then
            VFS = 1
            VFL = 0
        ElseIf OptCPosition = "VFLE" Then
            VFS = 0
            VFL = 1
        ElseIf OptCPosition = "VFLSE" Then
            VFS = 1
            VFL = 1
        End If
        If ordercode.GetPart("09").GetOption("01").CurrentSignature.Presentation = "CT" Then
            CT = 1
        End If
        ' The main color is replaced by the free value in part 12, option 02 only when the color
        ' option is "P1". Otherwise it stays at the default string.
        If OptEColorOption = "P1" Then
            FarbeHauptriehmen = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        End If
        ' "W" and "G" choose fixed color strings. Any other value keeps the default set above.
        If OptDTogether = "W" Then
            Farbebasement = "RAL 9010"
        ElseIf OptDTogether = "G" Then
            Farbebasement = "RAL 9006"
        End If
        ' Same rule as the first color, using part 14, option 02 when the option is "P2".
        If OptGColorOption = "P2" Then
            FarbePflegerieglung = ordercode.GetPart("14").GetOption("02").CurrentSignature.Presentation
        End If

        ' Export mapping: D goes out as "L", the adjusted DT as "D", L1 as "A", C as "L1", PD as
        ' "C" and PA as "PD".
        vars.AddVariable("L", D)
        vars.AddVariable("D", DT)
        vars.AddVariable("H", H)
        vars.AddVariable("T", T)
        vars.AddVariable("A", L1)
        vars.AddVariable("SH", SH)
        vars.AddVariable("L1", C)
        vars.AddVariable("C", PD)
        vars.AddVariable("PD", PA)
        vars.AddVariable("S1", S1)
        vars.AddVariable("S2", P2)
        vars.AddVariable("DL", DL)
        vars.AddVariable("DB", DB)
        vars.AddVariable("VFLS", VFS)
        vars.AddVariable("VFLE", VFL)
        vars.AddVariable("CT", CT)
        vars.AddColor("Farbe1", FarbeHauptriehmen.ToString)
        vars.AddColor("Farbe2", Farbebasement.ToString)
        vars.AddColor("Farbe3", FarbePflegerieglung.ToString)

        Return vars
    End Function

    ''' <summary>
    ''' The return type is Object although a VdiVariableData is built, so callers get it untyped.
    ''' Menge selects one of five rows: 300, 400, 500, 600 or 625. For any other value the row
    ''' locals keep their Double default of 0, and B stays 25.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DLQ_AK(ByVal ordercode As IOrderCode) As Object
        Dim vars As New VdiVariableData
        Dim N, A_, B_, Y, Y1, H1, H2, DST, Q3, D_, Z_, LF_,
        LH_, LK_, aoff As Double
        Dim VL300, VL400, VL500, VL600, VL680, LS_, DS_ As Integer
        Dim Farbe1 As String
        Dim Menge As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim OptFVariante As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        ' H1, H2 and VL300 are the same for every row. VL680 and AOFF are never changed, so they
        ' are always exported as 0.
        H1 = 13
        VL300 = 1
        B_ = 25
        LS_ = 0
        DS_ = 0
        VL680 = 0
        H2 = 29
        ' FARBE1 takes the free value from part 05, option 02 only for "P1". Otherwise it takes
        ' the fixed default string.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe1 = "RAL 9010"
        End If
        ' LS_ and DS_ are independent 0/1 flags taken from options 05 and 04 of part 01.
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "L" Then
            LS_ = 1
        End If
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "M" Then
            DS_ = 1
        End If
        ' Worked example: Menge = 400 with variant "1" gives N = 11, A = 177 and B = 26.5, with
        ' VL300 and VL400 both 1.
        If Menge = 300 Then
            Y = 117
            Y1 = 258
            Q3 = 195
            D_ = 158
            Z_ = 95
            DST = 10
            LH_ = 4
            LF_ = 34
            LK_ = 4
            B_ = 27
            A_ = 162
            ' N is set only for variants "1" and "2". Any other variant exports N = 0.
            If OptFVariante = "1" Then
                N = 7
            ElseIf OptFVariante = "2" Then
                N = 3
            End If
        ElseIf Menge = 400 Then
            ' The VL flags accumulate. A larger row also sets the flags of the smaller sizes, so
            ' 600 and 625 set VL400, VL500 and VL600.
            VL400 = 1
            Y = 167
            Y1 = 288
            Q3 = 295
            D_ = 198
            Z_ = 131
            DST = 4
            LH_ = 2
            LF_ = 30
            LK_ = 2
            A_ = 177
            B_ = 26.5
            If OptFVariante = "1" Then
                N = 11
            ElseIf OptFVariante = "2" Then
                N = 5
            End If
        ElseIf Menge = 500 Then
            VL400 = 1
            VL500 = 1
            Y = 217
            Y1 = 358
            Q3 = 395
            D_ = 248
            Z_ = 167
            DST = 2
            LH_ = 1
            LF_ = 28.5
            LK_ = 1
            A_ = 217
            B_ = 26.5
            If OptFVariante = "1" Then
                N = 15
            ElseIf OptFVariante = "2" Then
                N = 7
            End If
        ElseIf Menge = 600 Then
            VL400 = 1
            VL500 = 1
            VL600 = 1
            Y = 267
            Y1 = 408
            Q3 = 495
            D_ = 313
            Z_ = 233
            B_ = 26
            DST = 1
            LH_ = 1
            LF_ = 27.5
            LK_ = 1
            A_ = 235
            If OptFVariante = "1" Then
                N = 19
            ElseIf OptFVariante = "2" Then
                N = 9
            End If
        ElseIf Menge = 625 Then
            VL400 = 1
            VL500 = 1
            VL600 = 1
            Y = 279.4
            Y1 = 408
            Q3 = 520
            D_ = 313
            Z_ = 259
            B_ = 27.4
            DST = 1
            LH_ = 2
            LF_ = 29.4
            LK_ = 2
            A_ = 235
            If OptFVariante = "1" Then
                N = 19
            ElseIf OptFVariante = "2" Then
                N = 9
            End If
        End If

        ' Menge goes out as "ND" and D_ as "D".
        vars.AddVariable("ND", Menge)
        vars.AddVariable("N", N)
        vars.AddVariable("A", A_)
        vars.AddVariable("B", B_)
        vars.AddVariable("Y", Y)
        vars.AddVariable("Y1", Y1)
        vars.AddVariable("H1", H1)
        vars.AddVariable("H2", H2)
        vars.AddVariable("VL300", VL300)
        vars.AddVariable("VL400", VL400)
        vars.AddVariable("VL500", VL500)
        vars.AddVariable("VL600", VL600)
        vars.AddVariable("VL680", VL680)
        vars.AddVariable("DST", DST)
        vars.AddVariable("Q3", Q3)
        vars.AddVariable("D", D_)
        vars.AddVariable("Z", Z_)
        vars.AddVariable("LF", LF_)
        vars.AddVariable("LS", LS_)
        vars.AddVariable("DS", DS_)
        vars.AddVariable("LH", LH_)
        vars.AddVariable("LK", LK_)
        vars.AddVariable("AOFF", aoff)
        vars.AddColor("FARBE1", Farbe1.ToString)

        Return vars
    End Function

    ''' <summary>
    ''' Chooses the diameters D1 and D2, the height H and the value A from DN, using ND as a
    ''' tie-break. It then sets three 0/1 flags and two colors, each from a material option with a
    ''' fixed default.
    ''' </summary>
    Protected Friend Shared Function VARSLite_RFD_V(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim DN, ND, D1, D2, H, A, C As Double
        Dim DL, M, ADE As Integer
        Dim OptGMat, OptHMat As String
        Dim Farbe1 As String = String.Empty
        Dim Farbe2 As String = String.Empty

        DN = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        ND = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        OptGMat = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        OptHMat = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        DL = 0
        M = 1
        ADE = 0
        C = 76
        Farbe2 = "ZINKMATT"
        Farbe1 = "RAL 9010"
        ' DN 200 and 250 use ND = 198 to choose A = 317 and otherwise A = 292. The last ElseIf
        ' tests ND and not DN, so any DN other than 160, 200 or 250 gets the 550/521/521 row.
        ' Example: DN = 315 and ND = 248 give A = 362. Any other ND gives 330.
        If DN = 160 Then
            D1 = 350
            D2 = 269
            H = 346
            A = 232
        ElseIf DN = 200 Then
            If ND = 198 Then
                D1 = 400
                D2 = 316
                H = 451
                A = 317
            Else
                D1 = 400
                D2 = 316
                H = 451
                A = 292
            End If
        ElseIf DN = 250 Then
            If ND = 198 Then
                D1 = 450
                D2 = 367
                H = 451
                A = 317
            Else
                D1 = 450
                D2 = 367
                H = 451
                A = 292
            End If
        ElseIf ND = 248 Then
            D1 = 550
            D2 = 521
            H = 521
            A = 362
        Else
            D1 = 550
            D2 = 521
            H = 521
            A = 330
        End If
        ' M starts at 1 and is cleared only when option 04 of part 01 has an empty presentation.
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "" Then
            M = 0
        End If
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "L" Then
            DL = 1
        End If
        If ordercode.GetPart("01").GetOption("07").CurrentSignature.Presentation = "ADE" Then
            ADE = 1
        End If
        ' P1 and P2 map to the same color string. P6 takes the free value from part 05, option 02.
        ' Every other code keeps the default string.
        If OptGMat = "P1" Then
            Farbe2 = "RAL 9006"
        ElseIf OptGMat = "P2" Then
            Farbe2 = "RAL 9006"
        ElseIf OptGMat = "P3" Then
            Farbe2 = "RAL 9010"
        ElseIf OptGMat = "P4" Then
            Farbe2 = "RAL 9005"
        ElseIf OptGMat = "P6" Then
            Farbe2 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If
        ' Same rule for the second color, using part 06, option 02 for P6.
        If OptHMat = "P1" Then
            Farbe1 = "RAL 9006"
        ElseIf OptHMat = "P2" Then
            Farbe1 = "RAL 9006"
        ElseIf OptHMat = "P3" Then
            Farbe1 = "RAL 9010"
        ElseIf OptHMat = "P4" Then
            Farbe1 = "RAL 9005"
        ElseIf OptHMat = "P6" Then
            Farbe1 = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        End If

        ' ND is exported as "D" and DN as "DN".
        vars.AddVariable("D", ND)
        vars.AddVariable("DN", DN)
        vars.AddVariable("D1", D1)
        vars.AddVariable("D2", D2)
        vars.AddVariable("H", H)
        vars.AddVariable("A", A)
        vars.AddVariable("C", C)
        vars.AddVariable("DL", DL)
        vars.AddVariable("M", M)
        vars.AddVariable("ADE", ADE)
        ' Farbe2 is registered twice, once as a plain color and once as a shaded color under
        ' "Farbe11".
        vars.AddColor("Farbe2", Farbe2.ToString)
        vars.AddColorShaded("Farbe11", Farbe2.ToString)
        vars.AddColor("Farbe1", Farbe1.ToString)

        Return vars
    End Function

    Protected Friend Shared Function VARSLite_TFP(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim numdimension, widthW1, widthTFP, widthL2, widthMS, widthD2, widthG, widthK, widthJ, widthI, widthCC, widthSL, widthCS, OptTFPValue As Double
        Dim optOptions, OptPValue As String
        Dim currentStyle As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        Dim currentFeatures As String = ordercode.GetPart("01").GetOption("07").CurrentSignature.Presentation
        OptPValue = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        widthW1 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        OptTFPValue = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        optOptions = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        ' Each size is accepted with or without its suffix. An unmatched presentation leaves
        ' numdimension at 0, so every offset below goes negative, for example widthTFP = -2.
        If OptPValue = "400" Or OptPValue = "400x16" Then
            numdimension = 400
        ElseIf OptPValue = "500" Or OptPValue = "500x24" Then
            numdimension = 500
        ElseIf OptPValue = "600" Or OptPValue = "600x24" Then
            numdimension = 600
        ElseIf OptPValue = "625" Or OptPValue = "625x24" Then
            numdimension = 625
        End If
        widthTFP = numdimension - 2
        widthL2 = numdimension - 92
        widthMS = numdimension - 29
        widthJ = numdimension - 35
        widthK = numdimension - 86
        widthI = numdimension + 42
        widthG = 215
        widthCC = 1
        widthSL = 0
        widthCS = 0

        If optOptions = "S" Then
            widthK = numdimension - 65
            widthI = numdimension - 52
        End If
        ' FD uses size - 50, except that sizes 600 and 625 use 538. TDF uses a table. VDWF uses
        ' size - 35 and also sets widthCC and widthSL. Any other style leaves D2 at 0.
        If currentStyle = "FD" Then
            widthD2 = numdimension - 50
            If numdimension = 600 Or numdimension = 625 Then
                widthD2 = 538
            End If
        ElseIf currentStyle = "TDF" Then
            If numdimension = 400 Then
                widthD2 = 336
            ElseIf numdimension = 500 Then
                widthD2 = 440
            ElseIf numdimension = 600 Or numdimension = 625 Then
                widthD2 = 530
            End If
        ElseIf currentStyle = "VDWF" Then
            widthD2 = numdimension - 35
            widthCC = 24
            widthSL = 101.7
            ' Only the suffixed 600x24 and 625x24 raise SL to 156.4. Plain "600" or "625" keep
            ' 101.7.
            If OptPValue = "600x24" Or OptPValue = "625x24" Then
                widthSL = 156.4
            End If
        End If
        ' The feature option "CC" only sets widthCS, which is exported under the key "CC".
        If currentFeatures = "CC" Then
            widthCS = 1
        End If
        ' Export mapping: widthI goes out as "L2", widthK as "L", widthL2 as "M", widthMS as "H",
        ' widthJ as "K", widthTFP as "J", widthCS as "CC" and widthCC as "I".
        vars.AddVariable("NL", numdimension)
        vars.AddVariable("G1", OptTFPValue)
        vars.AddVariable("L2", widthI)
        vars.AddVariable("D", widthW1)
        vars.AddVariable("L", widthK)
        vars.AddVariable("M", widthL2)
        vars.AddVariable("H", widthMS)
        vars.AddVariable("G", widthG)
        vars.AddVariable("K", widthJ)
        vars.AddVariable("J", widthTFP)
        vars.AddVariable("D2", widthD2)
        vars.AddVariable("CC", widthCS)
        vars.AddVariable("SL", widthSL)
        vars.AddVariable("I", widthCC)

        Return vars
    End Function

#End Region
End Class
