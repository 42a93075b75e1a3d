' Each shared function here turns a configured order code into a VdiVariableData set of named
' dimensions and colors for one product drawing. It reads options from numbered parts of the order
' code, as numbers through GetValue or as text through Presentation. It then derives measures from
' fixed per-size lookup chains or simple offsets, and registers them with AddVariable, AddColor or
' AddColorShaded. The functions share no state, and each builds and returns its own new result, so
' they can be called in any order. Sizes missing from a lookup chain keep the earlier default or
' zero, and several exported variable names differ from the local names that hold their values.
Partial Public Class VDILite_Vars

#Region "Durchgangskasten DUK"
    ''' <summary>
    ''' Reads the nominal size N from part 02 option 01 and fills per-size dimensions. The size
    ''' table is chosen by the design letter in part 01 option 01 ("F" or "V"). Length fields are
    ''' added for some option 02 codes, and option 03 can replace LG.
    ''' </summary>
    Protected friend Shared Function VARSLite_DUK(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim oReturnData As New VdiVariableData

        ' Assigning Nothing to a Double gives 0, so these stay 0 unless a branch below sets them.
        Dim L As Double = Nothing
        Dim L1 As Double = Nothing
        Dim L2 As Double = Nothing
        Dim L3 As Double = Nothing
        Dim N As Double
        Dim H As Double
        Dim H1 As Double
        Dim LG As Double = Nothing
        Dim DG As Double = Nothing
        Dim DR As Double
        Dim H2 As Double
        Dim HG As Double
        Dim DI As Double
        Dim LK As Double
        Dim Farbe As String = String.Empty

        N = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)() ''NL
        ' DR stays 0 when part 02 option 02 shows no text, so GetValue is only called on a filled
        ' option.
        DR = 0

        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation <> "" Then
            DR = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        End If

        ' The "F" table sets only DI, H, LK and L3, so L, L1, L2, H1, HG and H2 stay 0. A size
        ' outside 100 to 400 in the list leaves all of them 0.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "F" Then
            If N = 100 Then
                DI = 50
                H = 94
                LK = 115
                L3 = 138
            ElseIf N = 125 Then
                DI = 62.5
                H = 112
                LK = 138
                L3 = 161
            ElseIf N = 160 Then
                DI = 82
                H = 122
                LK = 201
                L3 = 225
            ElseIf N = 200 Then
                DI = 108
                H = 153
                LK = 241
                L3 = 265
            ElseIf N = 250 Then
                DI = 136
                H = 187
                LK = 291
                L3 = 315
            ElseIf N = 315 Then
                DI = 174
                H = 224
                LK = 376
                L3 = 400
            ElseIf N = 400 Then
                DI = 230
                H = 287
                LK = 461
                L3 = 485
            End If

        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "V" Then
            ' Only the "V" design sets L, as N minus 15; N = 160 gives 145.
            L = N - 15
            If N = 100 Then
                L2 = 87
                L1 = 77.5
                L3 = 50
                H = 84.7
                H1 = 146
                HG = 64.5
                H2 = 35
            ElseIf N = 125 Then
                L2 = 96
                L1 = 85.7
                L3 = 64
                H = 98.7
                H1 = 169
                HG = 72.5
                H2 = 45
            ElseIf N = 160 Then
                L2 = 105
                L1 = 94.7
                L3 = 82
                H = 113.7
                H1 = 200
                HG = 84.5
                H2 = 55
            ElseIf N = 200 Then
                L2 = 126
                L1 = 110.3
                L3 = 108
                H = 135.3
                H1 = 257
                HG = 97.2
                H2 = 65
            ElseIf N = 250 Then
                L2 = 162
                L1 = 145.8
                L3 = 136
                H = 182.8
                H1 = 302
                HG = 134.5
                H2 = 80
            ElseIf N = 315 Then
                L2 = 177
                L1 = 153.3
                L3 = 174
                H = 200
                H1 = 384
                HG = 137
                H2 = 100
            ElseIf N = 400 Then
                L2 = 201
                L1 = 177
                L3 = 231
                H = 246
                H1 = 467
                HG = 165
                H2 = 120
            End If

        End If

        ' LG and DG come from the size table only for codes A, K and R; any other code leaves both
        ' at 0.
        Select Case ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
            Case "A", "K", "R"
                If N = 100 Then
                    LG = 84
                    DG = 134
                ElseIf N = 125 Then
                    LG = 94
                    DG = 157
                ElseIf N = 160 Then
                    LG = 114
                    DG = 188
                ElseIf N = 200 Then
                    LG = 143
                    DG = 242
                ElseIf N = 250 Then
                    LG = 172
                    DG = 287
                ElseIf N = 315 Then
                    LG = 223
                    DG = 358
                ElseIf N = 400 Then
                    LG = 262
                    DG = 441
                End If
        End Select

        ' This runs after the size table, so any code E1 to E5 overrides LG with 365. For example,
        ' N = 200 with "A" and "E2" gives LG 365 and DG 242.
        Select Case ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
            Case "E1", "E2", "E3", "E4", "E5"
                LG = 365
        End Select

        ' Empty text gives the zinc color and "P0" a fixed RAL color. Any other code takes the
        ' color text from part 05 option 02.
        Select Case ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
            Case ""
                Farbe = "ZINKMATT"
            Case "P0"
                Farbe = "RAL 9010"
            Case Else
                Farbe = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End Select

        ' The exported names differ from the locals: D receives L, D1 receives L3, L receives H,
        ' D2 receives H1, X receives H2 and H receives HG. The drawing reads these exported names.
        oReturnData.AddVariable("L2", L2)
        oReturnData.AddVariable("D", L)
        oReturnData.AddVariable("L1", L1)
        oReturnData.AddVariable("D1", L3)
        oReturnData.AddVariable("N", N)
        oReturnData.AddVariable("L", H)
        oReturnData.AddVariable("D2", H1)
        oReturnData.AddVariable("X", H2)
        oReturnData.AddVariable("H", HG)
        oReturnData.AddVariable("LG", LG)
        oReturnData.AddVariable("DG", DG)
        oReturnData.AddVariable("DR", DR)
        oReturnData.AddVariable("DI", DI)
        oReturnData.AddVariable("LK", LK)
        oReturnData.AddColor("Farbe", Farbe)

        Return oReturnData

    End Function

#End Region

#Region "VARSLite_FV_EU"
    ''' <summary>
    ''' Derives four diameters from the nominal size in part 03 option 01, and a width B that
    ''' depends on the product type in part 04 option 01.
    ''' </summary>
    Protected friend Shared Function VARSLite_FV_EU(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim oReturnData As New VdiVariableData

        Dim B As Double = 375
        Dim D As Double = 98
        Dim D1 As Double = 164
        Dim D2 As Double = 158
        Dim D5 As Double = 270

        Dim Nenngroesse As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim ProductType As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        Dim N As Double = Nenngroesse
        Dim P As String = ProductType

        ' The diameters chain from N. For example, N = 125 gives D = 123, D1 = 189, D2 = 183 and
        ' D5 = 295.
        D = N - 2
        D1 = D + 66
        D2 = D1 - 6
        D5 = N + 170

        ' Type "R" uses a table for sizes 100 to 200, and other sizes keep 375. Type "Q" uses N +
        ' 190, so 125 gives 315. Any other type keeps 375.
        Select Case P
            Case "R"
                If N = 100 Then
                    B = 375
                ElseIf N = 125 Then
                    B = 410
                ElseIf N = 160 Then
                    B = 460
                ElseIf N = 200 Then
                    B = 515
                End If
            Case "Q"
                B = N + 190
        End Select

        oReturnData.AddVariable("B", B)
        oReturnData.AddVariable("D", D)
        oReturnData.AddVariable("D1", D1)
        oReturnData.AddVariable("D2", D2)
        oReturnData.AddVariable("D5", D5)

        Return oReturnData

    End Function
#End Region

#Region "VARSLite_DID_E2"
    ''' <summary>
    ''' Builds the variables for a side-specific variant. Lengths come from part 02, flags come from
    ''' text codes in parts 01 and 03 to 05, and two colors come from part 06.
    ''' </summary>
    Protected friend Shared Function VARSLite_DID_E2(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim oReturnData As New VdiVariableData

        Dim AnhN As Integer = ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of Integer)()
        Dim L As Double
        Dim K As Double = 0
        Dim BG As Double = 0
        Dim BWU As Double
        Dim D As Double
        Dim AG As Double = 73
        Dim AK As Double = 60
        Dim WW As Double = 48
        Dim LL As Double = 78
        Dim R As Integer = 0
        Dim NR As Integer = 0
        Dim SS As Integer = 1
        Dim ERS As Integer = 0
        Dim LLE As Double = 968
        Dim LWE As Double = 366
        Dim AP As Integer = 1
        Dim FARBE1 As String
        Dim FARBE2 As String

        Dim yy As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation ''L (left) or R (right)
        Dim xx As String = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation ''Variante
        Dim anBeh As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation ''Anw.Beh.
        Dim nDL As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation ''Nachdr. Lackierung
        Dim VS As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation ''ERS muss gezeichnet werden
        Dim FA As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation ''Farbe

        ' These restate the starting values. The steps below only adjust them.
        K = 0
        BG = 0
        AG = 73
        AK = 60
        WW = 48
        LL = 78
        R = 0
        NR = 0
        SS = 1
        ERS = 0
        LLE = 968
        LWE = 366
        AP = 1

        ' L, BWU and D are read numerically from part 02 options 01, 02 and 03.
        L = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        BWU = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        D = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

        ' For example, L = 1000 and BWU = 320 give K = 940 and BG = 519, or BG = 616 when the code
        ' is "VC".
        K = L - 60
        BG = BWU + 199

        If anBeh = "VC" Then
            BG = BWU + 296
        End If

        ' R and NR never both become 1. AP turns to -1 only for "L". Any other side text leaves R
        ' = NR = 0 and AP = 1.
        If yy = "R" Then
            R = 1
            NR = 0
        ElseIf yy = "L" Then
            R = 0
            NR = 1
            AP = -1
        End If

        ' A1 adds 18 and A2 adds 20 to both measures, so A2 gives AK = 80 and AG = 93.
        If xx = "A1" Then
            AK = AK + 18
            AG = AG + 18
        ElseIf xx = "A2" Then
            AK = AK + 20
            AG = AG + 20
        End If

        ' SS is 1 only for the code "Z", and ERS below is 1 only for "ERS". Every other text,
        ' including empty, gives 0.
        If nDL = "Z" Then
            SS = 1
        Else
            SS = 0
        End If

        If VS = "ERS" Then
            ERS = 1
        Else
            ERS = 0
        End If

        ' Only widths 320 and 512 are mapped. Other widths keep the default of 366.
        If BWU = 320 Then
            LWE = 366
        ElseIf BWU = 512 Then
            LWE = 546
        End If

        ' LLE always replaces its default with L minus 32. L = 1000 gives 968, the same value as
        ' the default.
        LLE = L - 32

        ' "G1" gives one RAL color to both parts. Any other code gives the two matt metal colors.
        If FA = "G1" Then
            FARBE1 = "RAL 9005"
            FARBE2 = "RAL 9005"
        Else
            FARBE1 = "ZINKMATT"
            FARBE2 = "KUPFERMATT"
        End If

        oReturnData.AddVariable("L", L)
        oReturnData.AddVariable("K", K)
        oReturnData.AddVariable("BG", BG) '3 Breit bis BWU + 199
        oReturnData.AddVariable("BWU", BWU) '4 Bautiefe-Wandoeffnung
        oReturnData.AddVariable("D", D)  '5 Breite des B
        oReturnData.AddVariable("AG", AG)  '6 Laengenmass Gitter 
        oReturnData.AddVariable("AK", AK)  '7 Laengenmass Korb
        oReturnData.AddVariable("WW", WW)  '8 Wirkstoffwinkel
        oReturnData.AddVariable("LL", LL) '9 Laengenmass Lueftung
        oReturnData.AddVariable("R", R) '10 Bezug zum Gerate
        oReturnData.AddVariable("NR", NR) '11 Nachruestung
        oReturnData.AddVariable("LLE", LLE) '12 Laenge Luefterergtzung
        oReturnData.AddVariable("ERS", ERS) '13 Ersetzen
        oReturnData.AddVariable("LWE", LWE) '14 Breite ZwischenwanderEnde
        oReturnData.AddVariable("SS", SS) '15 Schoortstein
        oReturnData.AddVariable("AP", AP) '16 Anpassung
        oReturnData.AddColor("FARBE1", FARBE1.ToString)
        oReturnData.AddColor("FARBE2", FARBE2.ToString)

        Return oReturnData

    End Function
#End Region

#Region "VARSLite_DID614"
    ''' <summary>
    ''' Reads the length L and depth D from part 02 and splits L into length bands that set B, L1
    ''' and G. The color comes from part 03.
    ''' </summary>
    Protected friend Shared Function VARSLite_DID614(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim oReturnData As New VdiVariableData

        Dim L As Double
        Dim B As Double
        Dim D As Double
        Dim A As Double
        Dim H As Double
        Dim G As Double = 0
        Dim L1 As Double = 0
        Dim Farbe As String

        L = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        D = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        H = 245
        A = 143
        L1 = 0
        G = 0
        ' Only D = 123 switches H and A to 230 and 125. Every other depth keeps 245 and 143.
        If D = 123 Then
            H = 230
            A = 125
        End If

        ' There are three bands. Below 1193, B = L and L1 = 522. From 1193 up to 1242, B = L - 600
        ' and L1 = 1122; both of these bands use G = 47.5. From 1243 up, B = L - 625, L1 = 1147
        ' and G = 35. For example, L = 1200 gives B = 600, and L = 1500 gives B = 875.
        If L < 1243 Then
            If L < 1193 Then
                B = L
                L1 = 522
            Else
                B = L - 600
                L1 = 1122
            End If
            G = 47.5
        Else
            G = 35
            B = L - 625
            L1 = 1147
        End If

        ' "P1" takes the color text from part 03 option 02. Any other code uses a fixed RAL color.
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe = ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe = "RAL 9010"
        End If

        oReturnData.AddVariable("L", L)
        oReturnData.AddVariable("B", B)
        oReturnData.AddVariable("D", D)
        oReturnData.AddVariable("A", A)
        oReturnData.AddVariable("H", H)
        oReturnData.AddVariable("G", G)
        oReturnData.AddVariable("L1", L1)
        oReturnData.AddColor("Farbe", Farbe)
        ' The same color is registered twice, once plain under Farbe and once shaded under Farbe2.
        oReturnData.AddColorShaded("Farbe2", Farbe.ToString)

        Return oReturnData

    End Function
#End Region

#Region "VARSLite_CA_CZ"
    ''' <summary>
    ''' Derives the outer size DA, flange-style values and a count N from the nominal size DN and an
    ''' angle code. The length is taken from part 02 option 03 less 120.
    ''' </summary>
    Protected friend Shared Function VARSLite_CA_CZ(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim oReturnData As New VdiVariableData

        Dim DN, DA, L, D1, D2, B, B1 As Double
        Dim N As Integer
        Dim C_L As Integer

        DN = 200
        DA = 180
        C_L = 1
        D1 = 20
        D2 = 4
        B = 108
        N = 4

        L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim AusfürV As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation ''K2=rund, D2=eckig
        Dim DimRP As String = ordercode.GetPart("02").GetOption("04").CurrentSignature.Presentation ''25=Winkel 25°,50=Winkel 50°,100=Winkel 100°
        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)() ''NL

        DA = 180
        C_L = 1
        D1 = 20
        D2 = 4
        B = 108
        N = 4
        L = L - 120

        ' Code "25" uses a table only, so an unlisted DN keeps DA = 180. Code "50" starts from DN
        ' + 100, so DN = 200 gives 300, and listed sizes are replaced, for example 250 gives 355.
        ' Code "100" starts from DN + 200 with its own replacements. Any other code keeps 180.
        If DimRP = "25" Then
            If DN = 80 Then
                DA = 125
            ElseIf DN = 100 Then
                DA = 150
            ElseIf DN = 125 Then
                DA = 180
            ElseIf DN = 160 Then
                DA = 200
            ElseIf DN = 200 Then
                DA = 250
            End If
        ElseIf DimRP = "50" Then
            DA = DN + 100
            If DN = 125 Then
                DA = 224
            ElseIf DN = 160 Then
                DA = 250
            ElseIf DN = 250 Then
                DA = 355
            ElseIf DN = 315 Then
                DA = 400
            End If
        ElseIf DimRP = "100" Then
            DA = DN + 200
            If DN = 125 Then
                DA = 315
            ElseIf DN = 160 Then
                DA = 355
            ElseIf DN = 315 Then
                DA = 500
            ElseIf DN = 450 Then
                DA = 630
            ElseIf DN = 500 Then
                DA = 710
            ElseIf DN = 560 Then
                DA = 800
            ElseIf DN = 630 Then
                DA = 900
            ElseIf DN = 710 Then
                DA = 900
            End If
        End If

        ' C_L is 1 only for "D2"; any other text gives 0.
        If AusfürV = "D2" Then
            C_L = 1
        Else
            C_L = 0
        End If

        If DN < 140 Then
            D1 = 20
            D2 = 4
            B = DN + 30
        ElseIf 140 <= DN And DN < 280 Then
            D1 = 25
            D2 = 5
            B = DN + 35
        ElseIf 280 <= DN And DN < 560 Then
            D1 = 30
            D2 = 6
            B = DN + 40
        ElseIf 560 <= DN And DN < 1120 Then
            D1 = 35
            D2 = 6
            B = DN + 40
        ElseIf 1120 <= DN And DN <= 2000 Then
            D1 = 40
            D2 = 8
        End If

        ' This comes after the bands, so these fixed widths always win for the listed large sizes.
        If DN = 1120 Then
            B = 1174
        ElseIf DN = 1250 Then
            B = 1311
        ElseIf DN = 1400 Then
            B = 1465
        ElseIf DN = 1600 Then
            B = 1637
        ElseIf DN = 1800 Then
            B = 1830
        ElseIf DN = 2000 Then
            B = 2047
        End If

        ' N rises with DN in steps. For example, DN = 315 gives 8 and DN = 1000 gives 24, while DN
        ' above 2000 keeps 4.
        If DN < 140 Then
            N = 4
        ElseIf 140 <= DN And DN < 280 Then
            N = 6
        ElseIf 280 <= DN And DN < 400 Then
            N = 8
        ElseIf 400 <= DN And DN < 560 Then
            N = 12
        ElseIf 560 <= DN And DN < 800 Then
            N = 16
        ElseIf 800 <= DN And DN < 1600 Then
            N = 24
        ElseIf 1600 <= DN And DN <= 2000 Then
            N = 32
        End If

        ' The exported names differ from the locals: B receives D1, B1 receives D2 and K receives
        ' B.
        oReturnData.AddVariable("DA", DA)
        oReturnData.AddVariable("L", L)
        oReturnData.AddVariable("D2", B1)
        oReturnData.AddVariable("B", D1)
        oReturnData.AddVariable("B1", D2)
        oReturnData.AddVariable("K", B)
        oReturnData.AddVariable("DN", DN)
        oReturnData.AddVariable("N", N)
        oReturnData.AddVariable("C_L", C_L)
        Return oReturnData


    End Function
#End Region

#Region "VARSLite_CK"
    ''' <summary>
    ''' Derives a connection diameter, a basket length and flange values from the nominal size DN,
    ''' the length LN and T. The values depend on the fitting text in part 01 option 03.
    ''' </summary>
    Protected friend Shared Function VARSLite_CK(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim oReturnData As New VdiVariableData

        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)() '10
        Dim LN As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)() '15 ''L
        Dim D3 As Double '2 Anschlussdurchmesser
        Dim T As Double = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)() '3 
        Dim N As Double = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)()
        Dim ExtBef As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation ''side of cleaningopening

        Dim KL As Double = LN - 240 '6 Korblaenge
        Dim K As Double = 0 '8 Kanaltiefe
        Dim DL As Integer = 0
        Dim N1 As Integer = 0
        Dim Farbe As String = "ALUMINIUMMATT"
        ' DL is 1 only for "D2" or "AS".
        If ExtBef = "D2" Or ExtBef = "AS" Then
            DL = 1
        End If

        Dim AbstR As Double = 0

        ' AbstR is set only for "FL" or "FK". DN = 250 gives 25, sizes from 251 to 559 give 30,
        ' and 560 or more gives 35. Sizes below 250 stay at 0.
        If ExtBef = "FL" Or ExtBef = "FK" Then
            If DN = 250 Then
                AbstR = 25
            ElseIf DN > 250 Then
                If DN < 560 Then
                    AbstR = 30
                Else
                    AbstR = 35
                End If
            End If
        End If

        ' K depends on AbstR below DN 1000, with AbstR 0 or 35 both giving DN + 40. For example,
        ' DN = 315 (AbstR 30) gives 352, and DN = 200 (AbstR 0) gives 240. DN of 1000 or more
        ' gives DN + 41. Other codes leave K at 0.
        If ExtBef = "FL" Or ExtBef = "FK" Then
            If DN < 1000 Then
                If AbstR = 25 Then
                    K = DN + 33
                ElseIf AbstR = 30 Then
                    If DN < 400 Then
                        K = DN + 37
                    Else
                        K = DN + 38
                    End If
                Else
                    K = DN + 40
                End If

            Else
                K = DN + 41
            End If
        End If

        ' Below DN 800, N1 follows AbstR (25 gives 26, 30 gives 8, 35 gives 12), and AbstR 0
        ' leaves N1 at 0. From DN 800 up, N1 is 16.
        If ExtBef = "FL" Or ExtBef = "FK" Then
            If DN < 800 Then
                If AbstR = 25 Then
                    N1 = 26
                ElseIf AbstR = 30 Then
                    N1 = 8
                ElseIf AbstR = 35 Then
                    N1 = 12
                End If
            Else
                N1 = 16
            End If
        End If

        If LN = 1500 Then
            KL = 1200
        End If
        ' D3 is only looked up for T = 50 or T = 100. Any other T or unlisted DN leaves D3 at 0.
        If T = 50 Then
            If DN = 250 Then
                D3 = 354
            ElseIf DN = 315 Then
                D3 = 405
            ElseIf DN = 400 Then
                D3 = 505
            End If
        ElseIf T = 100 Then
            If DN = 250 Then
                D3 = 455
            ElseIf DN = 315 Then
                D3 = 505
            ElseIf DN = 400 Then
                D3 = 605
            ElseIf DN = 450 Then
                D3 = 636
            ElseIf DN = 500 Then
                D3 = 716
            ElseIf DN = 560 Then
                D3 = 806
            ElseIf DN = 630 Then
                D3 = 806
            ElseIf DN = 710 Then
                D3 = 908
            ElseIf DN = 800 Then
                D3 = 1008
            ElseIf DN = 900 Then
                D3 = 1128
            ElseIf DN = 1000 Then
                D3 = 1258
            End If
        End If

        ' Empty text in part 01 option 02 gives the zinc color. Otherwise the aluminium default
        ' stays.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            Farbe = "ZINKMATT"
        End If

        ' "T" is exported from N (part 02 option 05), not from the local T. "B" carries AbstR and
        ' "N" carries N1.
        oReturnData.AddVariable("DN", DN)
        oReturnData.AddVariable("D3", D3)
        oReturnData.AddVariable("LN", LN)
        oReturnData.AddVariable("T", N)
        oReturnData.AddVariable("KL", KL)
        oReturnData.AddVariable("DL", DL)
        oReturnData.AddVariable("B", AbstR)
        oReturnData.AddVariable("K", K)
        oReturnData.AddVariable("N", N1)
        oReturnData.AddColor("Farbe", Farbe)
        Return oReturnData


    End Function

#End Region

#Region "VARSLite_CF"
    ''' <summary>
    ''' Derives the diameters from DN and an offset A chosen by the variant in part 01 option 01. A
    ''' is then reused for the overall length, which depends on the code in part 04 option 01.
    ''' </summary>
    Protected friend Shared Function VARSLite_CF(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim oReturnData As New VdiVariableData

        ' L3 is exported as DL. It drops to 0 only when the part 04 code is empty.
        Dim L3 As Integer = 1 ''oberer Querflansch an Haube fehlt
        Dim DN, L, D, D1, D2, D3, L1, A As Double
        Dim ausfr As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim DIN_PN As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

        ' Variant "025" starts A at 61, with 55, 60 or 66 for DN 80, 100 or 125. The other variant
        ' starts at 111, with 112 for DN up to 100 and 116 for DN 250.
        If ausfr = "025" Then
            A = 61
            If DN = 80 Then
                A = 55
            ElseIf DN = 100 Then
                A = 60
            ElseIf DN = 125 Then
                A = 66
            End If
        Else
            A = 111
            If DN <= 100 Then
                A = 112
            ElseIf DN = 250 Then
                A = 116
            End If
        End If

        ' For example, the second variant with DN = 160 gives A = 111, D = 159, D1 = 171 (the +11
        ' case from 160 up), D2 = 173 and D3 = 271.
        D = DN - 1
        D1 = DN + 8 + 2
        D2 = DN + 13
        D3 = DN + A
        If DN >= 160 Then
            D1 = DN + 9 + 2
        End If

        L1 = L
        A = L + 150
        If DIN_PN = "BK2" Then
            A = L + 138
        ElseIf DIN_PN = "AS2" Then
            D = DN
        ElseIf DIN_PN = "" Then
            L3 = 0
        End If

        oReturnData.AddVariable("DN", DN)
        oReturnData.AddVariable("D", D)
        oReturnData.AddVariable("D1", D1)
        oReturnData.AddVariable("D2", D2)
        oReturnData.AddVariable("D3", D3)
        oReturnData.AddVariable("DL", L3)
        oReturnData.AddVariable("L", A)
        oReturnData.AddVariable("L1", L1)
        Return oReturnData

    End Function
#End Region

#Region "VARSLite_VME"
    ''' <summary>
    ''' Sets the fixed length L = 400 and derives H1 and the offsets A1 and A2, with flags M1 and M2
    ''' keyed on the size shown in part 02 option 02.
    ''' </summary>
    Protected friend Shared Function VARSLite_VME(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim oReturnData As New VdiVariableData

        Dim L, B, H, H1, A1, A2 As Double
        Dim M1, M2 As Integer
        ' N is the text of the same option that H is read from as a number. The numeric
        ' comparisons below rely on Visual Basic converting that text to a number.
        Dim N = ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        L = 400
        H1 = H + 60
        M1 = 1
        M2 = 1
        A1 = 0
        A2 = 0

        ' Size 100 clears both flags. Sizes 200 to 400 set A2 = N - 80 and clear only M1. Sizes
        ' 500 and up set A1 and A2 from the table and keep both flags at 1. Unlisted sizes keep
        ' zeros and flags of 1.
        If N = 100 Then
            M1 = 0
            M2 = 0
        ElseIf N = 200 Then
            A2 = 120
            M1 = 0
        ElseIf N = 300 Then
            A2 = 220
            M1 = 0
        ElseIf N = 400 Then
            A2 = 320
            M1 = 0
        ElseIf N = 500 Then
            A1 = 121
            A2 = 178
        ElseIf N = 600 Then
            A1 = 135
            A2 = 250
        ElseIf N = 800 Then
            A1 = 190
            A2 = 340
        ElseIf N = 1000 Then
            A1 = 245
            A2 = 430
        End If

        ' For this one series, sizes below 400 get H1 fixed at 350 instead of H + 60.
        If ordercode.Serie = "VME-Vari-2014" Then
            If N < 400 Then
                H1 = 350
            End If
        End If

        oReturnData.AddVariable("L", L)
        oReturnData.AddVariable("B", B)
        oReturnData.AddVariable("H", H)
        oReturnData.AddVariable("H1", H1)
        oReturnData.AddVariable("A1", A1)
        oReturnData.AddVariable("A2", A2)
        oReturnData.AddVariable("M1", M1)
        oReturnData.AddVariable("M2", M2)
        Return oReturnData

    End Function
#End Region

    ''' <summary>
    ''' Reads the width B, height H and length L from part 03 and a variant code from part 06. It
    ''' sets side flags and derives placement measures, some of which the width table then
    ''' overrides.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KA_EU(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim oReturnData As New VdiVariableData

        Dim B As Double
        Dim H As Double
        Dim W As Double
        Dim Z As Double
        Dim L As Double
        Dim LW As Double
        Dim LP As Double
        Dim MX As Double
        Dim HAH As Double
        Dim LHM As Double
        Dim LGS As Double

        Dim farbe1 As String = "ALUMINIUMMATT"
        Dim SM As Integer = 0
        Dim SMS As Integer = 1
        Dim SAHL As Integer = 0
        Dim SAHR As Integer = 0


        ' HAH stays 60 unless a lower variant ("Z02LU" or "Z02RU") raises it to 190.
        HAH = 60 ''pauschal für H1
        LP = 66.5
        W = 160
        Dim N_PN As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        B = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()
        L = ordercode.GetPart("03").GetOption("03").CurrentSignature.GetValue(Of Double)()
        ' Code "2" switches the first color from aluminium to zinc.
        If N_PN = "2" Then
            farbe1 = "ZINKMATT"
        End If
        Dim Variante As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation

        LP = 66.5
        ' LW is B + 167, so B = 800 gives 967. The side variants add 66.5, giving 1033.5.
        LW = B + 300 - 133
        MX = -(B / 4) - 55
        LHM = 110
        LGS = 85

        ' Left variants set SAHL and right variants set SAHR with LP = 0. "Z02" alone sets SM.
        ' Unknown codes keep every flag at 0.
        Select Case Variante
            Case "Z00"
                SM = 0
            Case "Z02"
                SM = 1
            Case "Z02LU"
                SAHL = 1
                LW = LW + 66.5
                HAH = 190
            Case "Z02LO"
                SAHL = 1
                LW = LW + 66.5
            Case "Z02RU"
                LP = 0
                SAHR = 1
                LW = LW + 66.5
                HAH = 190
            Case "Z02RO"
                LP = 0
                SAHR = 1
                LW = LW + 66.5
            Case Else
                SM = 0
                SAHR = 0
                SAHL = 0
        End Select

        ' Any width from 250 to 600 resets LW to 267, dropping the variant's added 66.5, and
        ' clears SMS. Widths 700 to 1200 set Z to B / 2 - 65. LHM is 610 for 700 and 800, and B -
        ' 190 from 900 up. Other widths keep Z = 0 and LHM = 110.
        Select Case B
            Case 250 To 600
                SMS = 0
                Z = 85
                LW = 267
                MX = -55
                LHM = 110
                LGS = 94

            Case 700
                Z = 285
                LHM = 610
            Case 800
                Z = 335
                LHM = 610
            Case 900
                Z = 385
                LHM = 710
            Case 1000
                Z = 435
                LHM = 810
            Case 1100
                Z = 485
                LHM = 910
            Case 1200
                Z = 535
                LHM = 1010

        End Select

        ' MX always reduces to minus half of LHM, so LHM = 810 gives -405. It is exported as HMR.
        MX = (B - LHM) / 2 - (B / 2)

        ' Heights 300, 400 and 500 give W = H - 65. Any other height keeps 160.
        Select Case H
            Case 500
                W = 435
            Case 400
                W = 335
            Case 300
                W = 235
        End Select

        oReturnData.AddColor("FARBE1", farbe1.ToString)
        oReturnData.AddVariable("B", B)
        oReturnData.AddVariable("H", H)
        oReturnData.AddVariable("L", L)
        oReturnData.AddVariable("W", W)
        oReturnData.AddVariable("Z", Z)
        oReturnData.AddVariable("SM", SM)
        oReturnData.AddVariable("SMS", SMS)
        oReturnData.AddVariable("SAHR", SAHR)
        oReturnData.AddVariable("SAHL", SAHL)
        oReturnData.AddVariable("LW", LW)
        oReturnData.AddVariable("LP", LP)
        oReturnData.AddVariable("HAH", HAH)
        oReturnData.AddVariable("HMR", MX)
        oReturnData.AddVariable("LHM", LHM)
        oReturnData.AddVariable("LGS", LGS)
        Return oReturnData


    End Function

End Class
