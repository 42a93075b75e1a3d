' Builds VdiVariableData sets for several product types from an order code. Each shared function
' reads presentations and numeric values from fixed part/option positions of the IOrderCode, then
' derives dimensions by starting from defaults that later family, size and option checks override.
' The results are registered by name with AddVariable, plus one colour with AddColor. The
' functions share no state: every call fills a fresh VdiVariableData and returns it. The order of
' statements inside each function matters, because later checks overwrite earlier values, and
' VARSLite_RFD reads some values before it resets them.
Imports CYSADEX
Imports VDI.Lists
Partial Public Class VDILite_Vars

#Region "Heizindirekt - TVT"

    ''' <summary>
    ''' Returns the variables H, B, A and N and the colour Farbe for the TVT case. B and H are read
    ''' as Doubles from part 02, and the family and colour switch are read from part 01.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVT_Lab(ByVal ordercode As Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim VarConstructor As New VdiVariableData()
        ' intD is assigned only for family "D", so for any other family it keeps the Integer
        ' default 0 and N is written as 0.
        Dim intBodenfuss, intD As Integer
        Dim strFarbe1 As String
        Dim _B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim _H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim _Familie As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        intBodenfuss = 0
        strFarbe1 = "RAL 7001"
        If _Familie = "D" Then
            intD = 38
        End If
        ' A is 1 for any height up to and including 400, so H = 400 gives A = 1 and H = 401 gives
        ' A = 0.
        If _H <= 400 Then
            intBodenfuss = 1
        End If
        ' An empty presentation on part 01 option 02 switches the colour from the default "RAL
        ' 7001" to "ZINKMATT". Any non-empty value keeps the default.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            strFarbe1 = "ZINKMATT"
        End If
        VarConstructor.AddVariable("H", _H)
        VarConstructor.AddVariable("B", _B)
        VarConstructor.AddVariable("A", intBodenfuss)
        VarConstructor.AddVariable("N", intD)
        VarConstructor.AddColor("Farbe", strFarbe1)
        Return VarConstructor

    End Function

#End Region

#Region "Heizindirekt - TVJ"

    ''' <summary>
    ''' Computes the TVJ variables from width, height, family and the part 04 template name. The
    ''' defaults are set first, then the family block adjusts them, then the height checks, and
    ''' finally the template groups, each of which can overwrite values set before it.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVJ_Lab(ByVal ordercode As Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim VarConstructor As New VdiVariableData()
        Dim Dx_H2, Dx_B2, Dx_D, Dx_V, Dx_X, Dx_Y As Double
        Dim intBodenfuss As Integer
        Dim strFarbe1 As String
        Dim _B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim _H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim _Familie As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim _Schablone_D As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        ' Without family "D", H2 and B2 are always the entered size plus 76, and N stays 0.
        Dx_H2 = _H + 76
        Dx_B2 = _B + 76
        intBodenfuss = 0
        Dx_D = 0
        Dx_V = -40
        Dx_X = -300
        Dx_Y = 500
        strFarbe1 = "RAL 7001"
        ' Family "D" switches to +80 and N = 37.5. The three sub-checks below fall back to +76 and
        ' N = 33.5. For example, H = 200 and B = 500 gives B2 = 576, H2 = 276 and N = 33.5, while
        ' H = 300 and B = 500 gives B2 = 580 and H2 = 380.
        If _Familie = "D" Then
            Dx_B2 = _B + 80
            Dx_H2 = _H + 80
            Dx_D = 37.5
            If _H = 200 And _B = 500 Then
                Dx_B2 = _B + 76
                Dx_H2 = _H + 76
                Dx_D = 33.5
            End If
            If _H = 200 And _B = 700 Then
                Dx_B2 = _B + 76
                Dx_H2 = _H + 76
                Dx_D = 33.5
            End If
            ' This check matches any width above 100 at height 100, unlike the two exact pairs
            ' above it.
            If _H = 100 And _B > 100 Then
                Dx_B2 = _B + 76
                Dx_H2 = _H + 76
                Dx_D = 33.5
            End If
        End If
        ' V becomes -10 only for heights strictly below 400, while A below uses <= 400. At H = 400
        ' this gives V = -40 and A = 1.
        If _H < 400 Then
            Dx_V = -10
        End If
        If _H <= 400 Then
            intBodenfuss = 1
        End If

        ' For the first template group X moves to -400. Below height 400, V is forced to 0,
        ' overriding the -10 set above. A is already 1 in that range, so setting it again changes
        ' nothing.
        If _Schablone_D = "TUN" Or _Schablone_D = "TUNF" Or _Schablone_D = "TUS" Or _Schablone_D = "TUSD" Or _Schablone_D = "ELAB" Then
            Dx_X = -400
            If _H < 400 Then
                intBodenfuss = 1
                Dx_V = 0
            End If
        ElseIf _Schablone_D = "Easy" Or _Schablone_D = "BC0" Or _Schablone_D = "BM0" Or _Schablone_D = "BL0" Or _Schablone_D = "BM0-J6" Or _Schablone_D = "LN0" Or _Schablone_D = "LK0" Or _Schablone_D = "XB0" Or _Schablone_D = "XD0" Or _Schablone_D = "XF0" Then
            Dx_Y = 400
            If _H < 400 Then
                Dx_V = -10
            End If
        End If
        ' An empty presentation on part 01 option 02 selects "ZINKMATT", otherwise "RAL 7001"
        ' stays.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            strFarbe1 = "ZINKMATT"
        End If

        VarConstructor.AddVariable("H", _H)
        VarConstructor.AddVariable("H2", Dx_H2)
        VarConstructor.AddVariable("B", _B)
        VarConstructor.AddVariable("B2", Dx_B2)
        VarConstructor.AddVariable("A", intBodenfuss)
        VarConstructor.AddVariable("N", Dx_D)
        VarConstructor.AddVariable("V", Dx_V)
        VarConstructor.AddVariable("X", Dx_X)
        VarConstructor.AddVariable("Y", Dx_Y)
        VarConstructor.AddColor("Farbe", strFarbe1)
        Return VarConstructor

    End Function

    ''' <summary>
    ''' Performs the same reads, defaults, overrides and outputs as VARSLite_TVJ_Lab, statement for
    ''' statement. A change to the TVJ rules has to be made in both functions to keep their results
    ''' equal.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVJ_Vari(ByVal ordercode As Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim VarConstructor As New VdiVariableData()
        Dim Dx_H2, Dx_B2, Dx_D, Dx_V, Dx_X, Dx_Y As Double
        Dim intBodenfuss As Integer
        Dim strFarbe1 As String
        Dim _B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim _H As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim _Familie As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim _Schablone_D As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dx_H2 = _H + 76
        Dx_B2 = _B + 76
        intBodenfuss = 0
        Dx_D = 0
        Dx_V = -40
        Dx_X = -300
        Dx_Y = 500
        strFarbe1 = "RAL 7001"
        ' Family "D" gives +80 and N = 37.5, except for H = 200 with B = 500 or 700, or H = 100
        ' with B > 100, which give +76 and N = 33.5.
        If _Familie = "D" Then
            Dx_B2 = _B + 80
            Dx_H2 = _H + 80
            Dx_D = 37.5
            If _H = 200 And _B = 500 Then
                Dx_B2 = _B + 76
                Dx_H2 = _H + 76
                Dx_D = 33.5
            End If
            If _H = 200 And _B = 700 Then
                Dx_B2 = _B + 76
                Dx_H2 = _H + 76
                Dx_D = 33.5
            End If
            If _H = 100 And _B > 100 Then
                Dx_B2 = _B + 76
                Dx_H2 = _H + 76
                Dx_D = 33.5
            End If
        End If
        ' V = -10 below height 400 and A = 1 up to and including 400. The template checks below
        ' may still overwrite both.
        If _H < 400 Then
            Dx_V = -10
        End If
        If _H <= 400 Then
            intBodenfuss = 1
        End If

        ' The first group sets X = -400 and, below height 400, sets V = 0. The second group sets Y
        ' = 400. Any other template keeps X = -300 and Y = 500.
        If _Schablone_D = "TUN" Or _Schablone_D = "TUNF" Or _Schablone_D = "TUS" Or _Schablone_D = "TUSD" Or _Schablone_D = "ELAB" Then
            Dx_X = -400
            If _H < 400 Then
                intBodenfuss = 1
                Dx_V = 0
            End If
        ElseIf _Schablone_D = "Easy" Or _Schablone_D = "BC0" Or _Schablone_D = "BM0" Or _Schablone_D = "BL0" Or _Schablone_D = "BM0-J6" Or _Schablone_D = "LN0" Or _Schablone_D = "LK0" Or _Schablone_D = "XB0" Or _Schablone_D = "XD0" Or _Schablone_D = "XF0" Then
            Dx_Y = 400
            If _H < 400 Then
                Dx_V = -10
            End If
        End If
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            strFarbe1 = "ZINKMATT"
        End If

        VarConstructor.AddVariable("H", _H)
        VarConstructor.AddVariable("H2", Dx_H2)
        VarConstructor.AddVariable("B", _B)
        VarConstructor.AddVariable("B2", Dx_B2)
        VarConstructor.AddVariable("A", intBodenfuss)
        VarConstructor.AddVariable("N", Dx_D)
        VarConstructor.AddVariable("V", Dx_V)
        VarConstructor.AddVariable("X", Dx_X)
        VarConstructor.AddVariable("Y", Dx_Y)
        VarConstructor.AddColor("Farbe", strFarbe1)
        Return VarConstructor

    End Function

#End Region

    ''' <summary>
    ''' Derives the VMR variables from the nominal size D on part 02, the finish code on part 01
    ''' option 02, the "FL" option and the "D2" option on part 03. The length is written under the
    ''' key "L", although it is held in Dx_H.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VMR(ByVal ordercode As Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim VarConstructor As New VdiVariableData
        Dim Dx_D, Dx_DL, Dx_H, Dx_D2 As Double
        Dim intLD As Integer
        Dim strFarbe As String = String.Empty
        Dim _Blende As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dx_D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dx_H = 400
        intLD = 0
        Dx_DL = 12
        ' The length defaults to 400 and becomes 380 only when part 01 option 03 is exactly "FL".
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "FL" Then
            Dx_H = 380
        End If
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "D2" Then
            intLD = 1
        End If
        ' The size table sets D2 and, for sizes 100 and 125, lowers DML from 12 to 8. For example,
        ' D = 125 gives D2 = 177 and DML = 8. A size outside the listed seven leaves D2 at its
        ' Double default 0 and DML at 12.
        If Dx_D = 100 Then
            Dx_DL = 8
            Dx_D2 = 152
        ElseIf Dx_D = 125 Then
            Dx_DL = 8
            Dx_D2 = 177
        ElseIf Dx_D = 160 Then
            Dx_D2 = 212
        ElseIf Dx_D = 200 Then
            Dx_D2 = 253
        ElseIf Dx_D = 250 Then
            Dx_D2 = 303
        ElseIf Dx_D = 315 Then
            Dx_D2 = 378
        ElseIf Dx_D = 400 Then
            Dx_D2 = 464
        End If
        ' The colour stays String.Empty for any finish code other than "", "P1" or "A2".
        If _Blende = "" Then
            strFarbe = "ZINKMATT"
        ElseIf _Blende = "P1" Then
            strFarbe = "ALUMINIUMPOLIERT"
        ElseIf _Blende = "A2" Then
            strFarbe = "RAL 7001"
        End If
        VarConstructor.AddVariable("D", Dx_D)
        VarConstructor.AddVariable("D2", Dx_D2)
        VarConstructor.AddVariable("L", Dx_H)
        VarConstructor.AddVariable("DML", Dx_DL)
        VarConstructor.AddVariable("LD", intLD)
        VarConstructor.AddColor("FARBE1", strFarbe.ToString())
        Return VarConstructor

    End Function

    ''' <summary>
    ''' Computes the RFD variable set from the nominal size ND (part 02 option 02) together with
    ''' position, family, operating side and connection code from part 01. It starts with defaults,
    ''' fills a per-size table, then applies position and connection overrides that depend on the
    ''' table values.
    ''' </summary>
    Protected Friend Shared Function VARSLite_RFD(ByVal ordercode As Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim VarConstructor As New VdiVariableData
        Dim Dx_ND As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim Dx_Q1, Dx_C, Dx_D, Dx_D1, Dx_D2, Dx_D3, Dx_LF, Dx_H1, Dx_H2, Dx_H3, Dx_H3A, Dx_H4A, Dx_Q3A, Dx_DA, Dx_D4A, Dx_AA, Dx_B1A, Dx_G, Dx_GOFF, Dx_T1A, Dx_T2A, Dx_GA, Dx_KUD, Dx_JUD, Dx_CUS, Dx_DUS, Dx_D3US, Dx_HUS, Dx_HSUS, Dx_OFFUS, Dx_H2US, Dx_SK, Dx_SCHANZ, Dx_SKFA, Dx_CA, Dx_AOFF As Double
        Dim _Lage, _Familie, _BedienSeite, AnsND1N, strFarbe As String
        _Lage = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        _Familie = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        _BedienSeite = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation
        AnsND1N = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        ' The colour comes from part 05 option 02 only when part 05 option 01 is "P1", otherwise
        ' "RAL 9010" is used.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            strFarbe = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            strFarbe = "RAL 9010"
        End If
        Dx_Q1 = 498
        ' D and D2 follow ND directly. ND = 160, for example, gives D = 158 and D2 = 155.
        Dx_D = Dx_ND - 2
        Dx_D2 = Dx_ND - 5
        Dx_D3 = Dx_Q1
        Dx_H1 = 8
        Dx_H2 = 45
        Dx_H3 = 25
        Dx_G = 5
        Dx_LF = 5
        Dx_SK = 1
        Dx_SCHANZ = 8
        Dx_GOFF = 0
        Dx_SKFA = 0
        Dx_CA = 50
        Dx_H4A = 410
        Dx_Q3A = 615
        Dx_DA = 313
        Dx_D4A = Dx_ND
        Dx_JUD = 35
        Dx_CUS = 40
        ' OFFUS starts at H1 = 8. The family "D" branches in the size table raise it to H1 + H3
        ' before H1 is changed further down.
        Dx_OFFUS = Dx_H1
        If _BedienSeite = "L" Then Dx_SKFA = 1
        ' These size-based defaults run before the table, so H3 = 35 is already in place when ND
        ' 315 and 400 compute OFFUS. For ND = 315 and family "D" this gives OFFUS = 8 + 35 = 43.
        If Dx_ND >= 315 Then
            Dx_H3 = 35
            Dx_G = 6
        End If
        If Dx_ND = 125 Or Dx_ND = 250 Then
            Dx_H2 = 42
        End If
        ' The initial JUD = 35 is replaced here in every case: 160 gives 37, sizes above 250 (315,
        ' 400) give 45, and every other size gives 35.
        If Dx_ND = 160 Then
            Dx_JUD = 37
        ElseIf Dx_ND > 250 Then
            Dx_JUD = 45
        Else
            Dx_JUD = 35
        End If
        ' Per-size table. An ND matching none of 125, 160, 200, 250, 315 or 400 keeps the defaults
        ' set above, and C, D1, B1A, T1A, T2A, GA, KUD, DUS, D3US, HSUS, AA, H2US and H3A stay at
        ' 0.
        If Dx_ND = 125 Then
            Dx_C = 32.5
            Dx_Q1 = 198
            Dx_SCHANZ = 8
            Dx_H4A = 195
            Dx_Q3A = 216
            Dx_DA = 98
            Dx_B1A = 283
            Dx_T1A = 304
            Dx_T2A = 264
            Dx_LF = 9
            Dx_GA = 159
            Dx_KUD = 165
            Dx_DUS = 98
            Dx_D3US = 127
            Dx_HSUS = 14.5
            If _Familie = "D" Then
                Dx_D1 = 200
                Dx_AA = 170
                Dx_OFFUS = Dx_H1 + Dx_H3
                If _Lage = "R" Then
                    Dx_H2US = 120
                Else
                    Dx_H2US = 120
                End If
            Else
                Dx_D1 = 158
                Dx_AA = 170
                Dx_H2US = 120
            End If
            ' In every size branch only the "A" with family "D", "N" and fallback cases set H3A.
            ' "UO" and "UD" change only H2US, so H3A stays 0 for them. "A" without family "D"
            ' falls through to the else branch and gets the same H3A as the "A" case.
            If AnsND1N = "A" And _Familie = "D" Then
                Dx_H3A = 255
            ElseIf AnsND1N = "N" Then
                Dx_H3A = 152
                Dx_AA = 77
            ElseIf AnsND1N = "UO" Then
                Dx_H2US = 146
            ElseIf AnsND1N = "UD" Then
                Dx_H2US = 192
            Else
                Dx_H3A = 255
            End If
        ElseIf Dx_ND = 160 Then
            Dx_C = 44.5
            Dx_SCHANZ = 10
            Dx_CA = 48
            Dx_H4A = 220
            Dx_Q3A = 266
            Dx_DA = 123
            Dx_B1A = 335
            Dx_T1A = 333
            Dx_T2A = 293
            Dx_LF = 9
            Dx_GA = 155
            Dx_KUD = 200
            Dx_DUS = 123
            Dx_D3US = 162
            Dx_HSUS = 19.5
            If _Familie = "D" Then
                Dx_Q1 = 248
                Dx_D1 = 250
                Dx_AA = 182
                Dx_OFFUS = Dx_H1 + Dx_H3
                If _Lage = "R" Then
                    Dx_H2US = 125
                Else
                    Dx_H2US = 125
                End If
            Else
                Dx_Q1 = 198
                Dx_D1 = 197
                Dx_AA = 182
                Dx_H2US = 125
            End If
            If AnsND1N = "A" And _Familie = "D" Then
                Dx_H3A = 280
            ElseIf AnsND1N = "N" Then
                Dx_H3A = 177
                Dx_AA = 90
            ElseIf AnsND1N = "UO" Then
                Dx_H2US = 151
            ElseIf AnsND1N = "UD" Then
                Dx_H2US = 196
            Else
                Dx_H3A = 280
            End If
        ElseIf Dx_ND = 200 Then
            Dx_C = 64.5
            Dx_Q1 = 248
            Dx_SCHANZ = 12
            Dx_H4A = 250
            Dx_Q3A = 290
            Dx_DA = 158
            Dx_B1A = 392
            Dx_T1A = 413
            Dx_T2A = 373
            Dx_LF = 9
            Dx_GA = 195
            Dx_KUD = 240
            Dx_DUS = 158
            Dx_D3US = 202
            Dx_HSUS = 22
            If _Familie = "D" Then
                Dx_D1 = 300
                Dx_AA = 194
                Dx_OFFUS = Dx_H1 + Dx_H3
                If _Lage = "R" Then
                    Dx_H2US = 128
                Else
                    Dx_H2US = 128
                End If
            Else
                Dx_D1 = 241
                Dx_AA = 194
                Dx_H2US = 128
            End If
            If AnsND1N = "A" And _Familie = "D" Then
                Dx_H3A = 310
            ElseIf AnsND1N = "N" Then
                Dx_H3A = 212
                Dx_AA = 108
            ElseIf AnsND1N = "UO" Then
                Dx_H2US = 154
            ElseIf AnsND1N = "UD" Then
                Dx_H2US = 197
            Else
                Dx_H3A = 310
            End If
        ElseIf Dx_ND = 250 Then
            Dx_C = 79.5
            Dx_Q1 = 298
            Dx_SCHANZ = 14
            Dx_H4A = 295
            Dx_Q3A = 476
            Dx_DA = 198
            Dx_B1A = 435
            Dx_T1A = 456
            Dx_T2A = 416
            Dx_LF = 9
            Dx_GA = 195
            Dx_KUD = 290
            Dx_DUS = 198
            Dx_D3US = 252
            Dx_HSUS = 27
            If _Familie = "D" Then
                Dx_D1 = 350
                Dx_AA = 219
                Dx_OFFUS = Dx_H1 + Dx_H3
                If _Lage = "R" Then
                    Dx_H2US = 133
                Else
                    Dx_H2US = 133
                End If
            Else
                Dx_D1 = 295
                Dx_AA = 219
                Dx_H2US = 133
            End If
            If AnsND1N = "A" And _Familie = "D" Then
                Dx_H3A = 355
            ElseIf AnsND1N = "N" Then
                Dx_H3A = 262
                Dx_AA = 132
            ElseIf AnsND1N = "UO" Then
                Dx_H2US = 159
            ElseIf AnsND1N = "UD" Then
                Dx_H2US = 202
            Else
                Dx_H3A = 355
            End If
        ElseIf Dx_ND = 315 Then
            Dx_C = 79.5
            Dx_Q1 = 398
            Dx_SCHANZ = 14
            Dx_CA = 48
            Dx_H4A = 345
            Dx_Q3A = 567
            Dx_DA = 248
            Dx_B1A = 496
            Dx_T1A = 516
            Dx_T2A = 476
            Dx_LF = 10
            Dx_GA = 230
            Dx_GOFF = 8
            Dx_KUD = 375
            Dx_DUS = 248
            Dx_D3US = 318
            Dx_HSUS = 35
            If _Familie = "D" Then
                Dx_D1 = 450
                Dx_AA = 244
                Dx_OFFUS = Dx_H1 + Dx_H3
                If _Lage = "R" Then
                    Dx_H2US = 140
                Else
                    Dx_H2US = 140
                End If
            Else
                Dx_D1 = 364
                Dx_AA = 244
                Dx_H2US = 140
            End If
            If AnsND1N = "A" And _Familie = "D" Then
                Dx_H3A = 395
            ElseIf AnsND1N = "N" Then
                Dx_H3A = 312
                Dx_AA = 157
            ElseIf AnsND1N = "UO" Then
                Dx_H2US = 166
            ElseIf AnsND1N = "UD" Then
                Dx_H2US = 219
            Else
                Dx_H3A = 395
            End If
        ElseIf Dx_ND = 400 Then
            Dx_C = 94.5
            Dx_Q1 = 498
            Dx_SCHANZ = 16
            Dx_H4A = 410
            Dx_Q3A = 615
            Dx_DA = 313
            Dx_B1A = 728
            Dx_T1A = 692
            Dx_T2A = 652
            Dx_LF = 10
            Dx_GA = 305
            Dx_KUD = 460
            Dx_DUS = 313
            Dx_D3US = 403
            Dx_HSUS = 45
            If _Familie = "D" Then
                Dx_D1 = 580
                Dx_AA = 277
                Dx_OFFUS = Dx_H1 + Dx_H3
                If _Lage = "R" Then
                    Dx_H2US = 150
                Else
                    Dx_H2US = 150
                End If
            Else
                Dx_D1 = 450
                Dx_AA = 277
                Dx_H2US = 150
            End If
            If AnsND1N = "A" And _Familie = "D" Then
                Dx_H3A = 470
            ElseIf AnsND1N = "N" Then
                Dx_H3A = 377
                Dx_AA = 190
            ElseIf AnsND1N = "UO" Then
                Dx_H2US = 176
            ElseIf AnsND1N = "UD" Then
                Dx_H2US = 229
            Else
                Dx_H3A = 470
            End If
        End If

        ' D3 takes D1 for position "R" and Q1 otherwise. For example, ND = 200 with family "D"
        ' gives D3 = 300 for "R" and 248 for any other position.
        If _Lage = "R" Then 'Rechtsanschlag
            Dx_D3 = Dx_D1
        Else 'Linksanschlag
            Dx_D3 = Dx_Q1
        End If
        ' D4A keeps ND unless the connection code is "N", in which case it takes the table value
        ' D1.
        If AnsND1N = "N" Then
            Dx_D4A = Dx_D1
        End If
        ' AOFF must be computed before H1 is reset below. The non-"A" case therefore always yields
        ' -8, and the "A" with family "D" case yields H3 (25, or 35 from ND 315 upward).
        If AnsND1N = "A" And _Familie = "D" Then
            Dx_AOFF = Dx_H3
        Else
            Dx_AOFF = -Dx_H1
        End If
        ' H1 is changed only after OFFUS and AOFF have used the value 8. Only the written H1
        ' becomes 1, and only for family "D" with position "R".
        If _Familie = "D" And _Lage = "R" Then
            Dx_H1 = 1
        Else
            Dx_H1 = 8
        End If
        ' HUS uses H2US before the "UD" reduction on the next line. For example, ND = 200 with
        ' "UD" gives H2US = 197 and HUS = 197 - 40 - 35 - 22 = 100, and only afterwards does H2US
        ' become 197 - 25 = 172.
        Dx_HUS = Dx_H2US - Dx_CUS - Dx_JUD - Dx_HSUS
        If AnsND1N = "UD" Then Dx_H2US -= Dx_H3

        VarConstructor.AddColor("FARBE1", strFarbe.ToString)
        VarConstructor.AddVariable("ND", Dx_ND)
        VarConstructor.AddVariable("Q1", Dx_Q1)
        VarConstructor.AddVariable("C", Dx_C)
        VarConstructor.AddVariable("LF", Dx_LF)
        VarConstructor.AddVariable("D", Dx_D)
        VarConstructor.AddVariable("D1", Dx_D1)
        VarConstructor.AddVariable("D2", Dx_D2)
        VarConstructor.AddVariable("D3", Dx_D3)
        VarConstructor.AddVariable("H1", Dx_H1)
        VarConstructor.AddVariable("H2", Dx_H2)
        VarConstructor.AddVariable("H3", Dx_H3)
        VarConstructor.AddVariable("G", Dx_G)
        VarConstructor.AddVariable("GOFF", Dx_GOFF)
        VarConstructor.AddVariable("SCHANZ", Dx_SCHANZ)
        VarConstructor.AddVariable("SK", Dx_SK)
        VarConstructor.AddVariable("SKFA", Dx_SKFA)
        VarConstructor.AddVariable("CA", Dx_CA)
        VarConstructor.AddVariable("H3A", Dx_H3A)
        VarConstructor.AddVariable("H4A", Dx_H4A)
        VarConstructor.AddVariable("Q3A", Dx_Q3A)
        VarConstructor.AddVariable("DA", Dx_DA)
        VarConstructor.AddVariable("D4A", Dx_D4A)
        VarConstructor.AddVariable("AA", Dx_AA)
        VarConstructor.AddVariable("B1A", Dx_B1A)
        VarConstructor.AddVariable("T1A", Dx_T1A)
        VarConstructor.AddVariable("T2A", Dx_T2A)
        VarConstructor.AddVariable("GA", Dx_GA)
        VarConstructor.AddVariable("KUD", Dx_KUD)
        VarConstructor.AddVariable("JUD", Dx_JUD)
        VarConstructor.AddVariable("CUS", Dx_CUS)
        VarConstructor.AddVariable("DUS", Dx_DUS)
        VarConstructor.AddVariable("D3US", Dx_D3US)
        VarConstructor.AddVariable("HUS", Dx_HUS)
        VarConstructor.AddVariable("HSUS", Dx_HSUS)
        VarConstructor.AddVariable("OFFUS", Dx_OFFUS)
        VarConstructor.AddVariable("H2US", Dx_H2US)
        VarConstructor.AddVariable("AOFF", Dx_AOFF)
        Return VarConstructor

    End Function
End Class
