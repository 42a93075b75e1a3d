' Builds named parameter sets for several configurable products by reading an order code, looking
' up dimensions in hard-coded tables keyed on a nominal size or form code, deriving dependent
' values, and returning a VdiVariableData filled with numeric variables and color entries. Each
' function reads order-code options by part and option code, works only on its own locals, and
' creates a fresh VdiVariableData, so the functions share no state and can be called in any order.
' Inside each function the order of steps matters, because later derived values read values that
' the size tables or earlier branches have just overridden.
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars

    '-------------------------------------------------------------------------
    '  FV_RFD  
    '-------------------------------------------------------------------------

    Protected Friend Shared Function VARSLite_RFD(ByVal ordercode As IOrderCode) As VdiVariableData
        ' The set stays empty until the very end, when every computed value is registered at once.
        Dim VARS As New VdiVariableData

        'Abmessungen 

        Dim L As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        ' These Doubles default to 0, so any that no size branch below assigns (for an L outside
        ' 125, 160, 200, 250, 315 and 400) are exported as 0.
        Dim Q1 As Double
        Dim D As Double
        Dim D1 As Double
        Dim D2 As Double
        Dim D3 As Double
        Dim H1 As Double
        Dim H2 As Double
        Dim H3 As Double
        Dim C As Double
        Dim LF As Double
        Dim RD As Double
        Dim SK As Double
        Dim G As Double
        Dim GOFF As Double
        Dim SCHANZ As Double
        Dim SKFA As Double
        Dim CA As Double
        Dim H3A As Double
        Dim H4A As Double
        Dim Q3A As Double
        Dim DA As Double
        Dim AA As Double
        Dim D4A As Double
        Dim B1A As Double
        Dim T1A As Double
        Dim T2A As Double
        Dim GA As Double
        Dim KUD As Double
        Dim JUD As Double
        Dim CUS As Double
        Dim DUS As Double
        Dim D3US As Double
        Dim HUS As Double
        Dim AOFF As Double
        Dim H2US As Double
        Dim HSUS As Double
        Dim OFFUS As Double

        'Standard-Abmessungen def


        Dim FA As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim FH As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        ' RF only decides SKFA, FH chooses the flange branch, FA affects D3 and the screw offset,
        ' and FUESSE picks the foot variant.
        Dim RF As String = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation
        Dim FUESSE As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        Dim FARBE1 As String
        ' For P1 the color comes from option 02 of part 05; any other value falls back to the
        ' fixed RAL 9010.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE1 = "RAL 9010"
        End If

        'RF
        Q1 = 498
        ' These are derived directly from the nominal size, e.g. L=200 gives D=198 and D2=195.
        D = L - 2
        D2 = L - 5
        ' This first value is always replaced further down, where D3 becomes D1 or Q1 depending on
        ' FA.
        D3 = Q1
        H1 = 8
        H2 = 45
        H3 = 25
        RD = 25
        G = 5
        LF = 5
        SK = 1
        SCHANZ = 8
        GOFF = 0
        SKFA = 0
        CA = 50
        H4A = 410
        Q3A = 615
        DA = 313
        D4A = L
        JUD = 35
        CUS = 40
        ' OFFUS takes H1 while it is still 8, before H1 is reset near the end; the FH "D" branches
        ' raise it to H1 + H3.
        OFFUS = H1

        'L
        If RF = "L" Then
            ' SKFA is 1 only for RF "L" and 0 for every other value.
            SKFA = 1
        End If

        'Für Rohrgroesserl. 400 & 315
        If L >= 315 Then
            ' This runs before the size tables, so OFFUS = H1 + H3 in the FH "D" branches of sizes
            ' 315 and 400 becomes 8 + 35 = 43, versus 8 + 25 = 33 for smaller sizes.
            H3 = 35
            G = 6
        End If
        ' VB Or evaluates both sides, which is harmless here because both are plain comparisons.
        If L = 125 Or L = 250 Then
            H2 = 42
        End If
        ' JUD is 37 for size 160, 45 for 315 and 400, and 35 otherwise; it feeds HUS below.
        If L = 160 Then
            JUD = 37
        ElseIf L > 250 Then
            JUD = 45
        Else
            JUD = 35
        End If


        '-------------------------------------------------
        '      Standard-Blechverbindung Rechteck Rohr
        '-------------------------------------------------

        If L = 125 Then
            'Standardwerte
            C = 32.5
            ' Size 125 table; values it does not assign, such as CA and GOFF, keep the defaults
            ' set above.
            Q1 = 198
            SCHANZ = 8
            H4A = 195
            Q3A = 216
            DA = 98
            B1A = 283
            T1A = 304
            T2A = 264
            LF = 9
            GA = 159
            KUD = 165
            DUS = 98
            D3US = 127
            HSUS = 14.5

            '------------------------------
            '     Flanschformen 
            '------------------------------

            'DS
            If FH = "D" Then
                ' The FH "D" flange uses a larger D1 and moves OFFUS to H1 + H3, here 8 + 25 = 33;
                ' both FA branches give the same H2US.
                D1 = 200
                AA = 170

                OFFUS = H1 + H3
                If FA = "R" Then
                    H2US = 120
                Else
                    H2US = 120
                End If

            Else
                'LS
                D1 = 158
                AA = 170
                H2US = 120
            End If

            ' Foot "A" with FH other than "D" falls through to the Else branch and still gets H3A
            ' 255; "N" also shrinks AA, while "UO" and "UD" change only H2US and leave H3A at 0.
            If FUESSE = "A" And FH = "D" Then
                H3A = 255
            ElseIf FUESSE = "N" Then
                H3A = 152
                AA = 77
            ElseIf FUESSE = "UO" Then
                H2US = 146
            ElseIf FUESSE = "UD" Then
                H2US = 192
            Else
                H3A = 255
            End If

        ElseIf L = 160 Then

            ' In the size 160 table, Q1 depends on the flange shape (248 for FH "D", 198
            ' otherwise); the other sizes set Q1 regardless of FH.
            C = 44.5
            SCHANZ = 10
            CA = 48
            H4A = 220
            Q3A = 266
            DA = 123
            B1A = 335
            T1A = 333
            T2A = 293
            LF = 9
            GA = 155
            KUD = 200
            DUS = 123
            D3US = 162
            HSUS = 19.5

            If FH = "D" Then
                Q1 = 248
                D1 = 250
                AA = 182
                OFFUS = H1 + H3
                If FA = "R" Then
                    H2US = 125
                Else
                    H2US = 125
                End If
            Else
                Q1 = 198
                D1 = 197
                AA = 182
                H2US = 125
            End If

            If FUESSE = "A" And FH = "D" Then
                H3A = 280
            ElseIf FUESSE = "N" Then
                H3A = 177
                AA = 90
            ElseIf FUESSE = "UO" Then
                H2US = 151
            ElseIf FUESSE = "UD" Then
                H2US = 196
            Else
                H3A = 280
            End If
        ElseIf L = 200 Then
            'Standardwerte
            C = 64.5
            ' Size 200 table, following the same pattern of FH and FUESSE sub-branches as the
            ' smaller sizes.
            Q1 = 248
            SCHANZ = 12
            H4A = 250
            Q3A = 290
            DA = 158
            B1A = 392
            T1A = 413
            T2A = 373
            LF = 9
            GA = 195
            KUD = 240
            DUS = 158
            D3US = 202
            HSUS = 22

            If FH = "D" Then
                D1 = 300
                AA = 194
                OFFUS = H1 + H3
                If FA = "R" Then
                    H2US = 128
                Else
                    H2US = 128
                End If
            Else
                D1 = 241
                AA = 194
                H2US = 128
            End If

            If FUESSE = "A" And FH = "D" Then
                H3A = 310
            ElseIf FUESSE = "N" Then
                H3A = 212
                AA = 108
            ElseIf FUESSE = "UO" Then
                H2US = 154
            ElseIf FUESSE = "UD" Then
                H2US = 197
            Else
                H3A = 310
            End If
        ElseIf L = 250 Then

            C = 79.5
            ' Size 250 table.
            Q1 = 298
            SCHANZ = 14
            H4A = 295
            Q3A = 476
            DA = 198
            B1A = 435
            T1A = 456
            T2A = 416
            LF = 9
            GA = 195
            KUD = 290
            DUS = 198
            D3US = 252
            HSUS = 27

            If FH = "D" Then
                D1 = 350
                AA = 219
                OFFUS = H1 + H3
                If FA = "R" Then
                    H2US = 133
                Else
                    H2US = 133
                End If
            Else
                D1 = 295
                AA = 219
                H2US = 133
            End If

            If FUESSE = "A" And FH = "D" Then
                H3A = 355
            ElseIf FUESSE = "N" Then
                H3A = 262
                AA = 132
            ElseIf FUESSE = "UO" Then
                H2US = 159
            ElseIf FUESSE = "UD" Then
                H2US = 202
            Else
                H3A = 355
            End If
        ElseIf L = 315 Then
            'Standardwerte
            C = 79.5
            ' Size 315 table; among the size tables only this one sets GOFF, and only this one and
            ' 160 lower CA to 48.
            Q1 = 398
            SCHANZ = 14
            CA = 48
            H4A = 345
            Q3A = 567
            DA = 248
            B1A = 496
            T1A = 516
            T2A = 476
            LF = 10
            GA = 230
            GOFF = 8
            KUD = 375
            DUS = 248
            D3US = 318
            HSUS = 35

            If FH = "D" Then
                D1 = 450
                AA = 244
                OFFUS = H1 + H3
                If FA = "R" Then
                    H2US = 140
                Else
                    H2US = 140
                End If
            Else
                D1 = 364
                AA = 244
                H2US = 140
            End If

            If FUESSE = "A" And FH = "D" Then
                H3A = 395
            ElseIf FUESSE = "N" Then
                H3A = 312
                AA = 157
            ElseIf FUESSE = "UO" Then
                H2US = 166
            ElseIf FUESSE = "UD" Then
                H2US = 219
            Else
                H3A = 395
            End If
        ElseIf L = 400 Then
            'Standardwerte
            C = 94.5
            ' Size 400 table; Q1, H4A, Q3A and DA repeat the defaults set before the tables.
            Q1 = 498
            SCHANZ = 16
            H4A = 410
            Q3A = 615
            DA = 313
            B1A = 728
            T1A = 692
            T2A = 652
            LF = 10
            GA = 305
            KUD = 460
            DUS = 313
            D3US = 403
            HSUS = 45

            If FH = "D" Then
                D1 = 580
                AA = 277
                OFFUS = H1 + H3
                If FA = "R" Then
                    H2US = 150
                Else
                    H2US = 150
                End If
            Else
                D1 = 450
                AA = 277
                H2US = 150
            End If

            If FUESSE = "A" And FH = "D" Then
                H3A = 470
            ElseIf FUESSE = "N" Then
                H3A = 377
                AA = 190
            ElseIf FUESSE = "UO" Then
                H2US = 176
            ElseIf FUESSE = "UD" Then
                H2US = 229
            Else
                H3A = 470
            End If

        End If

        ' D3 follows the flange diameter for FA "R" and Q1 otherwise, e.g. L=200, FH "D": D3=300
        ' with FA "R", 248 otherwise.
        If FA = "R" Then
            D3 = D1
        Else
            D3 = Q1
        End If
        If FUESSE = "N" Then
            ' D4A keeps its default of L unless the foot variant is "N".
            D4A = D1
        End If
        'Offset Fuß-Andock
        If FUESSE = "A" And FH = "D" Then
            ' This must come before H1 is reset below, so the Else branch yields -8; for L=200
            ' with foot "A" and FH "D", AOFF is 25.
            AOFF = H3
        Else
            AOFF = -H1
        End If
        'Schrauben Offset
        If FH = "D" And FA = "R" Then
            ' Changing H1 here affects only the exported H1, because OFFUS and AOFF have already
            ' read its earlier value.
            H1 = 1
        Else
            H1 = 8
        End If

        ' HUS is computed before the "UD" reduction, e.g. L=200, FUESSE "UD": HUS = 197 - 40 - 35
        ' - 22 = 100, then H2US becomes 197 - 25 = 172.
        HUS = H2US - CUS - JUD - HSUS

        If FUESSE = "UD" Then
            H2US = H2US - H3
        End If
        ' RD is raised only for the two largest sizes and stays 25 otherwise.
        If L = 315 Then
            RD = 35
        ElseIf L = 400 Then
            RD = 80
        End If

        VARS.AddColor("FARBE1", FARBE1.ToString)

        ' The nominal size is published under the name ND rather than L.
        VARS.AddVariable("ND", L)
        VARS.AddVariable("Q1", Q1)
        VARS.AddVariable("C", C)
        VARS.AddVariable("LF", LF)
        VARS.AddVariable("D", D)
        VARS.AddVariable("D1", D1)
        VARS.AddVariable("D2", D2)
        VARS.AddVariable("D3", D3)
        VARS.AddVariable("H1", H1)
        VARS.AddVariable("H2", H2)
        VARS.AddVariable("H3", H3)
        VARS.AddVariable("RD", RD)
        VARS.AddVariable("G", G)
        VARS.AddVariable("GOFF", GOFF)
        VARS.AddVariable("SCHANZ", SCHANZ)
        VARS.AddVariable("SK", SK)
        VARS.AddVariable("SKFA", SKFA)
        VARS.AddVariable("CA", CA)
        VARS.AddVariable("H3A", H3A)
        VARS.AddVariable("H4A", H4A)
        VARS.AddVariable("Q3A", Q3A)
        VARS.AddVariable("DA", DA)
        VARS.AddVariable("D4A", D4A)
        VARS.AddVariable("AA", AA)
        VARS.AddVariable("B1A", B1A)
        VARS.AddVariable("T1A", T1A)
        VARS.AddVariable("T2A", T2A)
        VARS.AddVariable("GA", GA)
        VARS.AddVariable("KUD", KUD)
        VARS.AddVariable("JUD", JUD)
        VARS.AddVariable("CUS", CUS)
        VARS.AddVariable("DUS", DUS)
        VARS.AddVariable("D3US", D3US)
        VARS.AddVariable("HUS", HUS)
        VARS.AddVariable("HSUS", HSUS)
        VARS.AddVariable("OFFUS", OFFUS)
        VARS.AddVariable("H2US", H2US)
        VARS.AddVariable("AOFF", AOFF)

        Return VARS

    End Function

    '-------------------------------------------------------------------------
    '  DUK  dreiseitige universaldeckel
    '-------------------------------------------------------------------------

    Protected Friend Shared Function VARSLite_DUK(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim Vars As New VdiVariableData

#Region "Variablen"

        Dim L1 As Double 'Deckellänge
        Dim L2 As Double
        Dim D As Double
        Dim D1 As Double
        Dim N As Double
        Dim L As Double
        Dim D2 As Double
        Dim X As Double
        Dim H As Double
        Dim LG As Double
        Dim DG As Double
        Dim DR As Double
        Dim DI As Double
        Dim LK As Double
        Dim Farbe1 As String = String.Empty

#End Region

        ' N is the nominal size; every table below is keyed on it, and an unlisted N leaves those
        ' table values at 0.
        N = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        DR = 0

        ' DR is parsed only when its option text is not empty, so an empty option leaves DR at 0
        ' without calling GetValue.
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation <> "" Then
            DR = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        End If

        ' Shape "F" fills DI, L, LK and D1 only; shape "V" fills D, L1, L2, D1, L, D2, H and X but
        ' leaves DI and LK at 0; any other shape leaves all of them at 0.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "F" Then
            'Falzausführung
            If N = 100 Then
                DI = 50
                L = 94
                LK = 115
                D1 = 138
            ElseIf N = 125 Then
                DI = 62.5
                L = 112
                LK = 138
                D1 = 161
            ElseIf N = 160 Then
                DI = 82
                L = 122
                LK = 201
                D1 = 225
            ElseIf N = 200 Then
                DI = 108
                L = 153
                LK = 241
                D1 = 265
            ElseIf N = 250 Then
                DI = 136
                L = 187
                LK = 291
                D1 = 315
            ElseIf N = 315 Then
                DI = 174
                L = 224
                LK = 376
                D1 = 400
            ElseIf N = 400 Then
                DI = 230
                L = 287
                LK = 461
                D1 = 485
            End If

        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "V" Then

            ' D is derived for every "V" size, e.g. N=200 gives D=185.
            D = N - 15
            If N = 100 Then
                L1 = 87
                L2 = 77.5
                D1 = 50
                L = 84.7
                D2 = 146
                H = 64.5
                X = 35
            ElseIf N = 125 Then
                L1 = 96
                L2 = 85.7
                D1 = 64
                L = 98.7
                D2 = 169
                H = 72.5
                X = 45
            ElseIf N = 160 Then
                L1 = 105
                L2 = 94.7
                D1 = 82
                L = 113.7
                D2 = 200
                H = 84.5
                X = 55
            ElseIf N = 200 Then
                L1 = 126
                L2 = 110.3
                D1 = 108
                L = 135.3
                D2 = 257
                H = 97.2
                X = 65
            ElseIf N = 250 Then
                L1 = 162
                L2 = 145.8
                D1 = 136
                L = 182.8
                D2 = 302
                H = 134.5
                X = 80
            ElseIf N = 315 Then
                L1 = 177
                L2 = 153.3
                D1 = 174
                L = 200
                D2 = 384
                H = 137
                X = 100
            ElseIf N = 400 Then
                L1 = 201
                L2 = 177
                D1 = 231
                L = 246
                D2 = 467
                H = 165
                X = 120
            End If

        End If
        'Alternativ
        Dim Option2 As String

        Option2 = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation

        ' LG and DG are looked up only for alternative options A, K or R; for other options they
        ' stay 0 unless the next check sets LG.
        If Option2 = "A" Or Option2 = "K" Or Option2 = "R" Then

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

        End If


        Dim Option3 As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation

        ' Any of E1 to E5 forces LG to 365, overriding the table value, while DG keeps whatever
        ' the table gave.
        If Option3 = "E1" Or Option3 = "E2" Or Option3 = "E3" Or Option3 = "E4" Or Option3 = "E5" Then
            LG = 365
        End If

        ' An empty color option gives ZINKMATT and P0 gives RAL 9010; any other code takes its
        ' color name from option 02.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "" Then
            Farbe1 = "ZINKMATT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P0" Then
            Farbe1 = "RAL 9010"
        Else
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        ' Names in the set differ from the local names: local L1 goes out as "L2" and local L2 as
        ' "L1".
        Vars.AddVariable("L2", L1)
        Vars.AddVariable("D", D)
        Vars.AddVariable("L1", L2)
        Vars.AddVariable("D1", D1)
        Vars.AddVariable("N", N)
        Vars.AddVariable("L", L)
        Vars.AddVariable("D2", D2)
        Vars.AddVariable("X", X)
        Vars.AddVariable("H", H)
        Vars.AddVariable("LG", LG)
        Vars.AddVariable("DG", DG)
        Vars.AddVariable("DR", DR)
        Vars.AddVariable("DI", DI)
        Vars.AddVariable("LK", LK)
        ' The color is registered under the key "Farbe".
        Vars.AddColor("Farbe", Farbe1)

        Return Vars

    End Function

    ''' <summary>
    ''' Reads the size from part 03 and the shape code from part 04, and derives the plate and
    ''' cut-out dimensions from them.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FV_EU(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData

        Dim bgr As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim form As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        Dim BOrj As Double 'Breite der Platte normalerweise gleich dem Rohrquerschnitt
        Dim D1 As Double 'Überstand Aussenwand
        Dim D2 As Double 'Überstand Innenwand
        Dim D3 As Double 'Überstand Innenseitenwand
        Dim D4 As Double 'Überstand Innenobere Wand
        Dim D5 As Double 'Rechtecklochausschnitt H2

        BOrj = bgr
        Dim FA As String = form
        ' The initial values of D2 to D5 are replaced just below; only D1 keeps 375 when no shape
        ' branch changes it.
        D1 = 375
        D2 = 98
        D3 = 164
        D4 = 158
        D5 = 270

        ' All four follow the size, e.g. BOrj=160 gives D2=158, D3=224, D4=218 and D5=330.
        D2 = BOrj - 2
        D3 = D2 + 66
        D4 = D3 - 6
        D5 = BOrj + 170

        'Rechtecklochausschnitt BOrj
        If FA = "R" Then
            ' Shape "R" uses a table for sizes 100 to 200, other sizes keep 375; shape "Q" adds
            ' 190, e.g. 160 gives 350; any other shape keeps 375.
            If BOrj = 100 Then
                D1 = 375
            ElseIf BOrj = 125 Then
                D1 = 410
            ElseIf BOrj = 160 Then
                D1 = 460
            ElseIf BOrj = 200 Then
                D1 = 515
            End If
        ElseIf FA = "Q" Then
            D1 = BOrj + 190
        End If

        ' Exported names are shifted from the locals: D1 goes out as "B", D2 as "D", D3 as "D1",
        ' D4 as "D2", and D5 keeps its name.
        vars.AddVariable("B", D1)
        vars.AddVariable("D", D2)
        vars.AddVariable("D1", D3)
        vars.AddVariable("D2", D4)
        vars.AddVariable("D5", D5)

        Return vars
    End Function

    Protected Friend Shared Function VARSLite_DID_E2(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData

        'Distributor
        Dim nominalsize As Integer = ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of Integer)
        ' Form sets the handedness flags R, NR and AP below.
        Dim Form As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        Dim R As Integer
        Dim NR As Integer
        Dim AP As Integer
        Dim ERS As Integer
        Dim SS As Integer

        'Lochblech
        Dim Lochblech As String = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation

        'Block
        Dim Block As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        Dim Kappenform As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim Zargebefestigung As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim Farbe As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        Dim FARBE1 As String
        Dim FARBE2 As String

        'Distributor Abmessungen
        Dim K As Double = 0
        ' AG and AK start at 73 and 60 and are raised only for the A1 and A2 perforation options.
        Dim BG As Double = 0
        Dim AG As Double = 73
        Dim AK As Double = 60
        Dim WW As Double = 48
        Dim LL As Double = 78
        ' Defaults: neither handedness flag is set and AP is 1; forms other than "R" or "L" keep
        ' these values.
        R = 0
        NR = 0
        SS = 1
        ERS = 0
        ' LLE is always overwritten from L further down; LWE keeps 366 for any BWU other than 320
        ' or 512.
        Dim LLE As Double = 968
        Dim LWE As Double = 366
        AP = 1

        'Distributor Dim
        Dim L As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim BWU As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim D As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        'Distributor Berechnung der Dim

        K = L - 60
        ' BG adds 199 to BWU, or 296 for block "VC", e.g. BWU=320 gives 519 or 616.
        BG = BWU + 199

        'block...
        If Block = "VC" Then
            BG = BWU + 296
        End If

        ' Form "R" sets R=1; "L" sets NR=1 and flips AP to -1.
        If Form = "R" Then
            R = 1
            NR = 0
        ElseIf Form = "L" Then
            R = 0
            NR = 1
            AP = -1
        End If

        ' A1 raises both by 18 (AK 78, AG 91) and A2 by 20 (AK 80, AG 93).
        If Lochblech = "A1" Then
            AK = AK + 18
            AG = AG + 18
        ElseIf Lochblech = "A2" Then
            AK = AK + 20
            AG = AG + 20
        End If

        ' SS is 1 only for cap form "Z".
        If Kappenform = "Z" Then
            SS = 1
        Else
            SS = 0
        End If

        ' ERS is 1 only when the frame mounting option is "ERS".
        If Zargebefestigung = "ERS" Then
            ERS = 1
        Else
            ERS = 0
        End If

        If BWU = 320 Then
            LWE = 366
        ElseIf BWU = 512 Then
            LWE = 546
        End If

        ' LLE follows the length, e.g. L=1000 gives 968.
        LLE = L - 32

        'FARBEN!

        If Farbe = "G1" Then
            ' G1 gives RAL 9005 for both colors; any other code gives ZINKMATT and KUPFERMATT.
            FARBE1 = "RAL 9005"
            FARBE2 = "RAL 9005"
        Else
            FARBE1 = "ZINKMATT"
            FARBE2 = "KUPFERMATT"
        End If

        vars.AddVariable("L", L)
        vars.AddVariable("K", K)
        vars.AddVariable("BG", BG)
        vars.AddVariable("BWU", BWU)
        vars.AddVariable("D", D)
        vars.AddVariable("AG", AG)
        vars.AddVariable("AK", AK)
        vars.AddVariable("WW", WW)
        vars.AddVariable("LL", LL)
        vars.AddVariable("R", R)
        vars.AddVariable("NR", NR)
        vars.AddVariable("LLE", LLE)
        vars.AddVariable("ERS", ERS)
        vars.AddVariable("LWE", LWE)
        vars.AddVariable("SS", SS)
        vars.AddVariable("AP", AP)
        ' Two separate color entries are registered, FARBE1 and FARBE2.
        vars.AddColor("FARBE1", FARBE1.ToString)
        vars.AddColor("FARBE2", FARBE2.ToString)

        Return vars
    End Function

    Protected Friend Shared Function VARSLite_DID614(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData

        ' L is the length and D is the size code from option 03 that selects H and A.
        Dim L As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim D As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        Dim B As Double
        Dim A As Double
        Dim H As Double
        Dim G As Double
        Dim L1 As Double
        Dim FARBE1 As String

        'LxB
        H = 245
        ' These defaults are always replaced by the D table below; G, L1 and B are set by the
        ' length bands.
        A = 143
        L1 = 0
        G = 0

        ' D 123 and 158 have their own values; any other D, including an unlisted one, gets 285
        ' and 163.
        If D = 123 Then
            H = 230
            A = 125
        ElseIf D = 158 Then
            H = 245
            A = 143
        Else
            H = 285
            A = 163
        End If

        'CALC
        If L < 1243 Then
            ' Three length bands: below 1193, B=L and L1=522; from 1193 below 1243, B=L-600 and
            ' L1=1122; from 1243 up, B=L-625, L1=1147 and G=35 instead of 47.5. For example,
            ' L=1200 gives B=600 and L=1300 gives B=675.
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

        ' P1 takes the color name from option 02 of part 03; anything else falls back to RAL 9010.
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE1 = "RAL 9010"
        End If


        vars.AddVariable("L", L)
        vars.AddVariable("B", B)
        vars.AddVariable("D", D)
        vars.AddVariable("A", A)
        vars.AddVariable("H", H)
        vars.AddVariable("G", G)
        vars.AddVariable("L1", L1)
        ' The same color is registered twice, plainly as "Farbe" and shaded as "Farbe2".
        vars.AddColor("Farbe", FARBE1)
        vars.AddColorShaded("Farbe2", FARBE1.ToString)

        Return vars
    End Function

End Class
