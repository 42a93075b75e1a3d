' Each Shared function turns one IOrderCode into a new VdiVariableData of named drawing variables
' for one product. It reads the current signature of numbered parts and options, either as a
' number through GetValue(Of Double) or as text through Presentation. It derives sizes and 0/1
' flags through threshold bands, exact-value tables and fixed constants. Most functions also add a
' FARBE1 color chosen from an option's text. No state is shared between the functions, so each
' call stands alone and they can run in any order.
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions

Partial Public Class VDILite_Vars
#Region "TVR (Axial-Rohrventilator)"
    ''' <summary>
    ''' defines the TVR variables for the axial duct fan
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_TVR(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim VarsColl As New VdiVariableData
        ' A and s are constants that are exported unchanged for every order code.
        Dim DN, DLK, De, L, L1 As Double
        Dim A As Double = 50
        Dim s As Double = 4
        Dim B, N, LIP As Double
        ' These defaults of 250/200/300 survive for any kl value not named in the groups below. A4
        ' to A6 stay 0 unless kl is in the BUSNF or TUNF group.
        Dim A1 As Double = 250
        Dim A2 As Double = 200
        Dim A3 As Double = 300
        Dim A4 As Double = 0
        Dim A5 As Double = 0
        Dim A6 As Double = 0
        ' E and E2 default to 0 and stay 0 unless kl is "Easy" and DN matches one of the cases
        ' further down.
        Dim E, E2 As Double

        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        De = DN
        ' DN picks a length band, e.g. DN 200 falls in the middle band, giving L 400, L1 312 and N
        ' 6.
        If DN < 160 Then
            L = 310
            L1 = 232
            N = 4
        ElseIf DN < 315 Then
            L = 400
            L1 = 312
            N = 6
        Else
            L = 500
            L1 = 417
            N = 8
        End If
        ' kl is compared as exact text, so case and suffixes such as "-J6" or "-D8" must match for
        ' a branch to apply.
        Dim kl As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        ' Any kl outside this list sets L/L1 to 600/517 whatever the DN, e.g. "TUN" with DN 100
        ' gives L 600 instead of 310.
        If kl <> "Easy" And kl <> "BC0" And kl <> "BL0" And kl <> "BM0" And kl <> "BM0-J6" And kl <> "LN0" And
           kl <> "LK0" And kl <> "XB0" And kl <> "XD0" And kl <> "XF0" And kl <> "BM0-D8" And kl <> "XSMB0" Then
            L = 600
            L1 = 517
        End If


        ' Only "Easy" with DN below 160 or exactly 160, 200, 250, 315 or 400 sets E. Easy with any
        ' other DN keeps E and E2 at 0.
        If kl = "Easy" And DN < 160 Then
            E = 1
            E2 = 16.3
        End If

        If kl = "Easy" And
            (DN = 160 Or DN = 200 Or DN = 250) Then
            E = 1
            E2 = 25
        End If

        If kl = "Easy" And DN = 315 Then
            E = 1
            E2 = -2.5
        End If

        If kl = "Easy" And DN = 400 Then
            E = 1
            E2 = 47.5
        End If

        ' kl holds a single string, so at most one of the following A groups matches. This group
        ' changes only A3, to 250, and restates the A1/A2 defaults.
        If (kl = "BC0" Or
            kl = "BL0" Or
            kl = "BM0" Or
            kl = "BM0-J6" Or
            kl = "LN0" Or
            kl = "LK0" Or
            kl = "XB0" Or
            kl = "XD0" Or
            kl = "XF0") And
        kl <> "XB0-D8" And
        kl <> "XSMB0" Then
            A1 = 250
            A2 = 200
            A3 = 250
        End If

        If kl = "BUDN" Or
           kl = "BUSN" Or
           kl = "BUSS" Or
           kl = "BUPN" Or
           kl = "BURN" Or
           kl = "XB4" Or
           kl = "XD4" Or
           kl = "XF4" Or
           kl = "B13" Or
           kl = "B1B" Or
           kl = "BG3" Or
           kl = "BR3" Or
           kl = "BRG" Or
           kl = "BB3" Or
           kl = "BP3" Or
           kl = "BPG" Or
           kl = "BH3" Or
           kl = "BS3" Or
           kl = "BSG" Then
            A1 = 520
            A2 = 250
            A3 = 250
        End If

        If kl = "TUN" Or
           kl = "TUS" Or
           kl = "TUSD" Then

            A1 = 550
            A2 = 350
            A3 = 400
        End If

        ' Only this group and "TUNF" give A4 to A6 nonzero values.
        If kl = "BUSNF" Or
           kl = "BUDNF" Or
           kl = "BUPNF" Or
           kl = "BURNF" Or
           kl = "BGB" Or
           kl = "BRB" Or
           kl = "BBB" Or
           kl = "BPB" Or
           kl = "BHB" Or
           kl = "BSB" Then
            A1 = 520
            A2 = 250
            A3 = 250
            A4 = 250
            A5 = 250
            A6 = 250
        End If

        If kl = "TUNF" Then
            A1 = 250
            A2 = 250
            A3 = 350
            A4 = 400
            A5 = 400
            A6 = 350
        End If

        ' DLK is DN plus a band offset, and B comes from the same band. For example, DN 250 gives
        ' DLK 283 and B 26.5, while DN 400 gives DLK 438 and B 32.
        If DN < 200 Then
            DLK = DN + 32
            B = 26
        ElseIf DN < 315 Then
            DLK = DN + 33
            B = 26.5
        ElseIf DN < 400 Then
            DLK = DN + 37
            B = 31.5
        Else
            DLK = DN + 38
            B = 32
        End If

        ' D
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then
            ' De keeps the DN value unless part 01 option 01 is "D". In that case it comes from
            ' this table, and any DN not listed, e.g. 355, falls to 498.
            If DN = 100 Then
                De = 199
            ElseIf DN = 125 Then
                De = 219
            ElseIf DN = 160 Then
                De = 261
            ElseIf DN = 200 Then
                De = 299
            ElseIf DN = 250 Then
                De = 354
            ElseIf DN = 315 Then
                De = 416
            Else
                De = 498
            End If
        End If

        ' FL
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "FL" Then
            ' This runs after the kl override, so an overridden 600 becomes 588. Moving it above
            ' that override would lose the 12 for those kl values.
            L = L - 12
        End If

        ' LIP is exported as a 0/1 flag and is 1 only for "D2".
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "D2" Then
            LIP = 1
        Else
            LIP = 0
        End If

        Dim farbe As String
        ' Part 01 option 02 picks the color: "P1" gives RAL 7001, "A2" gives STAHLMATT and any
        ' other text gives ZINKMATT.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "P1" Then
            farbe = "RAL 7001"
        ElseIf ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "A2" Then
            farbe = "STAHLMATT"
        Else
            farbe = "ZINKMATT"
        End If
        
        ' Local names and exported names differ in one place: De goes out as "DA".
        VarsColl.AddVariable("DN", DN)
        VarsColl.AddVariable("DLK", DLK)
        VarsColl.AddVariable("DA", De)
        VarsColl.AddVariable("L", L)
        VarsColl.AddVariable("L1", L1)
        VarsColl.AddVariable("A", A)
        VarsColl.AddVariable("S", s)
        VarsColl.AddVariable("B", B)
        VarsColl.AddVariable("N", N)
        VarsColl.AddVariable("LIP", LIP)
        VarsColl.AddVariable("A1", A1)
        VarsColl.AddVariable("A2", A2)
        VarsColl.AddVariable("A3", A3)
        VarsColl.AddVariable("A4", A4)
        VarsColl.AddVariable("A5", A5)
        VarsColl.AddVariable("A6", A6)
        VarsColl.AddVariable("E", E)
        VarsColl.AddVariable("E2", E2)
        ' The color goes through AddColor rather than AddVariable, under the name FARBE1.
        VarsColl.AddColor("FARBE1", farbe.ToString)
       

        Return VarsColl
    End Function

    ''' <summary>
    ''' defines the TVR lab variables for the axial duct fan
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_TVR_LAB(ByVal ordercode As IOrderCode) As VdiVariableData
        ' Follows VARSLite_TVR, but L/L1 are fixed at 600/517 and A1 to A3 at 550/350/400. Part 04
        ' is never read, and E, E2 and A4 to A6 are not exported.
        Dim VarsColl As New VdiVariableData
        Dim DN, DLK, De, L, L1 As Double
        Dim A As Double = 50
        Dim s As Double = 4
        Dim B, N, LIP As Double
        Dim A1 As Double = 550
        Dim A2 As Double = 350
        Dim A3 As Double = 400

        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        De = DN
        L = 600
        L1 = 517
        ' N uses the same DN bands as VARSLite_TVR, although L here does not depend on DN.
        If DN < 160 Then
            N = 4
        ElseIf DN < 315 Then
            N = 6
        Else
            N = 8
        End If


        If DN < 200 Then
            DLK = DN + 32
            B = 26
        ElseIf DN < 315 Then
            DLK = DN + 33
            B = 26.5
        ElseIf DN < 400 Then
            DLK = DN + 37
            B = 31.5
        Else
            DLK = DN + 38
            B = 32
        End If


        ' D
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then
            If DN = 100 Then
                De = 199
            ElseIf DN = 125 Then
                De = 219
            ElseIf DN = 160 Then
                De = 261
            ElseIf DN = 200 Then
                De = 299
            ElseIf DN = 250 Then
                De = 354
            ElseIf DN = 315 Then
                De = 416
            Else
                De = 498
            End If
        End If

        ' FL
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "FL" Then
            ' With the fixed length, "FL" always yields L 588.
            L = L - 12
        End If

        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "D2" Then
            LIP = 1
        Else
            LIP = 0
        End If

        Dim farbe As String
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "P1" Then
            farbe = "RAL 7001"
        ElseIf ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "A2" Then
            farbe = "STAHLMATT"
        Else
            farbe = "ZINKMATT"
        End If

        VarsColl.AddVariable("DN", DN)
        VarsColl.AddVariable("DLK", DLK)
        VarsColl.AddVariable("DA", De)
        VarsColl.AddVariable("L", L)
        VarsColl.AddVariable("L1", L1)
        VarsColl.AddVariable("A", A)
        VarsColl.AddVariable("S", s)
        VarsColl.AddVariable("B", B)
        VarsColl.AddVariable("N", N)
        VarsColl.AddVariable("LIP", LIP)
        VarsColl.AddVariable("A1", A1)
        VarsColl.AddVariable("A2", A2)
        VarsColl.AddVariable("A3", A3)
        VarsColl.AddColor("FARBE1", farbe.ToString)

        Return VarsColl
    End Function

    ''' <summary>
    ''' defines the TVR_EX_Vari variables for the axial duct fan
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_TVR_EX_Vari(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim VarsColl As New VdiVariableData

        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim B3, H3, C, D As Double

        ' D is DN minus 2, e.g. DN 125 gives D 123, which is the first key of the table below.
        D = DN - 2

        ' The color code is read with GetValue(Of String) rather than Presentation and is compared
        ' as "P1"/"A2" below.
        Dim farbe As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of String)

        ' Only D 123, 158, 198, 248, 313 and 398 (DN 125, 160, 200, 250, 315, 400) are matched.
        ' Any other DN leaves B3, H3 and C at 0.
        If D = 123 Then
            B3 = 372
            H3 = 221
            C = 129
        ElseIf D = 158 Then
            B3 = 372
            H3 = 221
            C = 111
        ElseIf D = 198 Then
            B3 = 463
            H3 = 311
            C = 182
        ElseIf D = 248 Then
            B3 = 463
            H3 = 311
            C = 157
        ElseIf D = 313 Then
            B3 = 627
            H3 = 461
            C = 289
        ElseIf D = 398 Then
            B3 = 627
            H3 = 461
            C = 246
        End If

        Dim FarbeString As String
        If farbe = "P1" Then
            FarbeString = "RAL 7001"
        ElseIf farbe = "A2" Then
            ' "A2" maps to ALUMINIUMMATT here, not STAHLMATT as in VARSLite_TVR.
            FarbeString = "ALUMINIUMMATT"
        Else
            FarbeString = "ZINKMATT"
        End If

        VarsColl.AddVariable("DN", DN)
        VarsColl.AddVariable("D", D)
        VarsColl.AddVariable("B3", B3)
        VarsColl.AddVariable("H3", H3)
        VarsColl.AddVariable("C", C)
        VarsColl.AddColor("FARBE1", FarbeString.ToString)

        Return VarsColl
    End Function

#End Region

#Region "FSG (Fensterschutzgitter)"
    ''' <summary>
    ''' defines the FSG variables for the window guard
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_FSG(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim VarsColl As New VdiVariableData
        ' Both dimensions are passed through unchanged as B and H.
        Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        VarsColl.AddVariable("B", B)
        VarsColl.AddVariable("H", H)

        Return VarsColl
    End Function
#End Region

#Region "WGK (Wetterschutzgitter)"
    ''' <summary>
    ''' defines the WGK variables for the weather protection bars
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_WGK(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim VarsColl As New VdiVariableData
        Dim B As Double 'Breite
        Dim H As Double 'Höhe
        Dim T1 As Double
        Dim T2 As Double
        Dim T3 As Double
        Dim S As Double  'Stäbe = S1, S2
        Dim R As Double 'Eckverstärkung = R
        Dim ONE As Double
        Dim ColorStr As String
        ColorStr = String.Empty 'leerstring vorsorgen. kann sonst später als expliziten RAL farbcode interpretiert werden.
        Dim Teilung As Double

        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        ' The loop and the 0.49 test round H/25 to the nearest whole number. H 600 gives 24 → A1
        ' 24, H 610 gives 24.4 → A1 24, and H 615 gives 24.6 → A1 25. H 10 (0.4) gives 0.
        Teilung = H / 25
        Dim A1 As Integer
        A1 = 0
        While Teilung > 1
            Teilung = Teilung - 1
            A1 = A1 + 1
        End While
        If Teilung > 0.49 Then
            A1 = A1 + 1
        End If

        ' Width bands: ONE is 1 only below 297. T1, T2 and T3 switch on cumulatively as B grows,
        ' while S alternates between 2 and 3. For example, B 1000 gives T1 1, T2 0 and S 3, and B
        ' 1800 or more sets all three T flags.
        If B < 297 Then
            ONE = 1
            T1 = 0
            T2 = 0
            T3 = 0
            S = 2
        ElseIf B < 397 Then
            ONE = 0
            T1 = 0
            T2 = 0
            T3 = 0
            S = 2
        ElseIf B < 597 Then
            ONE = 0
            T1 = 0
            T2 = 0
            T3 = 0
            S = 3
        ElseIf B < 998 Then
            ONE = 0
            T1 = 1
            T2 = 0
            T3 = 0
            S = 2
        ElseIf B < 1198 Then
            ONE = 0
            T1 = 1
            T2 = 0
            T3 = 0
            S = 3
        ElseIf B < 1397 Then
            ONE = 0
            T1 = 1
            T2 = 1
            T3 = 0
            S = 2
        ElseIf B < 1797 Then
            ONE = 0
            T1 = 1
            T2 = 1
            T3 = 0
            S = 3
        Else
            ONE = 0
            T1 = 1
            T2 = 1
            T3 = 1
            S = 3
        End If

        ' R becomes 1 once H reaches 597.
        If H < 597 Then
            R = 0
        Else
            R = 1
        End If

        ' "P1", "PS" and "S2" each take the color text from their own option (02, 03, 04) of part
        ' 06, unchanged. Any other choice gives ALUMINIUMMATT.
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ColorStr = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            ColorStr = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "S2" Then
            ColorStr = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
        Else
            ColorStr = "ALUMINIUMMATT"
        End If

        VarsColl.AddVariable("B", B)
        VarsColl.AddVariable("H", H)
        ' The rounded count A1 is exported under the name "A".
        VarsColl.AddVariable("A", A1)
        VarsColl.AddVariable("ONE", ONE)
        VarsColl.AddVariable("T1", T1)
        VarsColl.AddVariable("T2", T2)
        VarsColl.AddVariable("T3", T3)
        VarsColl.AddVariable("S", S)
        VarsColl.AddVariable("R", R)
        VarsColl.AddColor("FARBE1", ColorStr.ToString)

        Return VarsColl
    End Function
#End Region

#Region "LVC (Laborventil)"
    ''' <summary>
    ''' defines the LVC variables for the laboratory valve
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_LVC(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim VarsColl As New VdiVariableData
        Dim DN As Double

        ' The single DN value is passed through unchanged.
        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        VarsColl.AddVariable("DN", DN)

        Return VarsColl
    End Function
#End Region

#Region "PL50 (Druckluftlöschventil)"
    ''' <summary>
    ''' defines the PL50 variables for the air fire trap
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_PL50(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim VarsColl As New VdiVariableData
        Dim De, Y, HS, DBD, RAND, YS, XS As Double
        Dim EP, EA, [ME], DL As Integer
        Dim FarbeString, Farbe2 As String
        Dim D1 As Double
        Dim D, L, T As Double


        ' Ver1 picks the row of the size table below, and BS picks which of its two column sets is
        ' used.
        Dim Ver1 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        'Anst. 1-01

        Dim BS As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        'Befestigungsschiene

        Y = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        'Y
        Dim Anst2 As String = ordercode.GetPart("03").GetOption("05").CurrentSignature.Presentation
        'Anst. 1-03

        Dim EPEA As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        'Anst. 1-06-01

        Dim A8 As String = ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation
        'Anst. 1-08

        D1 = 0
        ' D1, D and L are read only when their option text is non-empty. An empty option leaves
        ' the value at 0.
        If ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation <> "" Then D1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        D = 0
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation <> "" Then
            D = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
            D = D - 5 ' -5 Korrektur für Anst. 10   / 5.4.11
        End If
        L = 0
        If ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation <> "" Then L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        'L

        T = 50
        ' G is 48 only for L 123 or 248, otherwise 50.
        If L = 123 Or L = 248 Then T = 48


        EP = 0
        EA = 0
        ' "EA" sets both EP and EA, while "EP" sets EP alone. Any other text leaves both at 0.
        If EPEA = "EP" Then
            EP = 1
        ElseIf EPEA = "EA" Then
            EP = 1 : EA = 1
        End If


        ' HS starts at 150, which the "VS" rows 1 and 2 keep. A Ver1 outside "1" to "4" leaves De
        ' and DBD at 0 and HS at 150.
        HS = 150
        If BS = "VS" Then
            If Ver1 = "1" Then
                De = 176
                DBD = 50
            ElseIf Ver1 = "2" Then
                De = 214
                DBD = 95
            ElseIf Ver1 = "3" Then
                De = 270
                HS = 175
                DBD = 140
            ElseIf Ver1 = "4" Then
                De = 335
                HS = 210
                DBD = 185
            End If
        Else
            If Ver1 = "1" Then
                De = 138
                HS = 185
                DBD = 50
            ElseIf Ver1 = "2" Then
                De = 183
                HS = 225
                DBD = 95
            ElseIf Ver1 = "3" Then
                De = 238
                HS = 275
                DBD = 140
            ElseIf Ver1 = "4" Then
                De = 278
                HS = 340
                DBD = 185
            End If
        End If
        ' 19 is taken off every row's DBD after the table, e.g. "VS" row 2 gives 95 → 76. XS below
        ' uses this reduced value.
        DBD = DBD - 19

        XS = 1
        ' For BS "HA" the non-VS column applies. Row 1 gives De 138 and DBD 31, so XS = -(138 -
        ' 31)/2 = -53.5. Any other BS keeps XS at 1.
        If BS = "HA" Then XS = -(De - DBD) / 2
        YS = 0
        ' YS uses D after its minus-5 correction. For example, D1 200 and a D option of 150 give D
        ' 145, so "RI" yields -27.5 and "LE" yields 27.5. Any other text leaves YS at 0.
        If Anst2 = "RI" Then
            YS = -(D1 - D) / 2
        ElseIf Anst2 = "LE" Then
            YS = (D1 - D) / 2
        End If
        [ME] = 1
        ' ME and DL are 1 whenever their option text is non-empty, whatever that text is.
        If ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "" Then [ME] = 0
        'ME
        DL = 1
        If ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation = "" Then DL = 0
        'DL
        RAND = 0
        ' RAND is 1 only for "B00".
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "B00" Then
            RAND = 1
        End If

        ' Part 08 picks FARBE1: "W" gives RAL 9010, "G" gives RAL 9006 and anything else gives RAL
        ' 9005.
        If A8 = "W" Then
            FarbeString = "RAL 9010"
        ElseIf A8 = "G" Then
            FarbeString = "RAL 9006"
        Else
            FarbeString = "RAL 9005"
        End If

        ' For "P1" the second color is the text of part 07 option 02 as it stands, otherwise
        ' "Aluminiummatt".
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe2 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe2 = "Aluminiummatt"
        End If

        'DBD ist D für Breite der Blatthälften

        'Variablendeklaration soweit Werte
        VarsColl.AddColor("FARBE1", FarbeString.ToString)
        VarsColl.AddColor("FARBE2", Farbe2.ToString)
        ' The exported names differ from the local ones: De→BK, L→D, T→G, HS→HK, D→LK, DBD→MS and
        ' D1→LS.
        VarsColl.AddVariable("BK", De)
        VarsColl.AddVariable("D", L)
        VarsColl.AddVariable("G", T)
        VarsColl.AddVariable("HK", HS)
        VarsColl.AddVariable("LK", D)
        VarsColl.AddVariable("ME", [ME])
        VarsColl.AddVariable("DL", DL)
        VarsColl.AddVariable("MS", DBD)
        VarsColl.AddVariable("LS", D1)
        VarsColl.AddVariable("EP", EP)
        VarsColl.AddVariable("EA", EA)
        VarsColl.AddVariable("Y", Y)
        VarsColl.AddVariable("RAND", RAND)
        VarsColl.AddVariable("YS", YS)
        VarsColl.AddVariable("XS", XS)


        Return VarsColl
    End Function
#End Region

#Region "TVE (Verteilventilator)"
    ''' <summary>
    ''' defines the TVE variables for the distribution fan
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_TVE(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim VarsColl As New VdiVariableData
        Dim De, D3, D1, D2, L, L1, L2, L3, N As Double
        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim DS, DL As Integer
        Dim FarbeString As String = String.Empty

        Dim h As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim g As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim I As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation

        ' De (DN minus 1) is exported as "D", while DN itself goes out as "NG".
        De = DN - 1
        ' These defaults apply to any DN not listed below, e.g. 100. L3 changes only for DN 400.
        D3 = 199
        D1 = 132
        D2 = 152
        L = 310
        L1 = 233
        L2 = 298
        L3 = 243
        N = 4
        DS = 0
        DL = 0

        ' DS is 1 only when part 01 option 01 is "D", and DL is 1 only when part 03 option 01 is
        ' "D2".
        If g = "D" Then
            DS = 1
        End If

        If I = "D2" Then
            DL = 1
        End If


        ' Each listed DN overrides only some defaults. For example, DN 160 changes D1 to D3 and N
        ' but keeps L 310, while DN 315 gives L 400 and N 8.
        If DN = 125 Then
            D3 = 219
            D1 = 157
            D2 = 177
        ElseIf DN = 160 Then
            D3 = 261
            D1 = 192
            D2 = 212
            N = 6
        ElseIf DN = 200 Then
            D3 = 299
            D1 = 233
            D2 = 253
            L = 400
            L1 = 312
            L2 = 388
            N = 6
        ElseIf DN = 250 Then
            D3 = 354
            D1 = 283
            D2 = 303
            L = 400
            L1 = 312
            L2 = 388
            N = 6
        ElseIf DN = 315 Then
            D3 = 416
            D1 = 352
            D2 = 378
            L = 400
            L1 = 312
            L2 = 388
            N = 8
        ElseIf DN = 400 Then
            D3 = 498
            D1 = 438
            D2 = 464
            L = 485
            L1 = 417
            L2 = 474
            L3 = 298
            N = 8
        End If

        ' "A2" maps to ALUMINIUMPOLIERT here. "P1" gives RAL 7001 and any other text gives
        ' ZINKMATT.
        If h = "P1" Then
            FarbeString = "RAL 7001"
        ElseIf h = "A2" Then
            FarbeString = "ALUMINIUMPOLIERT"
        Else
            FarbeString = "ZINKMATT"
        End If

        VarsColl.AddColor("FARBE1", FarbeString.ToString)
        VarsColl.AddVariable("D", De)
        VarsColl.AddVariable("D3", D3)
        VarsColl.AddVariable("D1", D1)
        VarsColl.AddVariable("D2", D2)
        VarsColl.AddVariable("L", L)
        VarsColl.AddVariable("L1", L1)
        VarsColl.AddVariable("L2", L2)
        VarsColl.AddVariable("L3", L3)
        VarsColl.AddVariable("N", N)
        VarsColl.AddVariable("DS", DS)
        VarsColl.AddVariable("DL", DL)
        VarsColl.AddVariable("NG", DN)

        Return VarsColl
    End Function
#End Region

#Region "AGS_UK (Aussengitter)"
    ''' <summary>
    ''' defines the AGS_UK variables for the air passage board
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Shared Function VARSLite_AGS_UK(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim VarsColl As New VdiVariableData
        Dim B, H, T As Double
        Dim FarbeString As String = String.Empty

        ' T is 1 only when part 07 option 06 reads "T".
        If ordercode.GetPart("07").GetOption("06").CurrentSignature.Presentation = "T" Then
            T = 1
        Else
            T = 0
        End If

        ' The width read here is exported under the name "L", not "B".
        B = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' "P3" gives RAL 9010. Otherwise the text of part 12 option 02 is passed to AddColor
        ' unchanged.
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P3" Then
            FarbeString = "RAL 9010"
        Else
            FarbeString = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        End If

        VarsColl.AddVariable("L", B)
        VarsColl.AddVariable("H", H)
        VarsColl.AddVariable("T", T)
        VarsColl.AddColor("FARBE1", FarbeString.ToString)

        Return VarsColl
    End Function
#End Region
End Class
