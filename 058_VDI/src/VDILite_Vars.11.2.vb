' Turns a configured order code into the named numbers and colors used for several product
' families, with one shared function per family. Each function reads parts and options by
' two-digit keys, takes free numeric entries through GetValue(Of Double) and compares Presentation
' text for choices. Those choices become dimensions, 0/1 flags and color names, which are added to
' a new VdiVariableData that the function returns. The functions share no state and call none of
' the others, so they can run in any order. Most choices that match no listed value fall to a
' final Else branch with a fixed default.
Imports VDI.DB.db_VDI
Imports CYSADEX.Core.Model.IOC
Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Sets the DID600B_L variables. It starts from length L1 and a stored LH that is 100 below the
    ''' entered height. From these it works out the diameter D and the offset LL, then turns the
    ''' direction options into PH_RICH, SH_RICH1 and SH_RICH2. FRONT_SR and HINTER_SR are derived
    ''' from those flags together with the first color choice.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DID600B_L(ordercode As IOrderCode) As VdiVariableData

        Dim vdiVarSet As New VdiVariableData

        ' Visual Basic starts every Double at 0, so FRONT_SR and HINTER_SR stay 0 unless one of
        ' the conditions below sets them to 1.
        Dim L1, LH, LL, D, B, PH_RICH, SH_RICH1, SH_RICH2, S_LUFT, N_LICHT, FRONT_SR, HINTER_SR As Double
        Dim FARBE1_name As String = String.Empty
        Dim FARBE2_name As String = String.Empty
        Dim FARBE As String = String.Empty

        ' S_LUFT is a constant 1 for this family and is passed through unchanged.
        S_LUFT = 1


        ' This presentation is not sent out as a color. It only decides whether FRONT_SR and
        ' HINTER_SR can be set.
        FARBE1_name = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        L1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' LH holds the entered value minus 100. The D test below adds the 100 back so that it
        ' compares the value as entered.
        LH = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) - 100


        ' Only an entered height strictly above 1800 selects 160. An entered 1900 gives LH 1800,
        ' the test sees 1900 and D is 160. An entered 1800 gives D 125.
        If (LH + 100) > 1800 Then
            D = 160
        Else
            D = 125
        End If

        ' S and L give fixed offsets. M centers LH within L1, and any other choice leaves 58 at
        ' the far end. With L1 2000 and LH 1800, M gives 100 and any other choice gives 142.
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "S" Then
            LL = 40
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "L" Then
            LL = 43
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "M" Then
            LL = (L1 - LH) / 2
        Else
            LL = L1 - LH - 58
        End If

        ' Only V gives 0. Every other presentation, including one not listed, gives 1.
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

        ' SH_RICH1 has three states: V gives 0, H gives 1 and anything else gives 2. A value of 2
        ' cannot trigger either SR flag below.
        If ordercode.GetPart("01").GetOption("08").CurrentSignature.Presentation = "V" Then
            SH_RICH1 = 0
        ElseIf ordercode.GetPart("01").GetOption("08").CurrentSignature.Presentation = "H" Then
            SH_RICH1 = 1
        Else
            SH_RICH1 = 2
        End If

        ' The two SR tests are independent, so both flags can be 1 at once. For example, PH_RICH 0
        ' with SH_RICH1 1 and color H sets both. Without color H neither flag is set.
        If ((PH_RICH = 0 Or SH_RICH1 = 0) And FARBE1_name = "H") Then
            FRONT_SR = 1
        End If

        If ((PH_RICH = 1 Or SH_RICH1 = 1) And FARBE1_name = "H") Then
            HINTER_SR = 1
        End If

        ' The flag is inverted. An entered 1 gives N_LICHT 0, and any other number gives 1.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.GetValue(Of Double) = 1 Then
            N_LICHT = 0

        Else
            N_LICHT = 1
        End If

        ' When the color option of part 05 has no presentation text, the default RAL 9010 is used.
        ' Otherwise the second option supplies the color name.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "" Then
            FARBE = "RAL 9010"
        Else
            FARBE = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        vdiVarSet.AddVariable("L1", L1)
        vdiVarSet.AddVariable("LH", LH)
        vdiVarSet.AddVariable("LL", LL)
        vdiVarSet.AddVariable("D", D)
        vdiVarSet.AddVariable("PH_RICH", PH_RICH)
        vdiVarSet.AddVariable("SH_RICH1", SH_RICH1)
        vdiVarSet.AddVariable("SH_RICH2", SH_RICH2)
        vdiVarSet.AddVariable("S_LUFT", S_LUFT)
        vdiVarSet.AddVariable("N_LICHT", N_LICHT)
        vdiVarSet.AddVariable("FRONT_SR", FRONT_SR)
        vdiVarSet.AddVariable("HINTER_SR", HINTER_SR)

        ' Both color slots get the same name. FARBE2 is registered through the shaded variant.
        vdiVarSet.AddColor("FARBE1", FARBE.ToString)
        vdiVarSet.AddColorShaded("FARBE2", FARBE.ToString)
        Return vdiVarSet

    End Function

    ''' <summary>
    ''' Sets the VSD35 variables. N and the version group pick P, B3 and H4 from fixed tables. The
    ''' entered diameter plus 2 picks C, and the version picks HL. The color code becomes the C12
    ''' and C56 flags, and parts 04, 05 and 08 give RV and the two color names.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VSD35(ordercode As IOrderCode) As VdiVariableData

        Dim vdiVarSet As New VdiVariableData

        Dim L1, C12, C56, RV, H4, B3, D, C, M, L, L3, P, Y, HL, N As Double
        Dim version, FARBCODE As String
        Dim FARBE1_name As String = String.Empty
        Dim FARBE2_name As String = String.Empty

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''Start '' '''''''''''''''''''''''''''''''''''''''''''''
        N = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of Double)
        version = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        ' M and L are simple 0/1 flags. Each is 1 only for its exact letter.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "M" Then
            M = 1
        Else
            M = 0
        End If
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "L" Then
            L = 1
        Else
            L = 0
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''	End	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''	Start	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        L1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' D is stored 2 above the entered value, so the C lookup below compares against the raised
        ' number. An entered 121 gives 123, which gives C 46.
        D = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) + 2

        ' Only the six listed texts map to their own number, so Y is 30, 55, 80, 104, 105 or 129.
        ' Any other text gives 0.
        If ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "30" Then
            Y = 30
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "55" Then
            Y = 55
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "80" Then
            Y = 80
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "104" Then
            Y = 104
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "105" Then
            Y = 105
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "129" Then
            Y = 129
        Else
            Y = 0
        End If


        ' L3 is always 5 below L1, whatever the other options are.
        L3 = L1 - 5

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''  End  ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        If version = "AS" Or version = "AK" Or version = "AA" Then
            If N = 1 Then
                P = 35
                B3 = 100
                H4 = 152
            ElseIf N = 2 Then
                P = 62
                B3 = 138
                H4 = 182
            ElseIf N = 3 Then
                P = 89
                B3 = 176
                H4 = 200
            Else
                P = 116
                B3 = 214
                H4 = 232
            End If
        Else
            If N = 1 Then
                P = 35
                B3 = 138
                H4 = 172
            ElseIf N = 2 Then
                P = 62
                B3 = 176
                H4 = 202
            ElseIf N = 3 Then
                P = 89
                B3 = 214
                H4 = 220
            Else
                P = 116
                B3 = 254
                H4 = 252
            End If
        End If

        ' C is 46 for a stored D of 123 and 40 for 138. Every other diameter gets 48.
        If D = 123 Then
            C = 46
        ElseIf D = 138 Then
            C = 40
        Else
            C = 48
        End If

        ' AS and DS share HL 40 even though they fall in different table groups above. Every other
        ' version gets 16.
        If version = "AS" Or version = "DS" Then
            HL = 40
        Else
            HL = 16
        End If

        FARBCODE = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation

        ' C12 and C56 are never both 1. A color code outside C1, C2, C5 and C6 leaves both at 0.
        If FARBCODE = "C1" Or FARBCODE = "C2" Then
            C12 = 1
            C56 = 0
        ElseIf FARBCODE = "C5" Or FARBCODE = "C6" Then
            C12 = 0
            C56 = 1
        Else
            C12 = 0
            C56 = 0
        End If

        ' RV is 1 only for the exact presentation B00.
        If ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "B00" Then
            RV = 1
        Else
            RV = 0
        End If

        ' With P1 the customer color comes from the second option's presentation. Any other choice
        ' uses ALUMINIUMMATT.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1_name = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE1_name = "ALUMINIUMMATT"
        End If

        ' WW gives RAL 9010. Any other choice, including an empty one, gives RAL 9005.
        If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "WW" Then
            FARBE2_name = "RAL 9010"
        Else
            FARBE2_name = "RAL 9005"
        End If

        vdiVarSet.AddVariable("L1", L1)
        vdiVarSet.AddVariable("C12", C12)
        vdiVarSet.AddVariable("C56", C56)
        vdiVarSet.AddVariable("RV", RV)
        vdiVarSet.AddVariable("H4", H4)
        vdiVarSet.AddVariable("B3", B3)
        vdiVarSet.AddVariable("D", D)
        vdiVarSet.AddVariable("C", C)
        vdiVarSet.AddVariable("M", M)
        vdiVarSet.AddVariable("L", L)
        vdiVarSet.AddVariable("L3", L3)
        vdiVarSet.AddVariable("P", P)
        vdiVarSet.AddVariable("Y", Y)
        vdiVarSet.AddVariable("HL", HL)

        vdiVarSet.AddColor("FARBE1", FARBE1_name.ToString)
        vdiVarSet.AddColor("FARBE2", FARBE2_name.ToString)
        Return vdiVarSet

    End Function

    ''' <summary>
    ''' Sets the variables for the BR variant of VSD35. It uses the same N, version, D, C, Y, L3 and
    ''' HL rules as VARSLite_VSD35. It differs in four places: the color code drives the four flags
    ''' A1, A4, B1 and B4, the accessory option drives RV and B01, FARBE1 comes from a fixed table
    ''' and FARBE2 is always RAL 9005.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VSD35_BR(ordercode As IOrderCode) As VdiVariableData

        Dim vdiVarSet As New VdiVariableData

        Dim L1, A1, A4, A7, A14, B3, D, C, M, L, L3, P, B1, B4, B5, B8, Y, HL, H4, B01, RV, N As Double
        Dim version, FARBCODE As String
        Dim FARBE1_name As String = String.Empty
        ' No branch assigns FARBE2_name again, so the second color slot is always RAL 9005 for
        ' this variant.
        Dim FARBE2_name As String = "RAL 9005"


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''	Start	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        N = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of Double)

        version = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation

        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "M" Then
            M = 1
        Else
            M = 0
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''  End  ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''	Start	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        L1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' As in VARSLite_VSD35, the entered diameter is raised by 2 before the C lookup.
        D = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) + 2

        If ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "30" Then
            Y = 30
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "55" Then
            Y = 55
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "80" Then
            Y = 80
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "104" Then
            Y = 104
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "105" Then
            Y = 105
        ElseIf ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation = "129" Then
            Y = 129
        Else
            Y = 0
        End If

        L3 = L1 - 5

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''  End  ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        If version = "AS" Or version = "AK" Or version = "AA" Then
            If N = 1 Then
                P = 35
                B3 = 100
                H4 = 152
            ElseIf N = 2 Then
                P = 62
                B3 = 138
                H4 = 182
            ElseIf N = 3 Then
                P = 89
                B3 = 176
                H4 = 200
            Else
                P = 116
                B3 = 214
                H4 = 232
            End If
        Else
            If N = 1 Then
                P = 35
                B3 = 138
                H4 = 172
            ElseIf N = 2 Then
                P = 62
                B3 = 176
                H4 = 202
            ElseIf N = 3 Then
                P = 89
                B3 = 214
                H4 = 220
            Else
                P = 116
                B3 = 254
                H4 = 252
            End If
        End If

        If D = 123 Then
            C = 46
        ElseIf D = 138 Then
            C = 40
        Else
            C = 48
        End If

        If version = "AS" Or version = "DS" Then
            HL = 40
        Else
            HL = 16
        End If

        FARBCODE = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation

        ' A codes set the A flags, B codes the B flags, and C codes both sides. Variants 1 to 3
        ' set both flags of a side, while 5 to 7 set only A4 or B4. C5 gives A4 1 and B4 1 with A1
        ' and B1 0. An unlisted code clears all four flags.
        If FARBCODE = "A1" Or FARBCODE = "A2" Or FARBCODE = "A3" Then
            A1 = 1
            A4 = 1
            B1 = 0
            B4 = 0
        ElseIf FARBCODE = "A5" Or FARBCODE = "A6" Or FARBCODE = "A7" Then
            A1 = 0
            A4 = 1
            B1 = 0
            B4 = 0
        ElseIf FARBCODE = "B1" Or FARBCODE = "B2" Or FARBCODE = "B3" Then
            A1 = 0
            A4 = 0
            B1 = 1
            B4 = 1
        ElseIf FARBCODE = "B5" Or FARBCODE = "B6" Or FARBCODE = "B7" Then
            A1 = 0
            A4 = 0
            B1 = 0
            B4 = 1
        ElseIf FARBCODE = "C1" Or FARBCODE = "C2" Or FARBCODE = "C3" Then
            A1 = 1
            A4 = 1
            B1 = 1
            B4 = 1
        ElseIf FARBCODE = "C5" Or FARBCODE = "C6" Or FARBCODE = "C7" Then
            A1 = 0
            A4 = 1
            B1 = 0
            B4 = 1
        Else
            A1 = 0
            A4 = 0
            B1 = 0
            B4 = 0
        End If


        ' 000 clears both flags and B01 sets both. Any other accessory code sets RV alone.
        If ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "000" Then
            RV = 0
            B01 = 0
        ElseIf ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "B01" Then
            RV = 1
            B01 = 1
        Else
            RV = 1
            B01 = 0
        End If


        ' Four PH or PS codes map to fixed RAL names. Every other code, including an empty one,
        ' gives ALUMINIUMMATT.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PH1" Then
            FARBE1_name = "RAL 9010"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PH2" Then
            FARBE1_name = "RAL 9003"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PH4" Then
            FARBE1_name = "RAL 9005"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS3" Then
            FARBE1_name = "RAL 9002"
        Else
            FARBE1_name = "ALUMINIUMMATT"
        End If

        vdiVarSet.AddVariable("L1", L1)
        vdiVarSet.AddVariable("A1", A1)
        vdiVarSet.AddVariable("A4", A4)
        vdiVarSet.AddVariable("B1", B1)
        vdiVarSet.AddVariable("B4", B4)
        vdiVarSet.AddVariable("RV", RV)
        vdiVarSet.AddVariable("H4", H4)
        vdiVarSet.AddVariable("B3", B3)
        vdiVarSet.AddVariable("B01", B01)
        vdiVarSet.AddVariable("D", D)
        vdiVarSet.AddVariable("C", C)
        vdiVarSet.AddVariable("M", M)
        vdiVarSet.AddVariable("L3", L3)
        vdiVarSet.AddVariable("P", P)
        vdiVarSet.AddVariable("Y", Y)
        vdiVarSet.AddVariable("HL", HL)

        vdiVarSet.AddColor("FARBE1", FARBE1_name.ToString)
        vdiVarSet.AddColor("FARBE2", FARBE2_name.ToString)
        Return vdiVarSet

    End Function

    ''' <summary>
    ''' Sets the KSFSSP variables. Width, height, depth and count are read from part 02. The count N
    ''' picks the base HS, BS, H and the ST flag, and three exact heights raise HS. Part 05 gives
    ''' the OB and UN flags, part 01 gives the PM flag, and part 01 also chooses between two fixed
    ''' color names.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KSFSSP(ordercode As IOrderCode) As VdiVariableData

        Dim vdiVarset As New VdiVariableData

        Dim BG, HG, BS, HS, TS, OB, UN, ST, H, N, PM As Double
        Dim ART As String
        Dim FARBE1 As String = String.Empty

        ''''Breite''''''
        BG = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        HG = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        TS = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        N = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        ' ST becomes 1 from N 4 upward. Any N outside 1 to 5, including 0, takes the last row with
        ' BS 4440.
        If N = 1 Then
            HS = 1456
            BS = 800
            H = 200
            ST = 0

        ElseIf N = 2 Then
            HS = 1571
            BS = 1510
            H = 315
            ST = 0

        ElseIf N = 3 Then
            HS = 1656
            BS = 2220
            H = 400
            ST = 0

        ElseIf N = 4 Then
            HS = 1756
            BS = 3020
            H = 500
            ST = 1

        ElseIf N = 5 Then
            HS = 1886
            BS = 3730
            H = 630
            ST = 1

        Else
            HS = 1966
            BS = 4440
            H = 710
            ST = 1

        End If

        ' Only these three exact heights raise HS, and any other HG keeps the base value. N 2 with
        ' HG 652 gives 1571 + 241 = 1812.
        If HG = 553 Then
            HS = HS + 142
        ElseIf HG = 652 Then
            HS = HS + 241
        ElseIf HG = 794 Then
            HS = HS + 383
        End If

        ART = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        ' The two flags follow the code: TLBR gives OB 0 and UN 1, TRBL gives 1 and 0, TRBR gives
        ' 1 and 1, and any other code gives 0 and 0.
        If ART = "TLBR" Then
            OB = 0
            UN = 1
        ElseIf ART = "TRBL" Then
            OB = 1
            UN = 0
        ElseIf ART = "TRBR" Then
            OB = 1
            UN = 1
        Else
            OB = 0
            UN = 0
        End If

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "PM" Then
            PM = 1
        Else
            PM = 0
        End If

        ' The color depends only on whether this option is SPC. There is no free color entry.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "SPC" Then
            FARBE1 = "RAL 9010"
        Else
            FARBE1 = "STAHLMATT"
        End If

        vdiVarset.AddVariable("BG", BG)
        vdiVarset.AddVariable("HG", HG)
        vdiVarset.AddVariable("BS", BS)
        vdiVarset.AddVariable("HS", HS)
        vdiVarset.AddVariable("TS", TS)
        vdiVarset.AddVariable("OB", OB)
        vdiVarset.AddVariable("UN", UN)
        vdiVarset.AddVariable("ST", ST)
        vdiVarset.AddVariable("H", H)
        vdiVarset.AddVariable("N", N)
        vdiVarset.AddVariable("PM", PM)
        vdiVarset.AddColor("FARBE1", FARBE1.ToString)

        Return vdiVarset
    End Function
    ''' <summary>
    ''' Sets the KSFS variables. The three part 02 values are passed on unchanged as BG, HG and TG,
    ''' and the SPC option picks one of two fixed color names.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KSFS(ordercode As IOrderCode) As VdiVariableData

        Dim vdiVarset As New VdiVariableData

        Dim BG, HG, TG As Double
        Dim FARBE1 As String = String.Empty

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''	Start	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        BG = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        HG = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        TG = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "SPC" Then
            FARBE1 = "RAL 9010"
        Else
            FARBE1 = "STAHLALT"
        End If

        vdiVarset.AddVariable("BG", BG)
        vdiVarset.AddVariable("HG", HG)
        vdiVarset.AddVariable("TG", TG)
        vdiVarset.AddColor("FARBE1", FARBE1.ToString)

        Return vdiVarset
    End Function

    ''' <summary>
    ''' Sets the Airnamic variables. The version text picks H3, D and A together with either D3 or
    ''' Q3, and the other one of that pair stays at its starting 0. C is fixed at 60, and the color
    ''' is RAL 9010 unless option S1 supplies a custom name.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Airnamic(ordercode As IOrderCode) As VdiVariableData

        Dim vdiVarset As New VdiVariableData
        Dim Q3, H3, D, A, C, D3 As Double
        Dim version As String = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        Dim FARBE1 As String = String.Empty

        C = 60
        FARBE1 = "RAL 9010"
        ' Version 160 leaves every dimension at 0. The 250 and 400 versions set D3, while the 300
        ' versions set Q3.
        If version = "160" Then
            D3 = 0
            H3 = 0
            D = 0
            A = 0
        ElseIf version = "250" Then
            D3 = 274
            H3 = 243
            D = 158
            A = 130
        ElseIf version = "300L" Or version = "300H" Then
            Q3 = 290
            H3 = 250
            D = 158
            A = 139
        ElseIf version = "400L" Or version = "400H" Then
            D3 = 362
            H3 = 290
            D = 198
            A = 166
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "Q" Then
            Q3 = 567
            H3 = 345
            D = 248
            A = 194
        Else
            D3 = 573
            H3 = 344
            D = 248
            A = 195

        End If
        ' Only S1 replaces the preset RAL 9010, using the second option's presentation text.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "S1" Then
            FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If
        vdiVarset.AddVariable("Q3", Q3)
        vdiVarset.AddVariable("H3", H3)
        vdiVarset.AddVariable("D", D)
        vdiVarset.AddVariable("A", A)
        vdiVarset.AddVariable("C", C)
        vdiVarset.AddVariable("D3", D3)
        vdiVarset.AddColor("Farbe1", FARBE1.ToString)

        Return vdiVarset
    End Function
    ''' <summary>
    ''' Sets the VDR variables. AN comes from the second option of part 01. D4 and D3 are taken
    ''' straight from the nominal size DN. A table keyed by DN and the art text gives R, H1, H2, D,
    ''' H3, Q3 and A, and part 05 picks the color.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VDR(ordercode As IOrderCode) As VdiVariableData

        Dim vdiVarset As New VdiVariableData

        Dim DN, D4, R, H1, H2, D, H3, Q3, C, A, D3, AN As Double
        Dim art, FARBE1 As String
        FARBE1 = String.Empty
        art = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        ' E1 gives 19 and E3 gives 21. Every other choice gives 20.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "E1" Then
            AN = 19
        ElseIf ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "E3" Then
            AN = 21
        Else
            AN = 20
        End If

        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        C = 45
        ' D4 and D3 are computed before the table, so they follow DN even when the table falls
        ' back to its default row.
        D4 = DN - 2
        D3 = DN - 1
        ' The parentheses are needed because And binds tighter than Or. Without them an empty art
        ' would match whatever DN was entered. An empty art is treated the same as H.
        If DN = 315 And (art = "H" Or art = "") Then
            R = 450
            H1 = 122
            H2 = 77
            D = 248
            H3 = 448
            Q3 = 415
            A = 292
        ElseIf DN = 400 And (art = "H" Or art = "") Then
            R = 570
            H1 = 139
            H2 = 84
            D = 313
            H3 = 528
            Q3 = 500
            A = 339
        ElseIf DN = 630 And (art = "H" Or art = "") Then
            R = 870
            H1 = 184
            H2 = 114
            D = 398
            H3 = 623
            Q3 = 750
            A = 392
        ElseIf DN = 800 And (art = "H" Or art = "") Then
            R = 1070
            H1 = 220
            H2 = 135
            D = 498
            H3 = 745
            Q3 = 920
            A = 464

        ElseIf DN = 315 And art = "V" Then
            R = 450
            H1 = 122
            H2 = 77
            D = 248
            H3 = 305
            Q3 = 415
            A = 292
        ElseIf DN = 400 And art = "V" Then
            R = 570
            H1 = 139
            H2 = 84
            D = 313
            H3 = 411
            Q3 = 500
            A = 339
        ElseIf DN = 630 And art = "V" Then
            R = 870
            H1 = 184
            H2 = 114
            D = 398
            H3 = 486
            Q3 = 750
            A = 392
        ElseIf DN = 800 And art = "V" Then
            R = 1070
            H1 = 220
            H2 = 135
            D = 498
            H3 = 570
            Q3 = 920
            A = 464
        Else
            R = 1
            H1 = 1
            H2 = 1
            D = 1
            H3 = 1
            Q3 = 1
            A = 1
        End If

        ' With P1 the color comes from the second option's presentation. Any other choice gives
        ' RAL 9010.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE1 = "RAL 9010"

        End If

        vdiVarset.AddVariable("D4", D4)
        vdiVarset.AddVariable("R", R)
        vdiVarset.AddVariable("H1", H1)
        vdiVarset.AddVariable("H2", H2)
        vdiVarset.AddVariable("D", D)
        vdiVarset.AddVariable("H3", H3)
        vdiVarset.AddVariable("Q3", Q3)
        vdiVarset.AddVariable("C", C)
        vdiVarset.AddVariable("A", A)
        vdiVarset.AddVariable("D3", D3)
        vdiVarset.AddVariable("AN", AN)
        vdiVarset.AddColor("FARBE1", FARBE1.ToString)
        Return vdiVarset

    End Function


End Class
